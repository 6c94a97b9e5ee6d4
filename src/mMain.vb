' Holds state shared across the program: paths, button images and settings live in public module
' fields, and INI values are read and written through the Windows private-profile functions.
' Network helpers fetch radiko.jp data and a version page through WebResponseStream, which returns
' Nothing instead of throwing. The station and region readers clear the caller's ArrayList and
' fill it with Hashtables keyed "id" and "name", plus "image" for stations. Each network helper
' reports failure by returning False or by doing nothing, not by raising an exception.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Module mMain

#Region "変数定義"

#Region "定数"

#End Region

#Region "It project"
    ''' <summary>
    ''' OSTYPE
    ''' </summary>
    Public _project As String
#End Region

    ''' <summary>
    ''' タイトル
    ''' </summary>
    Public _title As String
    ''' <summary>
    ''' 作成者
    ''' </summary>
    Public _author As String
    ''' <summary>
    ''' Webブラウザ更新時のSleep時間
    ''' </summary>
    Public _SleepDefault As Integer
    ''' <summary>
    ''' 設定ファイル
    ''' </summary>
    Public IniFile As String
    ''' <summary>
    ''' WebView2キャッシュフォルダ
    ''' </summary>
    Public CacheDir As String


#Region "画像"
    ''' <summary>
    ''' 制御パネル
    ''' </summary>
    Public controlpanel As Image
    ''' <summary>
    ''' 再生停止
    ''' </summary>
    Public listennowoff As Image
    ''' <summary>
    ''' 再生中
    ''' </summary>
    Public listennowon As Image
    ''' <summary>
    ''' 待機中
    ''' </summary>
    Public nowonair As Image

#End Region

