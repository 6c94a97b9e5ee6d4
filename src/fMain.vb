''' <summary>
''' Main window of a radio player that hosts the service's live web page in a WebView2 browser and
''' controls it by running injected JavaScript. Loading fetches the area, region and station lists
''' through module helpers, then builds the area menu, station menu and station buttons from their
''' Hashtable entries. Setting Station is the path for changing channel: it navigates the browser,
''' starts the one-shot page timers, and refreshes the logo and the current-programme panel. Most
''' timers stop on each tick and restart only while the page is not ready, so page work runs after
''' navigation without a blocking wait. Window position, height and station go into module settings
''' and are written to the ini file on close, and minimizing hides the window to the tray icon.
''' </summary>
Public Class fMain
    'エリア(地域)ID
    Public area_id As String = ""
    'エリア(地域)名
    Public area_name As String = ""
    'エリア(地域)名コレクション
    Public region_list As New ArrayList
    '放送局コレクション
    Public station_list As New ArrayList
    'プレミアム会員ログイン状態
    Public login_state As Boolean

    ''' <summary>
    ''' Window state the form was asked to start in, recorded in fMain_Load before the state is
    ''' forced to Normal, and re-applied in fMain_Shown.
    ''' </summary>
    Private argWindowState As Integer
    ''' <summary>
    ''' State seen on the previous SizeChanged, so that handler can tell a change into Minimized
    ''' apart from a window that is already minimized.
    ''' </summary>
    Private lastWindowState As FormWindowState

    ''' <summary>
    ''' Backing field for Area; its setter also copies the value into Label1.
    ''' </summary>
    Private _Area As String = ""
    ''' <summary>
    ''' Backing field for Station; an empty string means no station has been chosen, and PlayPause,
    ''' SetStation, Timer5 and setPlaying each check for that case.
    ''' </summary>
    Private _Station As String = ""

    <System.ComponentModel.Browsable(True)>
    Public Property Area As String
        Get
            Return _Area
        End Get
        Set(ByVal value As String)
            _Area = value
            ' Label1 follows the property, so any assignment to Area, including the ones in
            ' GetStationInfo, updates the displayed area name.
            Me.Label1.Text = _Area
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    Public Property Station As String
        Get
            Return _Station
        End Get
        Set(ByVal value As String)
            _Station = value
            ' SetStation runs on every assignment, even when the value is unchanged, so assigning
            ' the current id again reloads the page and restarts the timers.
            SetStation()
        End Set
    End Property

    Public Sub PlayPause()
        ' With no station there is no page player to drive, so the key or menu command does
        ' nothing.
        If _Station <> "" Then
            ' The script checks player.isPlaying() and clicks the page's pause button if it is
            ' playing, or its play button if not, so one call toggles playback.
            Dim invokeStr As String = "if (player.isPlaying()) {" &
                                      "    document.getElementById('pause').click();" &
                                      "} else {" &
                                      "    document.getElementById('play').click();" &
                                      "}"
            Me.WebView1.ExecuteScriptAsync(invokeStr)
        End If
    End Sub
    Public Sub VolumeUp()
        ' The page volume moves up by 0.1 and is capped at 1.0; for example, 0.95 becomes 1.05 and
        ' is then cut to 1.0 before changeVolume is called.
        Dim invokeStr As String = "var vol = player.volume();" &
                                  "vol = vol + 0.1;" &
                                  "if (vol > 1.0) {" &
                                  "    vol = 1.0;" &
                                  "}" &
                                  "changeVolume({rate:vol});"
        Me.WebView1.ExecuteScriptAsync(invokeStr)
    End Sub
    Public Sub VolumeDown()
        ' This is the mirror of VolumeUp: 0.05 becomes -0.05 and is raised to 0.0, so the rate
        ' passed to changeVolume stays in the 0 to 1 range.
        Dim invokeStr As String = "var vol = player.volume();" &
                                  "vol = vol - 0.1;" &
                                  "if (vol < 0.0) {" &
                                  "    vol = 0.0;" &
                                  "}" &
                                  "changeVolume({rate:vol});"
        Me.WebView1.ExecuteScriptAsync(invokeStr)
    End Sub
    Public Sub GetStationInfo()
        ' An empty RegionId means the stations of the detected area are used; any other value
        ' selects a premium region, which needs a login.
        If mMain.RegionId = "" Then
            If GetStation(area_id, station_list) = False Then
                Me.NotifyIcon1.BalloonTipIcon = ToolTipIcon.Error
                Me.NotifyIcon1.BalloonTipTitle = "RadikoPlayer"
                Me.NotifyIcon1.BalloonTipText = "放送局の情報が取得できませんでした。" & vbNewLine &
                                                "RadikoPlayer を再起動するか RadikoPlayer の最新版アップデートを確認してください。"
                ' The Tag marks this balloon so that NotifyIcon1_BalloonTipClicked opens the home
                ' page when the user clicks it.
                Me.NotifyIcon1.Tag = "HomePageOpen"
                Me.NotifyIcon1.ShowBalloonTip(10000)
            End If
            ' Even when the station fetch fails, the area label is still set from area_name.
            Me.Area = area_name
        Else
            If GetPremiumStation(mMain.RegionId, station_list) = False Then
                Me.NotifyIcon1.BalloonTipIcon = ToolTipIcon.Error
                Me.NotifyIcon1.BalloonTipTitle = "RadikoPlayer"
                Me.NotifyIcon1.BalloonTipText = "放送局の情報が取得できませんでした。" & vbNewLine &
                                                "RadikoPlayer を再起動するか RadikoPlayer の最新版アップデートを確認してください。"
                Me.NotifyIcon1.Tag = "HomePageOpen"
                Me.NotifyIcon1.ShowBalloonTip(10000)
            End If
            ' The region name for the label is found by matching RegionId against the id of each
            ' region_list entry; if no entry matches, Label1 keeps its previous text.
            For Each mTable As Hashtable In Me.region_list
                If mTable.Item("id") = mMain.RegionId Then
                    Me.Area = mTable.Item("name")
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' The menu is rebuilt from scratch. Station items carry their id in Tag and have no Name,
    ''' while the two command items are told apart by Name. The DropDownOpening and
    ''' DropDownItemClicked handlers depend on that split.
    ''' </summary>
    Public Sub SetMenuChannel()
        With Me.msiChoiceStation
            .DropDownItems.Clear()
            For Each mTable As Hashtable In Me.station_list
                Dim mItem As New ToolStripMenuItem
                mItem.Tag = mTable.Item("id")
                mItem.Text = mTable.Item("name")
                .DropDownItems.Add(mItem)
            Next
            ' The separator and the two command items always come after the stations, so they stay
            ' at the bottom however many stations the list holds.
            .DropDownItems.Add(New ToolStripSeparator)
            Dim mItem1 As New ToolStripMenuItem
            mItem1.Name = "msi再生停止"
            mItem1.Text = "一時停止(&P)"
            .DropDownItems.Add(mItem1)
            Dim mItem3 As New ToolStripMenuItem
            mItem3.Name = "msi終了"
            mItem3.Text = "終了(&X)"
            .DropDownItems.Add(mItem3)
        End With
    End Sub
    ''' <summary>
    ''' The first entry is tagged "area" and stands for the automatically detected area. Its text is
    ''' taken from area_name at build time, and the region entries after the separator carry their
    ''' region id in Tag.
    ''' </summary>
    Public Sub SetMenuArea()
        With Me.msiChoiceArea
            .DropDownItems.Clear()
            Dim mItem0 As New ToolStripMenuItem
            mItem0.Tag = "area"
            mItem0.Text = Me.area_name
            .DropDownItems.Add(mItem0)
            .DropDownItems.Add(New ToolStripSeparator)
            For Each mTable As Hashtable In Me.region_list
                Dim mItem As New ToolStripMenuItem
                mItem.Tag = mTable.Item("id")
                mItem.Text = mTable.Item("name")
                .DropDownItems.Add(mItem)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Any earlier buttons are removed, then one ucMainStationButton is added per station_list
    ''' entry, in list order. Each button gets that station's id and image, and the button whose id
    ''' equals the current Station is marked as on air.
    ''' </summary>
    Public Sub SetButtonChannel()
        With Me.FlowLayoutPanel1
            .Controls.Clear()
            For Each mTable As Hashtable In Me.station_list
                Dim mButton As New ucMainStationButton
                mButton.Station = mTable.Item("id")
                mButton.Image = mTable.Item("image")
                If mButton.Station = Me.Station Then
                    mButton.NowOnAir = True
                End If
                ' Every button shares one click handler, which reads the id back from the sender,
                ' so the buttons need no per-button state.
                AddHandler mButton.Click, AddressOf ucMainStationButton_Click
                .Controls.Add(mButton)
            Next
            ' A 4-pixel panel with no margin is always added after the last station button.
            Dim mPanel As New Panel With {
                .Height = 4,
                .Margin = New Padding(0)
            }
            .Controls.Add(mPanel)
        End With
    End Sub
    ''' <summary>
    ''' This method navigates the browser to the station's live page and starts the timers that
    ''' react to the new page. Timer4 presses play and lays out the page, Timer2 handles the
    ''' overlay, and Timer5 loads the programme. It also refreshes the logo and always updates the
    ''' on-air marks on the buttons.
    ''' </summary>
    Private Sub SetStation()
        If _Station.Length > 0 Then
            ' The hash path ends with the station id, so for id X the browser opens the live page
            ' for X.
            Me.WebView1.Source = New Uri("https://radiko.jp/#!/live/" & _Station)
            Me.Timer4.Interval = 500
            Me.Timer4.Start()
            Me.Timer2.Interval = 500
            Me.Timer2.Start()
            'ロゴを更新
            Try
                ' The logo is downloaded with a 5000 ms limit; the Using block closes the stream
                ' once the Bitmap has been built from it.
                Using imgStream As System.IO.Stream = mMain.WebResponseStream("https://radiko.jp/v2/static/station/logo/" & _Station & "/172x40.png", 5000)
                    Dim bmp As New Bitmap(imgStream)
                    Me.PictureBox11.Image = bmp
                End Using
                ' The Tag is set only after the logo has loaded, so PictureBox11_Click opens the
                ' station page only when a logo is shown.
                Me.PictureBox11.Tag = "https://radiko.jp/#!/live/" & _Station
            Catch ex As Exception
                ' On any failure the image and Tag are both cleared, so a click on the empty box
                ' does nothing.
                Me.PictureBox11.Image = Nothing
                Me.PictureBox11.Tag = Nothing
            End Try
            ' An interval of 1 ms makes Timer5 fetch the current programme almost at once; Timer5
            ' then sets its own next interval.
            Me.Timer5.Interval = 1
            Me.Timer5.Start()
        End If
        ' This loop runs even when the station is empty, in which case every button's on-air mark
        ' is cleared.
        For Each mButton As Control In Me.FlowLayoutPanel1.Controls
            If TypeOf (mButton) Is ucMainStationButton Then
                Dim mStationButton As ucMainStationButton = CType(mButton, ucMainStationButton)
                If mStationButton.Station = _Station Then
                    mStationButton.NowOnAir = True
                Else
                    mStationButton.NowOnAir = False
                End If
            End If
        Next
    End Sub
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'メニューフォントの設定(OSがWindows11の場合Yu Gothic UI)
        Me.MenuStrip1.Font = New Font(Me.MenuStrip1.Font.Name, 9)
        '起動時初回のTimerのインターバル
        Me.Timer1.Interval = 1
        ' Timer1 starts with a 1 ms interval so the clock appears at once; after that it sets its
        ' own interval to land on each minute boundary.
        Me.Timer1.Start()
        ' Timer6 is never stopped, so focus is pulled back to PictureBox1 every 500 ms for as long
        ' as the form is open.
        Me.Timer6.Interval = 500
        Me.Timer6.Start()
        '非同期で初期化処理の完了を待ちます
        InitializeAsync()
        '====================================================================================
        'Verチェック,現在Verの保存
        '====================================================================================
        CheckVerInfo(Me.NotifyIcon1)
        '====================================================================================
        '全エリアの放送局ボタンにJOAK-FMが配置されていたローカル局のロゴを適用(クライアントには１度しかアクセスしない)
        '====================================================================================
        '設定してもビジュアルに反映されないのでマージンでオフセット
        Me.WebView1.Tag = Me.WebView1.Left
        ' The browser is parked far off screen, and its real Left is kept in Tag. Timer4_Tick
        ' moves it back after it has restyled the page, so the page is never shown before it is
        ' laid out.
        Me.WebView1.Left = -10000
        '====================================================================================
        'エリア情報の取得
        '====================================================================================
        If GetAreaInfo(area_id, area_name) = False Then
            ' A failed area lookup does not stop loading; the region and station steps below still
            ' run, and the error is shown in a tray balloon.
            Me.NotifyIcon1.BalloonTipIcon = ToolTipIcon.Error
            Me.NotifyIcon1.BalloonTipTitle = "RadikoPlayer"
            Me.NotifyIcon1.BalloonTipText = "エリアの情報が取得できませんでした。" & vbNewLine &
                                            "RadikoPlayer を再起動するか RadikoPlayer の最新版アップデートを確認してください。"
            Me.NotifyIcon1.Tag = "HomePageOpen"
            Me.NotifyIcon1.ShowBalloonTip(10000)
        End If
        '====================================================================================
        '地域情報の取得
        '====================================================================================
        GetRegionInfo(region_list)
        '====================================================================================
        'メニューの作成
        '====================================================================================
        SetMenuArea()
        '====================================================================================
        '放局情報の取得
        '====================================================================================
        GetStationInfo()
        '====================================================================================
        'メニューの作成
        '====================================================================================
        SetMenuChannel()
        '====================================================================================
        '放局選択ボタンの配置
        '====================================================================================
        SetButtonChannel()
        '====================================================================================
        '最小化で起動する場合の処理(ウインドウハンドルをCreateするため)
        '====================================================================================
        Me.argWindowState = Me.WindowState
        ' The form is forced to Normal during load so it is created in a normal window; the
        ' requested state is restored in fMain_Shown.
        Me.WindowState = FormWindowState.Normal
    End Sub
    Private Sub fMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Only a start-up request for Minimized is re-applied. Through fMain_SizeChanged this then
        ' hides the window to the tray.
        If Me.argWindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Minimized
        End If
    End Sub
    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The current station is copied into AutoStationId first, so the value saved below is the
        ' station that was playing at close.
        AutoStationId = Station
        PutIni("Settings", "WindowLeft", WindowLeft, IniFile)
        PutIni("Settings", "WindowTop", WindowTop, IniFile)
        PutIni("Settings", "WindowHeight", WindowHeight, IniFile)
        PutIni("Settings", "NotifyMode", NotifyMode, IniFile)
        PutIni("Settings", "AutoStation", AutoStation, IniFile)
        PutIni("Settings", "AutoStationId", AutoStationId, IniFile)
        PutIni("Settings", "AutoStart", AutoStart, IniFile)
        PutIni("Settings", "AutoStartDelay", AutoStartDelay, IniFile)
        PutIni("Settings", "RegionId", RegionId, IniFile)
    End Sub
    Private Sub fMain_Move(sender As System.Object, e As System.EventArgs) Handles MyBase.Move
        ' Positions are recorded only while the window is Normal and visible, so the coordinates a
        ' minimized or hidden window reports never reach the saved settings.
        If Me.WindowState = FormWindowState.Normal And Me.Visible Then
            WindowLeft = Me.Left
            WindowTop = Me.Top
        End If
    End Sub
    Private Sub fMain_Resize(sender As System.Object, e As System.EventArgs) Handles MyBase.Resize
        ' Only the height is tracked, under the same Normal-and-visible rule as fMain_Move.
        If Me.WindowState = FormWindowState.Normal And Me.Visible Then
            WindowHeight = Me.Height
        End If
    End Sub
    Private Sub fMain_SizeChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.SizeChanged
        '最小化でシステムトレイに隠すようにする
        ' Only the change to Minimized hides it: a minimized window shown again from the tray stays.
        If Me.WindowState = FormWindowState.Minimized And Me.lastWindowState <> FormWindowState.Minimized Then
            ' Hiding the form removes it from the taskbar, leaving only the tray icon to bring it
            ' back.
            Me.Visible = False
        End If
        Me.lastWindowState = Me.WindowState
    End Sub
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' The mask keeps only the key code, so modifier keys are ignored: for example, Shift+Space
        ' still toggles playback.
        Select Case keyData And Keys.KeyCode
            Case Keys.Space
                'スペースキーを押されたとき
                PlayPause()
            Case Keys.Up
                '↑キーを押されたとき
                VolumeUp()
            Case Keys.Down
                '↓キーを押されたとき
                VolumeDown()
            Case Keys.Right
                '→キーを押されたとき
                If station_list.Count > 0 Then
                    If Station = "" Then
                        ' With no station yet, either arrow key starts the first station in the
                        ' list.
                        Station = station_list.Item(0).Item("id")
                    Else
                        ' This moves to the next station and wraps around: with three stations and
                        ' the third one playing, index 2 is the last, so the first becomes
                        ' current. If the current id is not in the list, for example after
                        ' changing region, nothing changes.
                        For i As Integer = 0 To station_list.Count - 1
                            If Me.Station = station_list.Item(i).Item("id") Then
                                If i = station_list.Count - 1 Then
                                    Station = station_list.Item(0).Item("id")
                                Else
                                    Station = station_list.Item(i + 1).Item("id")
                                End If
                                Exit For
                            End If
                        Next
                    End If
                End If
            Case Keys.Left
                '←キーを押されたとき
                If station_list.Count > 0 Then
                    If Station = "" Then
                        Station = station_list.Item(0).Item("id")
                    Else
                        ' This moves to the previous station and wraps around: at index 0 the last
                        ' entry is chosen. As with Right, an id missing from the list leaves the
                        ' station unchanged.
                        For i As Integer = 0 To station_list.Count - 1
                            If Me.Station = station_list.Item(i).Item("id") Then
                                If i = 0 Then
                                    Station = station_list.Item(station_list.Count - 1).Item("id")
                                Else
                                    Station = station_list.Item(i - 1).Item("id")
                                End If
                                Exit For
                            End If
                        Next
                    End If
                End If
        End Select
        ' The base handler still runs for every key, including the ones handled above, so default
        ' dialog-key processing is kept.
        Return MyBase.ProcessDialogKey(keyData)
    End Function
    Private Sub WebView1_NavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles WebView1.NavigationCompleted
        ' Each successful navigation restarts the overlay check in Timer2 and the login check in
        ' Timer3. That includes the first page opened by InitializeAsync and every station change.
        If e.IsSuccess Then
            '放送局の読み込みが正常に完了していれば
            Me.Timer2.Interval = 500
            Me.Timer2.Start()
            Me.Timer3.Interval = 500
            Me.Timer3.Start()
            ' The start-up station is only for a window with no station yet, so a later full load
            ' (the reload after a premium login) keeps the station the user chose.
            If _Station = "" Then
                'コマンドラインに放送局のIDがあれば
                If My.Application.CommandLineArgs.Count >= 1 Then
                    ' The first command-line argument takes precedence over the AutoStation
                    ' setting; the station is not set here but by Timer7 500 ms later.
                    Dim mStationID As String = My.Application.CommandLineArgs.Item(0)
                    If mStationID.Length > 0 Then
                        Me.Timer7.Tag = mStationID
                        Me.Timer7.Interval = 500
                        Me.Timer7.Start()
                    End If
                Else
                    'AutoStation=TrueならAutoStationIdに登録されているidの放送局を再生する
                    If AutoStation Then
                        ' An empty saved id is ignored even when AutoStation is on.
                        If AutoStationId.Length > 0 Then
                            Me.Timer7.Tag = AutoStationId
                            Me.Timer7.Interval = 500
                            Me.Timer7.Start()
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        '現在の時間を表示する
        Me.Timer1.Stop()
        ' The format gives month, day, weekday name and 24-hour time, using the current culture's
        ' names.
        Me.Label2.Text = Now.ToString("MM月dd日(ddd) HH:mm")
        '秒数が若干の誤差が出るのでミリ秒まで取得し次にTimer1_Tickが呼ばれる秒数を算出する
        Me.Timer1.Interval = 60000 - (Now.Second * 1000 + Now.Millisecond)
        ' The interval is the time left in the current minute, so the next tick falls on the next
        ' minute boundary; at 12:34:56.789 it is 60000 - 56789 = 3211 ms, which lands on 12:35:00.
        Me.Timer1.Start()
    End Sub
    Private Sub Timer5_Tick(sender As Object, e As EventArgs) Handles Timer5.Tick
        ' Timer5 is stopped on entry, so its Enabled state after the loop shows whether a matching
        ' programme scheduled the next tick.
        Me.Timer5.Stop()
        Try
            If _Station.Length > 0 Then
                Dim xmlDoc As New System.Xml.XmlDocument
                ' With no resolver, the XML load does not fetch any external resources the
                ' document refers to.
                xmlDoc.XmlResolver = Nothing
                ' The schedule file is chosen by the date five hours ago, so at 03:00 the previous
                ' day's schedule is requested and programmes after midnight are looked up there.
                Using calendarStream As System.IO.Stream = mMain.WebResponseStream("https://radiko.jp/v3/program/station/date/" & Now.AddHours(-5).ToString("yyyyMMdd") & "/" & _Station & ".xml", 5000)
                    xmlDoc.Load(calendarStream)
                End Using
                For Each station As System.Xml.XmlElement In xmlDoc.GetElementsByTagName("station")
                    If station.GetAttribute("id").ToString = _Station Then
                        Dim nowTimeStr As String = Now.ToString("yyyyMMddHHmmss")
                        For Each mProg As System.Xml.XmlElement In station.GetElementsByTagName("prog")
                            Dim ft As String = mProg.GetAttribute("ft").ToString
                            Dim ts As String = mProg.GetAttribute("to").ToString
                            ' The ft and to values are fixed-width yyyyMMddHHmmss strings, so
                            ' comparing them as text orders them by time; a programme is current
                            ' when ft <= now < to.
                            If ft <= nowTimeStr And nowTimeStr < ts Then
                                Dim imageUri As String = mProg.SelectSingleNode("img").InnerText
                                Try
                                    Using imgStream As System.IO.Stream = mMain.WebResponseStream(imageUri, 5000)
                                        Dim bmp As New Bitmap(imgStream)
                                        Me.PictureBox12.Image = bmp
                                    End Using
                                    ' The programme page link goes into the Tag only after the
                                    ' image loads, so PictureBox12_Click opens it only when an
                                    ' image is shown.
                                    Me.PictureBox12.Tag = mProg.SelectSingleNode("url").InnerText
                                Catch ex As Exception
                                    Me.PictureBox12.Image = Nothing
                                    Me.PictureBox12.Tag = Nothing
                                End Try
                                Me.Label11.Text = mProg.SelectSingleNode("title").InnerText
                                Me.Label12.Text = mProg.SelectSingleNode("pfm").InnerText
                                ' Characters 8 to 11 of each timestamp hold hours and minutes, so
                                ' 20240101183000 and 20240101190000 give 18:30-19:00.
                                Me.Label13.Text = ft.Substring(8, 2) & ":" & ft.Substring(10, 2) & "-" &
                                                  ts.Substring(8, 2) & ":" & ts.Substring(10, 2)
                                Dim NotifyText As String = "【" & station.SelectSingleNode("name").InnerText & "】" & vbNewLine &
                                                           Me.Label11.Text & vbNewLine &
                                                           Me.Label12.Text
                                ' The tray tooltip is kept to at most 60 characters: 57 characters
                                ' followed by "...".
                                If NotifyText.Length > 60 Then
                                    NotifyText = NotifyText.Substring(0, 57) & "..."
                                End If
                                Me.NotifyIcon1.Text = NotifyText
                                ' The next tick is set just after the programme's end time, so the
                                ' panel updates when the next programme begins.
                                Dim newTime As Date = Date.ParseExact(ts, "yyyyMMddHHmmss", Nothing)
                                Dim newSpan As TimeSpan = newTime.Subtract(Now)
                                '秒数が若干の誤差が出るのでミリ秒まで取得し次にtimer5_Tickが呼ばれる秒数を算出する
                                Me.Timer5.Interval = newSpan.TotalMilliseconds + 1
                                Me.Timer5.Start()
                                ' Only the first matching programme is used.
                                Exit For
                            End If
                        Next
                    End If
                Next
                '現在再生中の放送局で今の時間に放送している番組が無くなったときの処理(放送時間外等)
                If Me.Timer5.Enabled = False Then
                    ' When nothing is on air, the next check is at the top of the next hour: at
                    ' 14:25:30.200 the interval is 3600000 - (1500000 + 30000 + 200) = 2069800 ms,
                    ' which lands on 15:00:00.
                    Me.Timer5.Interval = 60000 * 60 - (Now.Minute * 60000 + Now.Second * 1000 + Now.Millisecond)
                    Me.Timer5.Start()
                End If
            End If
        Catch ex As Exception
            ' After any failure, such as a network or XML error, a retry is scheduled for the next
            ' minute boundary.
            Me.Timer5.Interval = 60000 - (Now.Second * 1000 + Now.Millisecond)
            Me.Timer5.Start()
        End Try
    End Sub
    Private Sub Timer6_Tick(sender As Object, e As EventArgs) Handles Timer6.Tick
        ' This moves keyboard focus to PictureBox1 on every tick, taking it from whichever control
        ' had it.
        Me.PictureBox1.Select()
    End Sub
    Private Sub Timer7_Tick(sender As Object, e As EventArgs) Handles Timer7.Tick
        ' Timer7 is one-shot; its Tag holds the station id from the command line or from
        ' AutoStationId.
        Me.Timer7.Stop()
        'コマンドラインに放送局のIDがあれば再生する
        Me.Station = CType(Me.Timer7.Tag, String)
    End Sub
    Private Sub PictureBox11_Click(sender As Object, e As EventArgs) Handles PictureBox11.Click
        If Me.PictureBox11.Tag IsNot Nothing Then
            ' Tag is set only after the logo loads, so this opens that station's live page with
            ' the system's default handler.
            System.Diagnostics.Process.Start(Me.PictureBox11.Tag)
        End If
    End Sub
    Private Sub PictureBox12_Click(sender As Object, e As EventArgs) Handles PictureBox12.Click
        If Me.PictureBox12.Tag IsNot Nothing Then
            System.Diagnostics.Process.Start(Me.PictureBox12.Tag)
        End If
    End Sub
    Private Sub ucMainStationButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each station button stores its own id, so one handler covers them all.
        Me.Station = CType(sender, ucMainStationButton).Station
    End Sub
    Public Async Function IsPlaying() As Task(Of String)
        '再生中か問い合わせる
        Dim invokeStr As String = "player.isPlaying()"
        ' ExecuteScriptAsync returns the result as JSON text, so the caller gets the string "true"
        ' or "false" rather than a Boolean.
        Dim result As String = Await Me.WebView1.ExecuteScriptAsync(invokeStr)
        Return result
    End Function
    ''' <summary>
    ''' The pause item is checked when a station is set but the page is not playing. The method is
    ''' an Async Sub, so the check mark is set once the script returns, which may be after the menu
    ''' has opened.
    ''' </summary>
    Private Async Sub setPlaying(ByVal tsmi As ToolStripMenuItem)
        If _Station = "" Then
            tsmi.Checked = False
        Else
            If Await IsPlaying() <> "true" Then
                tsmi.Checked = True
            Else
                tsmi.Checked = False
            End If
        End If
    End Sub
    Private Sub msiChoiceStation_DropDownOpening(sender As Object, e As EventArgs) Handles msiChoiceStation.DropDownOpening
        For Each mItem As ToolStripItem In Me.msiChoiceStation.DropDownItems
            If TypeOf (mItem) Is ToolStripMenuItem Then
                Dim mMenuItem As ToolStripMenuItem = CType(mItem, ToolStripMenuItem)
                Select Case mItem.Name
                    Case "msi再生停止"
                        ' The pause item's check mark reflects the page's playing state, found
                        ' asynchronously.
                        setPlaying(mMenuItem)
                    Case "msi終了"
                        '何もしない
                    Case Else
                        ' Station items are told apart by Tag, so the item whose id equals the
                        ' current station gets the check mark.
                        If mMenuItem.Tag = _Station Then
                            mMenuItem.Checked = True
                        Else
                            mMenuItem.Checked = False
                        End If
                End Select
            End If
        Next
    End Sub
    Private Sub msiChoiceStation_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles msiChoiceStation.DropDownItemClicked
        Dim mMenuItem As ToolStripItem = e.ClickedItem
        Select Case mMenuItem.Name
            Case "msi再生停止"
                PlayPause()
            Case "msi終了"
                ' Exiting the application still raises FormClosing, so the settings are saved.
                Application.Exit()
            Case Else
                If TypeOf (mMenuItem) Is ToolStripMenuItem Then
                    ' Setting Station navigates to the clicked station and restarts the page
                    ' timers through SetStation.
                    Me.Station = CType(mMenuItem, ToolStripMenuItem).Tag
                End If
        End Select
    End Sub
    Private Sub msiChoiceArea_DropDownOpening(sender As Object, e As EventArgs) Handles msiChoiceArea.DropDownOpening
        For Each mItem As ToolStripItem In Me.msiChoiceArea.DropDownItems
            If TypeOf (mItem) Is ToolStripMenuItem Then
                Dim mMenuItem As ToolStripMenuItem = CType(mItem, ToolStripMenuItem)
                Select Case mMenuItem.Tag
                    Case "area"
                        ' The detected-area entry is checked exactly when no premium region is
                        ' selected.
                        If RegionId = "" Then
                            mMenuItem.Checked = True
                        Else
                            mMenuItem.Checked = False
                        End If
                    Case Else
                        If mMenuItem.Tag = RegionId Then
                            mMenuItem.Checked = True
                        Else
                            mMenuItem.Checked = False
                        End If
                End Select
            End If
        Next
    End Sub
    Private Sub msiChoiceArea_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles msiChoiceArea.DropDownItemClicked
        Dim mMenuItem As ToolStripItem = e.ClickedItem
        Select Case mMenuItem.Tag
            Case "area"
                ' Clearing RegionId switches back to the detected area's stations, and the station
                ' menu and buttons are rebuilt to match.
                RegionId = ""
                GetStationInfo()
                SetMenuChannel()
                SetButtonChannel()
            Case Else
                If TypeOf (mMenuItem) Is ToolStripMenuItem Then
                    ' A region other than the detected area needs a premium login, so the login
                    ' dialog and then the login-check dialog are shown first when no login has
                    ' been detected yet.
                    If Me.login_state = False Then
                        Dim mLogin As New fLogin
                        mLogin.ShowDialog(Me)
                        mLogin.Dispose()
                        Dim mLoginCheck As New fLoginCheck
                        mLoginCheck.ShowDialog(Me)
                        mLoginCheck.Dispose()
                        ' After a successful login, the page is reloaded and the current station
                        ' is set again, so the browser uses the logged-in session.
                        If Me.login_state Then
                            Me.WebView1.Reload()
                            SetStation()
                        End If
                    End If
                    ' The region switch happens only when logged in; if the login still failed,
                    ' RegionId and the station lists stay as they were.
                    If Me.login_state Then
                        RegionId = mMenuItem.Tag
                        GetStationInfo()
                        SetMenuChannel()
                        SetButtonChannel()
                    End If
                End If
        End Select
    End Sub
    Private Sub msiOption_Click(sender As Object, e As EventArgs) Handles msiOption.Click
        Dim mOption As New fOption
        mOption.ShowDialog(Me)
        ' Each options dialog is modal and is disposed once it closes.
        mOption.Dispose()
    End Sub
    Private Sub msiHelp_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles msiHelp.DropDownItemClicked
        Dim mMenuItem As ToolStripItem = e.ClickedItem
        Select Case mMenuItem.Name
            Case "msiヘルプ"
                Try
                    'ヘルプファイルを既定のアプリケーションで開く
                    System.Diagnostics.Process.Start(My.Application.Info.DirectoryPath & "\ReadMe.txt")
                Catch ex As Exception
                    ' If the help file cannot be opened, the exception message is shown in a box
                    ' rather than ending the app.
                    MessageBox.Show(ex.Message, Application.ProductName,
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            Case "msiバージョン情報"
                Dim mAboutBox As New fAboutBox
                mAboutBox.ShowDialog(Me)
                mAboutBox.Dispose()
        End Select
    End Sub
    Private Sub NotifyIcon1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.Left
                ' A left click toggles the window between minimized and normal.
                If Me.WindowState = FormWindowState.Minimized Then
                    '最小化時にクリックすると元に戻す
                    Me.Visible = True
                    ' Visible is set before the state change because the window was hidden when it
                    ' was minimized. It is then hidden and shown again, and activated.
                    Me.WindowState = FormWindowState.Normal
                    Me.Visible = False
                    Me.Visible = True
                    Me.Activate()
                Else
                    '通常時にクリックすると最小化する
                    Me.WindowState = FormWindowState.Minimized
                End If
            Case System.Windows.Forms.MouseButtons.Right
                ' The setting chooses which of three popup forms opens at the cursor; any other
                ' value shows nothing.
                Select Case mMain.NotifyMode
                    Case 1
                        Dim mNotify As New fNotify1
                        mNotify.CursorPos = System.Windows.Forms.Cursor.Position
                        mNotify.Show(Me)
                    Case 2
                        Dim mNotify As New fNotify2
                        mNotify.CursorPos = System.Windows.Forms.Cursor.Position
                        mNotify.Show(Me)
                    Case 3
                        Dim mNotify As New fNotify3
                        mNotify.CursorPos = System.Windows.Forms.Cursor.Position
                        mNotify.Show(Me)
                End Select
        End Select
    End Sub
    Private Sub NotifyIcon1_BalloonTipClicked(sender As Object, e As EventArgs) Handles NotifyIcon1.BalloonTipClicked
        ' Only balloons tagged "HomePageOpen" open the home page; the login warning sets an empty
        ' Tag, so clicking it does nothing.
        Select Case NotifyIcon1.Tag
            Case "HomePageOpen"
                System.Diagnostics.Process.Start("https://www.developer.example")
        End Select
    End Sub

    Private Async Sub InitializeAsync()
        'キャッシュを別のフォルダに格納する
        Dim env As Microsoft.Web.WebView2.Core.CoreWebView2Environment = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, CacheDir, Nothing)
        ' This environment keeps the browser cache under CacheDir. InitializeAsync is not awaited,
        ' so fMain_Load goes on before it finishes, and the first page is opened here: a Source set
        ' before this would start the browser with the default environment.
        Await WebView1.EnsureCoreWebView2Async(env)
        ' No station is set at this point, so when this first page finishes loading,
        ' NavigationCompleted sees an empty station and applies the start-up station.
        Me.WebView1.Source = New Uri("https://radiko.jp/#!/live/JOAK-FM")
    End Sub
    ''' <summary>
    ''' This checks whether the page's colorbox overlay is present and clicks the first button
    ''' inside its loaded content.
    ''' </summary>
    Private Async Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Me.Timer2.Stop()
        Try
            Dim invokeStr As String = "var elem1 = document.getElementById('cboxContent');" &
                                      "if (elem1 !== null) {" &
                                      "    var elem2 = document.getElementById('cboxLoadedContent');" &
                                      "    if (elem2 !== null) {" &
                                      "        var buttons = elem2.getElementsByTagName('button');" &
                                      "        if (buttons !== null) {" &
                                      "            buttons[0].click();" &
                                      "            true;" &
                                      "        } else {" &
                                      "            false;" &
                                      "        }" &
                                      "    } else {" &
                                      "        false;" &
                                      "    }" &
                                      "}"
            Dim result As String = Await Me.WebView1.ExecuteScriptAsync(invokeStr)
            ' ExecuteScriptAsync returns "null" when the script's value is undefined, which
            ' happens here when the cboxContent element is missing. That case, like a .NET
            ' exception, retries after 500 ms, while "true" or "false" ends the polling.
            Select Case result
                Case "true", "false"
                    '何もしない
                Case "null"
                    '再生中にまだ再生ボタンが表示されている場合の処理
                    Me.Timer2.Start()
            End Select
        Catch ex As Exception
            Me.Timer2.Start()
        End Try
    End Sub
    Private Async Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        Me.Timer3.Stop()
        Try
            ' The script reads the first login or logout link on the page and returns false for
            ' login, true for logout, or undefined when neither link is found yet.
            Dim invokeStr As String = "var links = document.getElementsByTagName('a');" &
                                      "for (var i = 0; i < links.length; i++) {" &
                                      "    if (links[i].className.indexOf('btn--login') > -1) {" &
                                      "        false;" &
                                      "        break;" &
                                      "    }" &
                                      "    if (links[i].className.indexOf('btn--logout') > -1) {" &
                                      "        true;" &
                                      "        break;" &
                                      "    }" &
                                      "}"
            Dim result As String = Await Me.WebView1.ExecuteScriptAsync(invokeStr)
            Select Case result
                Case "true", "false"
                    ' CType turns the text "true" or "false" into a Boolean, which becomes the
                    ' state checked by the area menu.
                    Me.login_state = CType(result, Boolean)
                    ' The warning appears only when a premium region is selected but the page
                    ' shows no logged-in session.
                    If Me.login_state = False And RegionId <> "" Then
                        Me.NotifyIcon1.BalloonTipIcon = ToolTipIcon.Warning
                        Me.NotifyIcon1.BalloonTipTitle = "RadikoPlayer"
                        Me.NotifyIcon1.BalloonTipText = "radiko.jpプレミアムのログインに失敗しました。" & vbNewLine &
                                                        "もう一度ログインしてください。"
                        Me.NotifyIcon1.Tag = ""
                        Me.NotifyIcon1.ShowBalloonTip(10000)
                    End If
                Case "null"
                    '再生中にまだログインボタンが表示されている場合の処理
                    Me.Timer3.Start()
            End Select
        Catch ex As Exception
            Me.Timer3.Start()
        End Try
    End Sub
    ''' <summary>
    ''' This polls the page for up to 10 seconds and presses play on its player link. It then
    ''' applies the layout styles, and finally moves the browser back on screen.
    ''' </summary>
    Private Async Sub Timer4_Tick(sender As Object, e As EventArgs) Handles Timer4.Tick
        Me.Timer4.Stop()
        Try
            '再生ボタンをクリックする
            Dim sw As New Stopwatch()
            ' Each pass sleeps 100 ms and pumps messages with DoEvents, so the UI keeps responding
            ' while the loop waits on the page.
            Dim timeout As Integer = 10000
            sw.Start()
            Do
                '10秒経過しても画面要素が取得できない場合は中断
                If sw.ElapsedMilliseconds > timeout Then
                    ' After 10 seconds without a "stop" label the loop gives up, and the layout
                    ' step below still runs.
                    Exit Do
                End If
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)
                ' The script returns the data-elabel attribute of the first link with the
                ' play-radio class, or undefined when there is none.
                Dim invokeStr As String = "var links = document.getElementsByTagName('a');" &
                                          "for (var i = 0; i < links.length; i++) {" &
                                          "    if (links[i].className.indexOf('play-radio') > -1) {" &
                                          "        links[i].getAttribute('data-elabel');" &
                                          "        break;" &
                                          "    }" &
                                          "}"
                Dim result As String = Await Me.WebView1.ExecuteScriptAsync(invokeStr)
                Select Case result
                    ' The result is JSON, so a string value comes back inside quotes; this case
                    ' matches the text "play" including its quote marks.
                    Case """play"""
                        '停止中なら再生する
                        invokeStr = "var links = document.getElementsByTagName('a');" &
                                    "for (var i = 0; i < links.length; i++) {" &
                                    "    if (links[i].className.indexOf('play-radio') > -1) {" &
                                    "        links[i].click();" &
                                    "        break;" &
                                    "    }" &
                                    "}"
                        ' After clicking play, the loop keeps polling until the label reads
                        ' "stop". Timer8 is started to deal with a questionnaire that may appear
                        ' after the click.
                        Await Me.WebView1.ExecuteScriptAsync(invokeStr)
                        Me.Timer8.Interval = 500
                        Me.Timer8.Start()
                    Case """stop"""
                        '再生中なら停止中になるのを待つ
                        Exit Do
                    Case Else
                        '再生ボタンが存在しない場合
                        'リージョンを選択する場合にulやliタグが存在するが中身が無い
                        'すなわち該当しない
                End Select
            Loop
            sw.Reset()
            '画面要素を設定する
            Dim style As String = "document.body.style.overflow = 'hidden';" &
                                  "document.body.style.marginTop = '0px';" &
                                  "document.body.style.marginLeft = '0px';" &
                                  "if (document.body.clientWidth != 290 && document.body.style.zoom == 1) {" &
                                  "    document.body.style.zoom = document.body.clientWidth / 290;" &
                                  "}" &
                                  "var item = document.getElementById('header');" &
                                  "item.style.visibility = 'hidden';" &
                                  "var item = document.getElementById('stream-player');" &
                                  "item.style.position = 'fixed';" &
                                  "item.style.top = '-10px';" &
                                  "item.style.left = '0px';" &
                                  "item.style.width = '500px';" &
                                  "item.style.margin = '0';" &
                                  "item.style.padding = '0';" &
                                  "item.style.border = 'none';" &
                                  "item.style.boxShadow = 'none';" &
                                  "var item = document.getElementById('play');" &
                                  "item.style.marginLeft = '18px';" &
                                  "item.style.marginRight = '2px';" &
                                  "var item = document.getElementById('pause');" &
                                  "item.style.marginLeft = '2px';" &
                                  "item.style.marginRight = '8px';"
            ' The styling hides the header and pins the player to the top-left corner. If the body
            ' width is not 290 px and no zoom has been set, it also sets the zoom to width / 290.
            Await Me.WebView1.ExecuteScriptAsync(style)
        Catch ex As Exception
        End Try
        ' The browser goes back to the Left saved in its Tag by fMain_Load. This line is outside
        ' the Try, so it runs even if the script calls fail.
        Me.WebView1.Left = Me.WebView1.Tag
    End Sub
    ''' <summary>
    ''' This looks for a questionnaire form inside the colorbox overlay, enables its first button
    ''' and clicks it.
    ''' </summary>
    Private Async Sub Timer8_Tick(sender As Object, e As EventArgs) Handles Timer8.Tick
        Me.Timer8.Stop()
        Try
            '質問フォームにチェックを入れる
            Dim invokeStr As String = "var elem1 = document.querySelector('#cboxLoadedContent > #colorbox--question > #questionare-form');" &
                                      "if (elem1 !== null) {" &
                                      "    var buttons = elem1.getElementsByTagName('button');" &
                                      "    if (buttons !== null) {" &
                                      "        buttons[0].disabled = false;" &
                                      "        buttons[0].click();" &
                                      "        true;" &
                                      "    } else {" &
                                      "        false;" &
                                      "    }" &
                                      "} else {" &
                                      "    false;" &
                                      "}"
            ' A missing form gives "false" and ends the polling, while "null" or a .NET exception
            ' retries after 500 ms.
            Dim result As String = Await Me.WebView1.ExecuteScriptAsync(invokeStr)
            Select Case result
                Case "true", "false"
                    '何もしない
                Case "null"
                    '再生中にまだ再生ボタンが表示されている場合の処理
                    Me.Timer8.Start()
            End Select
        Catch ex As Exception
            Me.Timer8.Start()
        End Try
    End Sub

End Class
