''' <summary>
''' Opens https://radiko.jp/ in the shared browser session and asks the page for its login or
''' logout link, then sets the owner's login_state. After 10 s without an answer it closes and
''' leaves login_state as it was.
''' </summary>
Public Class fLoginCheck

    Private fMain As fMain
    Private sw As New Stopwatch()

    Private Sub fLoginCheck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The dialog must be shown with the main form as owner.
        fMain = Me.Owner
        sw.Start()
        InitializeAsync()
    End Sub

    Private Sub WebView1_NavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles WebView1.NavigationCompleted
        Me.Timer1.Interval = 500
        Me.Timer1.Start()
    End Sub

    Private Async Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Me.Timer1.Stop()
        '10秒経過してもログイン状態が取得できない場合は中断
        If sw.ElapsedMilliseconds > 10000 Then
            Close()
            Return
        End If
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
                fMain.login_state = CType(result, Boolean)
                Close()
            Case Else
                Me.Timer1.Start()
        End Select
    End Sub

    Private Async Sub InitializeAsync()
        Dim envOption = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, CacheDir)
        Await WebView1.EnsureCoreWebView2Async(envOption)
        ' The page is opened after this, as a Source set before would start the default folder.
        WebView1.Source = New Uri("https://radiko.jp/")
    End Sub
End Class
