' Starts the player: it exits if another copy already holds the named mutex or if no WebView2
' runtime version is registered. Otherwise it prepares the per-user data folder, loads saved
' settings into the shared module fields and runs the main form. IniFile must be set, and any old
' files moved, before the settings are read, and the settings must be read before the form is
' sized and placed.
Imports System.IO
Imports Microsoft.Win32

Public Class cMain

    ''' <summary>
    ''' ラジコプレイヤー メイン関数
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main()

        ' アプリケーション実行中判定
        Dim AssemblyName As String = My.Application.Info.AssemblyName
        Dim exclusive As Boolean
        ' The call reports through exclusive whether it created the named mutex, so a second copy
        ' gets False and exits. Releasing ownership does not destroy the mutex, because the handle
        ' in mu stays open while the program runs.
        Dim mu As New System.Threading.Mutex(True, AssemblyName, exclusive)
        If Not exclusive Then
            Exit Sub
        End If
        mu.ReleaseMutex()

        ' WebView2モジュールのバージョン
        Dim webView2Ver As String = ""

        ' レジストリ参照
        Using subKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\EdgeUpdate\Clients\{F3017226-FE2A-4295-8BDF-00C3A9A7E4C5}", False)
            If subKey IsNot Nothing Then
                If subKey.GetValue("pv") IsNot Nothing Then
                    If subKey.GetValue("pv").ToString.Length > 0 Then
                        webView2Ver = CStr(subKey.GetValue("pv"))
                    End If
                End If
            End If
        End Using

        ' レジストリ参照
        Using subKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\EdgeUpdate\Clients\{F3017226-FE2A-4295-8BDF-00C3A9A7E4C5}", False)
            If subKey IsNot Nothing Then
                If subKey.GetValue("pv") IsNot Nothing Then
                    If subKey.GetValue("pv").ToString.Length > 0 Then
                        webView2Ver = CStr(subKey.GetValue("pv"))
                    End If
                End If
            End If
        End Using

        ' WebView2モジュールNOT検出時ダイアログ表示
        If webView2Ver.Length = 0 Then
            Dim args As String
            args = "このアプリケーションでは「Microsoft Edge WebView2 Runtime」プログラムのインストールが必要です。プログラムをダウンロードしますか？"
            If MessageBox.Show(Nothing, args, My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                args = "「MicrosoftEdgeWebview2Setup.exe」ファイルをダウンロードします。ダウンロードが済みましたらインストールを行なってください。"
                MessageBox.Show(Nothing, args, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                System.Diagnostics.Process.Start("https://go.microsoft.com/fwlink/p/?LinkId=2124703")
            End If
            Exit Sub
        End If

        ' 保存先フォルダのを用意
        Dim strCommonFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\RadikoPlayer"
        Directory.CreateDirectory(strCommonFolder)
        IniFile = strCommonFolder & "\" & My.Application.Info.AssemblyName & ".ini"
        CacheDir = strCommonFolder & "\WebView2Cache"

        ' 旧設定ファイル判定
        If Not File.Exists(IniFile) Then
            Dim oldFile = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".ini"
            If File.Exists(oldFile) Then
                File.Move(oldFile, IniFile)
            End If
        End If

        ' 旧キャッシュフォルダ判定
        If Not Directory.Exists(CacheDir) Then
            Dim oldDir = My.Application.Info.DirectoryPath & "\WebView2Cache"
            If Directory.Exists(oldDir) Then
                Directory.Move(oldDir, CacheDir)
            End If
        End If

        ' 設定値の読み込み
        WindowLeft = GetIni("Settings", "WindowLeft", 0, IniFile)
        WindowTop = GetIni("Settings", "WindowTop", 0, IniFile)
        WindowHeight = GetIni("Settings", "WindowHeight", 0, IniFile)
        NotifyMode = GetIni("Settings", "NotifyMode", 2, IniFile)
        AutoStation = GetIni("Settings", "AutoStation", False, IniFile)
        AutoStationId = GetIni("Settings", "AutoStationId", "", IniFile)
        AutoStart = GetIni("Settings", "AutoStart", False, IniFile)
        AutoStartDelay = GetIni("Settings", "AutoStartDelay", 0, IniFile)
        RegionId = GetIni("Settings", "RegionId", "", IniFile)

        ' 放送局ボタンの画像
        listennowoff = My.Resources.listennowoff
        listennowon = My.Resources.listennowon
        nowonair = My.Resources.nowonair

        ' フォーム表示
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Dim frm As New fMain
        ' Setting both limits to the current width locks the width. The maximum height is the
        ' working area of the form's screen plus two frame borders. The minimum height keeps the
        ' title bar and borders plus the client area down to the top of FlowLayoutPanel1.
        frm.MaximumSize = New Drawing.Size(frm.Width, Screen.GetWorkingArea(frm).Height + SystemInformation.FrameBorderSize.Height * 2)
        frm.MinimumSize = New Drawing.Size(frm.Width, frm.Height - frm.ClientSize.Height + frm.FlowLayoutPanel1.Top)
        ' A saved height of zero means no saved placement, so the designer's position is copied
        ' back into the fields. Otherwise the saved left, top and height are applied with manual
        ' positioning.
        If WindowHeight > 0 Then
            frm.StartPosition = FormStartPosition.Manual
            frm.Left = WindowLeft
            frm.Top = WindowTop
            frm.Height = WindowHeight
        Else
            WindowLeft = frm.Left
            WindowTop = frm.Top
            WindowHeight = frm.Height
        End If
        Application.Run(frm)
        ' The mutex is kept until the program ends: once it is collected, a second copy could run.
        GC.KeepAlive(mu)

    End Sub

End Class