#Region "SETTING"

    ''' <summary>
    ''' ウィンドウ表示位置(left)
    ''' </summary>
    Public WindowLeft As Integer
    ''' <summary>
    ''' ウィンドウ表示位置(top)
    ''' </summary>
    Public WindowTop As Integer
    ''' <summary>
    ''' ウィンドウ表示位置(height)
    ''' </summary>
    Public WindowHeight As Integer
    ''' <summary>
    ''' NotifyMode
    ''' </summary>
    Public NotifyMode As Integer
    ''' <summary>
    ''' 自動ラジオ局設定
    ''' </summary>
    Public AutoStation As Boolean
    ''' <summary>
    ''' 自動ラジオ局
    ''' </summary>
    Public AutoStationId As String
    ''' <summary>
    ''' 自動起動
    ''' </summary>
    Public AutoStart As Boolean
    ''' <summary>
    ''' 自動起動遅延(秒)
    ''' </summary>
    Public AutoStartDelay As Integer
    ''' <summary>
    ''' 地域ID
    ''' </summary>
    Public RegionId As String

#End Region

#End Region

    ''' <summary>
    ''' Auto lets the runtime pick the ANSI or Unicode entry point of these kernel32 functions to
    ''' suit the platform.
    ''' </summary>
    Private Declare Auto Function WritePrivateProfileString Lib "kernel32.dll" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Declare Auto Function GetPrivateProfileString Lib "kernel32.dll" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Field order must stay left, top, right, bottom, because GetWindowRect fills the structure in
    ''' that layout.
    ''' </summary>
    Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure
    ' An Ansi Declare calls its Alias by that exact name, and user32 exports only FindWindowA/W.
    ' LPStr is what an Ansi Declare passes on Windows; Mono's default VB string marshalling fails on Nothing.
    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpWindowName As String) As IntPtr
    Private Declare Function GetWindowRect Lib "user32.dll" Alias "GetWindowRect" (ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Integer

    ''' <summary>
    ''' Linear search of the open forms by Name: the first match wins, and Nothing is returned when
    ''' none match.
    ''' </summary>
    Public Function GetForm(Name As String) As Form

        For Each f As Form In Application.OpenForms
            If f.Name = Name Then
                Return f
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' The 256-character buffer caps each value, so longer text comes back truncated. The count
    ''' returned by GetPrivateProfileString is ignored, so a missing file, section or key yields
    ''' Defaults.
    ''' </summary>
    Public Function GetIni(ByVal ApName As String, ByVal KeyName As String, ByVal Defaults As String, ByVal Filename As String) As String

        Dim s As New StringBuilder(256)
        GetPrivateProfileString(ApName, KeyName, Defaults, s, s.Capacity, Filename)
        Return s.ToString

    End Function

    ''' <summary>
    ''' WritePrivateProfileString returns zero on failure and nonzero on success, which CBool maps
    ''' to False and True.
    ''' </summary>
    Public Function PutIni(ByVal ApName As String, ByVal KeyName As String, ByVal Param As String, ByVal Filename As String) As Boolean

        Dim ret As Integer = WritePrivateProfileString(ApName, KeyName, Param, Filename)
        Return CBool(ret)

    End Function

    ''' <summary>
    ''' Derives the primary screen's free area from the taskbar rectangle: a taskbar as wide as the
    ''' screen sits at the top or bottom, otherwise at the left or right. On a 1920x1080 screen, a
    ''' taskbar at (0,1040)-(1920,1080) gives (0,0,1920,1040), and one at (0,0)-(60,1080) gives
    ''' (60,0,1860,1080). If no taskbar window is found, the rectangle stays zero and the left-edge
    ''' branch returns a zero-height area.
    ''' </summary>
    Public Function GetWorkingArea() As Rectangle

        Dim h As IntPtr = FindWindow("Shell_TrayWnd", Nothing)
        Dim rcWnd As New RECT()
        GetWindowRect(h, rcWnd)

        If rcWnd.Right - rcWnd.Left = Screen.PrimaryScreen.Bounds.Width Then 'タスクバーが横いっぱい
            If rcWnd.Top = 0 Then 'タスクバーが上
                Return New Rectangle(0, rcWnd.Bottom, rcWnd.Right, Screen.PrimaryScreen.Bounds.Height - rcWnd.Bottom)
            Else 'タスクバーが下
                Return New Rectangle(0, 0, rcWnd.Right, rcWnd.Top)
            End If
        Else 'タスクバーが縦いっぱい
            If rcWnd.Left = 0 Then 'タスクバーが左
                Return New Rectangle(rcWnd.Right, 0, Screen.PrimaryScreen.Bounds.Width - rcWnd.Right, rcWnd.Bottom)
            Else 'タスクバーが右
                Return New Rectangle(0, 0, rcWnd.Left, rcWnd.Bottom)
            End If
        End If

    End Function

    ''' <summary>
    ''' Reads the cursor's screen position at the moment of the call and converts it to ctrl's
    ''' client coordinates. The test therefore needs no mouse event and is purely geometric.
    ''' </summary>
    Public Function GetContainState(ctrl As Control) As Boolean

        Dim p1 As Point = Control.MousePosition
        Dim p2 As Point = ctrl.PointToClient(p1)
        Return ctrl.ClientRectangle.Contains(p2)

    End Function

    ''' <summary>
    ''' Setting Proxy to Nothing sends the request direct, and timeout is in milliseconds. Any
    ''' failure, including a bad URL, a timeout or an HTTP error status, returns Nothing. The caller
    ''' owns the returned stream and must close it.
    ''' </summary>
    Public Function WebResponseStream(url As String, Optional timeout As Integer = 5000) As Stream

        Try

            Dim req As WebRequest = WebRequest.Create(url)

            req.Proxy = Nothing
            req.Timeout = timeout

            Dim res As WebResponse = req.GetResponse()

            Return res.GetResponseStream()

        Catch

            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' The version is the text between the first version div marker and the next closing div. If
    ''' the download fails, the null stream makes StreamReader throw, and the empty Catch turns
    ''' that, like every other error, into no balloon.
    ''' </summary>
    Public Sub CheckVerInfo(ni As NotifyIcon)

        Try

            Dim rec_pos As Integer
            Dim end_pos As Integer
            Dim result = ""
            Dim ret_stream As Stream = WebResponseStream("https://www.vendor.example/verinfo_rp.htm")
            Dim html As String
            Using sr = New StreamReader(ret_stream, Encoding.UTF8)
                html = sr.ReadToEnd()
            End Using

            rec_pos = html.IndexOf("<div id=""version"">")

            If (rec_pos > -1) Then

                rec_pos += ("<div id=""version"">").Length
                end_pos = html.IndexOf("</div>", rec_pos)

                If (end_pos > -1) Then
                    result = html.Substring(rec_pos, end_pos - rec_pos)
                End If
            End If

            If result.Length > 0 Then

                ' Minor is padded to two digits so that versions compare as strings. For 1.5 the
                ' current value is "1.05", and a remote "1.10" is greater because '1' sorts after
                ' '0' at the third character.
                Dim current As String = My.Application.Info.Version.Major & "." & Format(My.Application.Info.Version.Minor, "00")

                If result > current Then
                    ni.BalloonTipIcon = ToolTipIcon.Info
                    ni.BalloonTipTitle = "RadikoPlayer バージョンアップのお知らせ"
                    ni.BalloonTipText = "新しいバージョンの RadikoPlayer " & result & " がリリースされました。ここをクリックすると作者のホームページからダウンロードできます。"
                    ni.Tag = "HomePageOpen"
                    ni.ShowBalloonTip(10000)
                End If
            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Returns True whenever the page was read, even if a marker is missing. In that case area_id
    ''' and area_name keep whatever values the caller passed in.
    ''' </summary>
    Public Function GetAreaInfo(ByRef area_id As String, ByRef area_name As String) As Boolean

        Try

            Dim rec_pos As Integer
            Dim end_pos As Integer
            Dim ret_stream As Stream = WebResponseStream("https://radiko.jp/area")
            Dim html As String
            Using sr = New StreamReader(ret_stream, Encoding.UTF8)
                html = sr.ReadToEnd()
            End Using

            ' The id is the class of the first span: for <span class="A1">NAME JAPAN</span> it is
            ' "A1".
            rec_pos = html.IndexOf("<span class=""")

            If (rec_pos > -1) Then

                rec_pos += ("<span class=""").Length
                end_pos = html.IndexOf("""" & ">", rec_pos)

                If (end_pos > -1) Then
                    area_id = html.Substring(rec_pos, end_pos - rec_pos)
                End If

            End If

            ' This search starts at the beginning of the page, not after the span. The name is
            ' therefore the text after the page's first '>' up to the next '<', with " JAPAN"
            ' removed.
            rec_pos = html.IndexOf(">")

            If (rec_pos > -1) Then

                rec_pos += (">").Length
                end_pos = html.IndexOf("<", rec_pos)

                If (end_pos > -1) Then
                    area_name = html.Substring(rec_pos, end_pos - rec_pos).Replace(" JAPAN", "")
                End If

            End If

            Return True

        Catch

            Return False

        End Try

    End Function

    ''' <summary>
    ''' The list is cleared before the download, so on a failure the caller gets False with an empty
    ''' or partly filled list. GetAttribute returns an empty string for a missing attribute, so such
    ''' a region is still added.
    ''' </summary>
    Public Function GetRegionInfo(ByRef region_list As ArrayList) As Boolean

        Try

            Dim hs As Hashtable

            region_list.Clear()

            Dim doc As New XmlDocument
            Using ret_stream As Stream = WebResponseStream("https://radiko.jp/v2/station/region/full.xml")
                doc.Load(ret_stream)
            End Using

            For Each elem As XmlElement In doc.GetElementsByTagName("stations")

                hs = New Hashtable
                hs("id") = elem.GetAttribute("region_id")
                hs("name") = elem.GetAttribute("region_name")
                region_list.Add(hs)

            Next

            Return True

        Catch

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Each station's first id and name children are read. A station missing either one throws,
    ''' which ends the whole call with False and keeps the stations added so far.
    ''' </summary>
    Public Function GetStation(area_id As String, ByRef station_list As ArrayList) As Boolean

        Try

            Dim id As String
            Dim name As String
            Dim image As Bitmap
            Dim hs As Hashtable

            station_list.Clear()

            Dim doc As New XmlDocument
            Using ret_stream As Stream = WebResponseStream("https://radiko.jp/v2/station/list/" & area_id & ".xml")
                doc.Load(ret_stream)
            End Using

            For Each elem As XmlElement In doc.GetElementsByTagName("station")

                id = elem.GetElementsByTagName("id").Item(0).InnerText
                name = elem.GetElementsByTagName("name").Item(0).InnerText

                ' A logo that cannot be fetched or decoded leaves image as Nothing for this
                ' station only, and the station is still added. Assigning image on both paths
                ' keeps an earlier logo from carrying over.
                Try
                    Using ret_stream_img As Stream = WebResponseStream("https://radiko.jp/v2/static/station/logo/" & id & "/124x40.png")
                        image = New Bitmap(ret_stream_img)
                    End Using
                Catch
                    image = Nothing
                End Try

                hs = New Hashtable
                hs("id") = id
                hs("name") = name
                hs("image") = image
                station_list.Add(hs)

            Next


            Return True

        Catch

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Reads the same full region document as GetRegionInfo and takes stations only from the first
    ''' stations element whose region_id attribute equals region_id. If none matches, the list stays
    ''' empty and True is returned. An element without that attribute throws, which yields False.
    ''' </summary>
    Public Function GetPremiumStation(region_id As String, ByRef station_list As ArrayList) As Boolean

        Try

            Dim id As String
            Dim name As String
            Dim image As Bitmap
            Dim hs As Hashtable

            station_list.Clear()

            Dim doc As New XmlDocument
            Using ret_stream As Stream = WebResponseStream("https://radiko.jp/v2/station/region/full.xml")
                doc.Load(ret_stream)
            End Using

            For Each elem_stations As XmlElement In doc.GetElementsByTagName("stations")

                If elem_stations.Attributes("region_id").Value = region_id Then

                    For Each elem As XmlElement In elem_stations.GetElementsByTagName("station")

                        id = elem.GetElementsByTagName("id").Item(0).InnerText
                        name = elem.GetElementsByTagName("name").Item(0).InnerText

                        ' Like "JO*K" matches ids that start with JO and end with K, with any
                        ' characters between, such as "JOAK". "JOAB" is skipped by exact match.
                        ' Skipped ids get no logo request and no list entry.
                        If id Like "JO*K" Or id Like "JOAB" Then
                            Continue For
                        End If

                        Try
                            Using ret_stream_img As Stream = WebResponseStream("https://radiko.jp/v2/static/station/logo/" & id & "/124x40.png")
                                image = New Bitmap(ret_stream_img)
                            End Using
                        Catch
                            image = Nothing
                        End Try

                        hs = New Hashtable
                        hs("id") = id
                        hs("name") = name
                        hs("image") = image
                        station_list.Add(hs)

                    Next

                    ' Leaving here ignores any later stations element that carries the same region
                    ' id.
                    Exit For

                End If

            Next


            Return True

        Catch

            Return False

        End Try

    End Function

End Module
