''' <summary>
''' Embeds a web player for a radiko or らじるらじる station chosen by Station, and keeps the current
''' program's information up to date. Setting Station or Pause syncs the parent fMain's pause menu
''' item and calls SetStation. SetStation blanks the hidden WebBrowser, loads the player page and
''' the station logo, and starts Timer3. Timer3 polls the page until the playback controls appear,
''' then shows the browser. Each non-blank page load starts Timer2, which fetches the schedule,
''' builds an HTML summary, raises ProgInfoUpdate and re-arms itself for the program's end, and
''' Timer4, which clicks a dialog button; Timer1 keeps Label2 showing the date and time.
''' </summary>
Public Class ucMainPlayer
    Private _Area As String = ""
    Private _Station As String = ""
    ''' <summary>
    ''' When True, SetStation leaves the browser on about:blank instead of loading the player.
    ''' </summary>
    Private _Pause As Boolean = False
    ''' <summary>
    ''' _StationName and _ProgInfo are written only by Timer2_Tick; both are emptied when no current
    ''' program is found or the lookup fails.
    ''' </summary>
    Private _StationName As String = ""
    Private _ProgInfo As String = ""

    ''' <summary>
    ''' Raised only after Timer2_Tick has built new StationName and ProgInfo values for a program on
    ''' air.
    ''' </summary>
    Public Event ProgInfoUpdate As EventHandler
    ''' <summary>
    ''' Carries the area menu's ToolStripItemClickedEventArgs as e, so a handler can read the
    ''' clicked item's Tag: a region id, or an empty string for the first entry.
    ''' </summary>
    Public Event AreaSelect As EventHandler

    <System.ComponentModel.Browsable(True)> _
    Property Area() As String
        Get
            Return _Area
        End Get
        Set(ByVal value As String)
            _Area = value
            ' Label1 mirrors the area so PictureBox2_Click can match region names against its
            ' text.
            Label1.Text = _Area
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Property Station() As String
        Get
            Return _Station
        End Get
        Set(ByVal value As String)
            _Station = value
            ' Choosing a station always resumes playback, so the pause flag is cleared before the
            ' menu is synced and the page reloaded.
            _Pause = False
            ' The menu item named "msi一時停止" is updated only when the control sits on fMain; on any
            ' other parent the station still loads.
            If TypeOf (Me.ParentForm) Is fMain = True Then
                With CType(Me.ParentForm, fMain)
                    For Each obj As ToolStripItem In .msiChoiceStation.DropDownItems
                        If TypeOf (obj) Is ToolStripMenuItem Then
                            If obj.Name = "msi一時停止" Then
                                With CType(obj, ToolStripMenuItem)
                                    .Checked = _Pause
                                End With
                            End If
                        End If
                    Next
                End With
            End If
            ' Reloads even when the value equals the current station, which restarts the player.
            Call SetStation()
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Property Pause() As Boolean
        Get
            Return _Pause
        End Get
        Set(ByVal value As Boolean)
            ' Same menu sync as Station but with the new value; SetStation then either reloads the
            ' player or leaves it blank.
            _Pause = value
            If TypeOf (Me.ParentForm) Is fMain = True Then
                With CType(Me.ParentForm, fMain)
                    For Each obj As ToolStripItem In .msiChoiceStation.DropDownItems
                        If TypeOf (obj) Is ToolStripMenuItem Then
                            If obj.Name = "msi一時停止" Then
                                With CType(obj, ToolStripMenuItem)
                                    .Checked = _Pause
                                End With
                            End If
                        End If
                    Next
                End With
            End If
            Call SetStation()
        End Set
    End Property

    ReadOnly Property ProgInfo() As String
        Get
            Return _ProgInfo
        End Get
    End Property

    ReadOnly Property StationName() As String
        Get
            Return _StationName
        End Get
    End Property

    Public Sub SelectArea()
        ' Opens the same area menu or account dialog as clicking PictureBox2; the handler ignores
        ' its arguments, so Nothing is passed.
        Call PictureBox2_Click(Nothing, Nothing)
    End Sub

    Private Sub SetStation()
        Dim fm As fMain
        Dim Url As String
        ' Any id not starting with "radiru_" is treated as a radiko station id.
        If _Station Like "radiru_*" = False Then '////////////////////////////////// radikoの場合
            ' An empty id and a paused state both give an empty Url, which leaves only the blank
            ' page loaded.
            If _Station.Length > 0 And _Pause = False Then '////////////////////////////////// NoPauseの場合
                Url = "http://radiko.jp/#" & _Station
            Else
                Url = ""
            End If
            ' The browser stays hidden while loading; only Timer3_Tick makes it visible, so a
            ' player that never becomes ready stays hidden.
            Me.WebBrowser1.Visible = False
            Me.WebBrowser1.Width = 256
            ' Loading about:blank first stops whatever was playing; WebBrowser1_DocumentCompleted
            ' ignores this page, so it starts neither Timer2 nor Timer4.
            WebNavigate(Me.WebBrowser1, "about:blank", 15000)
            If Url.Length > 0 Then
                WebNavigate(Me.WebBrowser1, Url, 15000)
                ' Tag is a countdown that lets Timer3 poll for at most 100 ticks.
                Me.Timer3.Tag = 100
                Me.Timer3.Start()
                Try
                    ' Any failure fetching or decoding the logo is swallowed and just clears
                    ' PictureBox1.
                    Using repstream As IO.Stream = WebResponseStream("http://radiko.jp/v2/static/station/logo/" & _Station & "/172x40.png", 15000)
                        Dim bmp As New Bitmap(repstream)
                        Me.PictureBox1.Image = bmp
                    End Using
                Catch
                    Me.PictureBox1.Image = Nothing
                End Try
            End If
        Else '////////////////////////////////// らじるらじるの場合
            If _Station.Length > 0 And _Pause = False Then '////////////////////////////////// NoPauseの場合
                fm = CType(GetForm("fMain"), fMain)
                ' Example: "radiru_r3" becomes "radiru_fm" and then "&ch=fm", giving a query of
                ' "?&ch=fm&area=" plus fMain's Radiru_Area; "radiru_r1" gives "&ch=r1".
                Url = "http://www3.nhk.or.jp/netradio/player/index.html?" & _Station.Replace("r3", "fm").Replace("radiru_", "&ch=") & "&area=" & fm.Radiru_Area
            Else
                Url = ""
            End If
            Me.WebBrowser1.Visible = False
            Me.WebBrowser1.Width = 236
            WebNavigate(Me.WebBrowser1, "about:blank", 15000)
            If Url.Length > 0 Then
                WebNavigate(Me.WebBrowser1, Url, 15000)
                Me.Timer3.Tag = 100
                Me.Timer3.Start()
                Try
                    ' Example: "radiru_r1" yields the logo name "r1-100x50.png", and "radiru_r3"
                    ' yields "fm-100x50.png".
                    Using repstream As IO.Stream = WebResponseStream("http://www.nhk.or.jp/common/img/media/" & _Station.Replace("radiru_", "").Replace("r3", "fm") & "-100x50.png", 15000)
                        Dim bmp As New Bitmap(repstream)
                        Me.PictureBox1.Image = bmp
                    End Using
                Catch
                    Me.PictureBox1.Image = Nothing
                End Try
            End If
        End If
    End Sub

    Private Sub ucMainPlayer_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' A 1 ms interval shows the clock right after load; Timer1_Tick then aligns later ticks to
        ' minute boundaries.
        Timer1.Interval = 1
        Timer1.Start()
    End Sub

    Private Sub PictureBox2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.MouseEnter
        PictureBox2.Image = My.Resources.selecton
    End Sub

    Private Sub PictureBox2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.MouseLeave
        PictureBox2.Image = My.Resources.selectoff
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Dim fm As fMain = CType(GetForm("fMain"), fMain)
        Dim msi As ToolStripMenuItem
        Dim pt As Point
        If fm.Radiko_Pre = True Then
            ' The menu is rebuilt on every open, so it always reflects fMain's current
            ' region_list.
            ContextMenuStrip1.Items.Clear()

            msi = New ToolStripMenuItem
            ' The empty Tag marks the first entry, which shows fMain's area_name rather than a
            ' region from the list.
            msi.Tag = ""
            msi.Text = fm.area_name
            If msi.Text = _Area Then msi.Checked = True
            ContextMenuStrip1.Items.Add(msi)

            ' ToolStrip turns an item added with the text "-" into a separator.
            ContextMenuStrip1.Items.Add("-")

            For Each region As Hashtable In fm.region_list
                msi = New ToolStripMenuItem
                msi.Tag = region("id")
                msi.Text = region("name")
                If msi.Text = Label1.Text Then msi.Checked = True
                ContextMenuStrip1.Items.Add(msi)
            Next
            ' Opens the menu 17 pixels below the top-left corner of PictureBox2.
            pt = PictureBox2.PointToScreen(New Point(0, 17))
            ContextMenuStrip1.Show(pt)
        Else
            ' When fMain's Radiko_Pre is False, no area list is offered and the account dialog
            ' opens modally, owned by fMain.
            fAccount.ShowDialog(fm)
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped before Interval changes and restarted afterwards, so each tick schedules the
        ' next one.
        Timer1.Stop()
        Label2.Text = Now.ToString("MM月dd日(ddd) HH:mm")
        ' Example: at 10:23:45.500 the interval is 60000 - (45*1000 + 500) = 14500 ms, so the next
        ' tick lands at 10:24:00.
        Timer1.Interval = 60000 - (Now.Second * 1000 + Now.Millisecond)
        Timer1.Start()
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Comparing with the browser's own Url skips DocumentCompleted raised for frames, so only
        ' the top-level page counts.
        If e.Url = CType(sender, WebBrowser).Url Then
            If e.Url.ToString = "about:blank" = False Then '///////////////////最初に完了する
                ' An interval of 1 defers the schedule lookup and dialog check to the next timer
                ' tick instead of running them inside this event.
                Timer2.Interval = 1
                Timer2.Start()
                Timer4.Interval = 1
                Timer4.Start()

            End If
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim stName As String = ""
        Dim progTime As String = ""
        Dim progTitle As String = ""
        Dim progPerformer As String = ""
        Dim progDesc As String = ""
        Dim progInfoText As String = ""
        Dim progUrl As String = ""
        ' Stopped first so that Timer2.Enabled later shows whether a current program was found and
        ' the timer re-armed.
        Timer2.Stop()
        Try
            If _Station Like "radiru_*" = False Then '////////////////////////////////// radikoの場合
                Dim rep As New Xml.XmlDocument
                ' A failed request or malformed XML throws into the Catch, which retries at the
                ' next minute.
                Using repstream As IO.Stream = WebResponseStream("http://radiko.jp/v2/api/program/station/today?station_id=" & _Station, 15000)
                    rep.Load(repstream)
                End Using
                stName = rep.GetElementsByTagName("name").Item(0).InnerText
                ' Times are compared as fixed-width yyyyMMddHHmmss strings, whose string order
                ' matches time order, so ft <= now < to picks the program on air.
                Dim nowstr As String = Now.ToString("yyyyMMddHHmmss")
                For Each prog As Xml.XmlElement In rep.GetElementsByTagName("prog")
                    Dim ft As String = prog.GetAttribute("ft").ToString
                    Dim [to] As String = prog.GetAttribute("to").ToString
                    If ft <= nowstr And nowstr < [to] Then
                        ' Characters 8-9 are the hour and 10-11 the minutes; an ft ending in
                        ' 093000 and a to ending in 100000 give "09時30分～10時00分".
                        progTime = ft.Substring(8, 2) & "時" & ft.Substring(10, 2) & "分～" & [to].Substring(8, 2) & "時" & [to].Substring(10, 2) & "分"
                        progTitle = prog.GetElementsByTagName("title").Item(0).InnerText
                        ' Each of these child elements must exist; a missing one throws and sends
                        ' the tick to the Catch.
                        progPerformer = prog.GetElementsByTagName("pfm").Item(0).InnerText
                        progDesc = prog.GetElementsByTagName("desc").Item(0).InnerText
                        progInfoText = prog.GetElementsByTagName("info").Item(0).InnerText
                        progUrl = prog.GetElementsByTagName("url").Item(0).InnerText
                        Dim dtNext As Date = Date.ParseExact([to], "yyyyMMddHHmmss", Nothing)
                        Dim ts As TimeSpan = dtNext.Subtract(Now)
                        ' Re-arms 1 ms after the program's end time, so the next tick finds the
                        ' following program.
                        Timer2.Interval = ts.TotalMilliseconds + 1
                        Timer2.Start()
                        Exit For
                    End If
                Next
            Else '////////////////////////////////// らじるらじるの場合
                Dim fm As fMain = CType(GetForm("fMain"), fMain)
                ' Substring(7) drops the seven-character "radiru_" prefix, so "radiru_r1" gives
                ' "r1". That key names the JSON file and also selects the entry in its list
                ' object.
                Dim repstream As IO.Stream = WebResponseStream("http://www.program-data.example/radiko/" & fm.Radiru_Area & "/" & _Station.Substring(7) & ".json", 15000)
                ' rep is late-bound, so rep("list") and prog("title") are resolved at run time
                ' against the deserialized JSON.
                Dim rep As Object
                Using sr As New IO.StreamReader(repstream, System.Text.Encoding.UTF8)
                    rep = Newtonsoft.Json.JsonConvert.DeserializeObject(sr.ReadToEnd)
                End Using
                ' Names are fixed for the three known ids; any other id leaves stName empty.
                Select Case _Station
                    Case "radiru_r1"
                        stName = "NHKラジオ第1"
                    Case "radiru_r2"
                        stName = "NHKラジオ第2"
                    Case "radiru_r3"
                        stName = "NHK-FM"
                End Select
                Dim nowstr As String = Now.ToString("yyyyMMddHHmmss")
                For Each prog In rep("list")(_Station.Substring(7))
                    ' Start and end times are parsed with CDate and reformatted so they compare
                    ' with nowstr the same way as radiko's ft and to.
                    Dim ft As String = CDate(prog("start_time")).ToString("yyyyMMddHHmmss")
                    Dim [to] As String = CDate(prog("end_time")).ToString("yyyyMMddHHmmss")
                    If ft <= nowstr And nowstr < [to] Then
                        progTime = ft.Substring(8, 2) & "時" & ft.Substring(10, 2) & "分～" & [to].Substring(8, 2) & "時" & [to].Substring(10, 2) & "分"
                        ' Only title and subtitle are read here, so the performer, description and
                        ' URL paragraphs are left out.
                        progTitle = CStr(prog("title"))
                        progInfoText = CStr(prog("subtitle"))
                        Dim dtNext As Date = Date.ParseExact([to], "yyyyMMddHHmmss", Nothing)
                        Dim ts As TimeSpan = dtNext.Subtract(Now)
                        Timer2.Interval = ts.TotalMilliseconds + 1
                        Timer2.Start()
                        Exit For
                    End If
                Next
            End If
            ' Timer2 still being stopped means no program covers the current time.
            If Timer2.Enabled = False Then '///////////////////放送休止か番組無し
                _StationName = ""
                _ProgInfo = ""
                ' Example: at 10:23:45.500 the interval is 3600000 - (23*60000 + 45*1000 + 500) =
                ' 2174500 ms, so the next lookup runs at 11:00:00. No ProgInfoUpdate is raised on
                ' this path.
                Timer2.Interval = 3600000 - (Now.Minute * 60000 + Now.Second * 1000 + Now.Millisecond)
                Timer2.Start()
            Else
                ' Two lines: the station name, then the program title.
                _StationName = stName & vbCrLf & progTitle
                ' ProgInfo is a complete XHTML page with fixed styling, so a handler can display
                ' it as a document.
                _ProgInfo = "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf _
                    & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & vbCrLf _
                    & "<head>" & vbCrLf & "<meta content=""text/html; charset=utf-8"" http-equiv=""Content-Type"" />" & vbCrLf _
                    & "<title></title>" & vbCrLf & "<style type=""text/css"">" & vbCrLf _
                    & "body {background-color: #FFFFFF; margin: 0px 6px 16px 10px; font-size: 12px;}" & vbCrLf _
                    & "p {margin: 10px 0px 10px 0px;}" & vbCrLf _
                    & "img {max-width: 260px;}" & vbCrLf & "</style>" & vbCrLf & "</head>" & vbCrLf & vbCrLf & "<body>" & vbCrLf & vbCrLf
                ' Each field adds a paragraph only when it is non-empty; time, title, performer
                ' and URL are HTML-encoded.
                If Not progTime Is Nothing Then If progTime.Length > 0 Then _ProgInfo &= "<p>" & System.Net.WebUtility.HtmlEncode(progTime) & "</p>" & vbCrLf
                If Not progTitle Is Nothing Then If progTitle.Length > 0 Then _ProgInfo &= "<p style=""font-weight: bold;"">" & System.Net.WebUtility.HtmlEncode(progTitle) & "</p>" & vbCrLf
                If Not progPerformer Is Nothing Then If progPerformer.Length > 0 Then _ProgInfo &= "<p>" & System.Net.WebUtility.HtmlEncode(progPerformer) & "</p>" & vbCrLf
                ' Description and info text are inserted as they are, so markup from the schedule
                ' is kept.
                If Not progDesc Is Nothing Then If progDesc.Length > 0 Then _ProgInfo &= "<p>" & progDesc & "</p>" & vbCrLf
                If Not progInfoText Is Nothing Then If progInfoText.Length > 0 Then _ProgInfo &= "<p>" & progInfoText & "</p>" & vbCrLf
                If Not progUrl Is Nothing Then If progUrl.Length > 0 Then _ProgInfo &= "<p><a href=""" & System.Net.WebUtility.HtmlEncode(progUrl) & """>" & "番組ホームページ</a></p>" & vbCrLf
                _ProgInfo &= vbCrLf & "</body>" & vbCrLf _
                    & vbCrLf & "</html>" & vbCrLf
                ' Both replacements run over the whole page and remove every target="_blank" text
                ' and every reference to that widget script in the inserted markup.
                _ProgInfo = Replace(_ProgInfo, "target=""_blank""", "")
                _ProgInfo = Replace(_ProgInfo, "https://platform.twitter.com/widgets.js", "")
                RaiseEvent ProgInfoUpdate(Me, EventArgs.Empty)
            End If
        Catch
            ' Any exception clears both values and retries at the next minute boundary without
            ' raising ProgInfoUpdate.
            _StationName = ""
            _ProgInfo = ""
            Timer2.Interval = 60000 - (Now.Second * 1000 + Now.Millisecond)
            Timer2.Start()
        End Try
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        If _Station Like "radiru_*" = False Then '////////////////////////////////// radikoの場合
            ' Errors from a page that is still loading are ignored, so polling simply continues on
            ' the next tick.
            Try
                ' The page counts as ready once a link whose class contains "play-radio" has an
                ' inline style mentioning opacity. At that point the page is restyled to show only
                ' the player, playback starts by clicking that link, the browser is shown and
                ' polling stops.
                For Each li As HtmlElement In WebBrowser1.Document.Links
                    If Not li.GetAttribute("className") Is Nothing Then
                        If li.GetAttribute("className").ToString.IndexOf("play-radio") > -1 Then
                            If Not li.Style Is Nothing Then
                                If li.Style.ToString.IndexOf("opacity") > -1 Then
                                    WebBrowser1.ActiveXInstance.ExecWB(63, 0, CInt(100 * scaleX * scaleY), 0)
                                    WebBrowser1.Document.Body.Style = "overflow:hidden; margin-top:-1px; margin-left:-1px;"
                                    WebBrowser1.Document.GetElementById("header").Style = "visibility: hidden;"
                                    WebBrowser1.Document.GetElementById("stream-player").Style = "position:fixed; top:" & CStr(-12 + (0 * scaleY - 0)) & "px; left:" & CStr(-3 + (15 * scaleX - 15)) & "px; width:500px; margin:0; padding:0; border:0; box-shadow:0;"
                                    WebBrowser1.Document.GetElementById("play").Style = "margin-right:-1px;"
                                    WebBrowser1.Document.GetElementById("pause").Style = "margin-right:1px;"
                                    li.InvokeMember("click")
                                    WebBrowser1.Visible = True
                                    Timer3.Stop()
                                End If
                            End If
                        End If
                    End If
                Next
            Catch
            End Try
            ' Decremented even on a successful tick; after 100 ticks without readiness, polling
            ' stops and the browser stays hidden.
            Timer3.Tag -= 1
            If Timer3.Tag = 0 Then Timer3.Stop()
        Else '////////////////////////////////// らじるらじるの場合
            Try
                ' The player counts as ready once _apIfr0 exists and the first frame's hlsState
                ' element has text; the page is then restyled and shown.
                If WebBrowser1.Document.GetElementById("_apIfr0") Is Nothing = False Then
                    Dim windowFrame As HtmlWindow = WebBrowser1.Document.Window.Frames(0)
                    If windowFrame.Document.GetElementById("hlsState") Is Nothing = False Then
                        If windowFrame.Document.GetElementById("hlsState").InnerText <> "" Then
                            WebBrowser1.ActiveXInstance.ExecWB(63, 0, 90, 0)
                            WebBrowser1.Document.Body.Style = "overflow:hidden; margin-top:-179px; margin-left:-6px;"
                            WebBrowser1.Visible = True
                            Timer3.Stop()
                        End If
                    End If
                End If
            Catch
            End Try
            Timer3.Tag -= 1
            ' When the countdown runs out, the play button in the first frame is clicked as a last
            ' attempt, with any error ignored.
            If Timer3.Tag = 0 Then '///////////////////再生押す
                Try
                    Dim windowFrame As HtmlWindow = WebBrowser1.Document.Window.Frames(0)
                    windowFrame.Document.GetElementById("hlsPlay").InvokeMember("click")
                Catch
                End Try
                Timer3.Stop()
            End If
        End If
    End Sub

    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        Dim el As HtmlElement
        ' One-shot: it runs once for each non-blank page load.
        Timer4.Stop()
        el = WebBrowser1.Document.GetElementById("cboxLoadedContent")
        If Not el Is Nothing Then
            ' Walks a fixed child path inside cboxLoadedContent: the first child's second
            ' following sibling, then that element's first child, which is clicked only if it is a
            ' BUTTON.
            el = el.FirstChild.NextSibling.NextSibling.FirstChild
            If Not el Is Nothing Then
                If el.TagName = "BUTTON" Then
                    el.InvokeMember("click")
                End If
            End If
        End If
    End Sub

    Private Sub ContextMenuStrip1_ItemClicked(sender As System.Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        ' Forwards the menu click unchanged; applying the chosen area is left to the handler.
        RaiseEvent AreaSelect(Me, e)
    End Sub

End Class
