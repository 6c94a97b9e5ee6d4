Public Class fLogin

    Private Sub fLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeAsync()
    End Sub

    Private Sub WebView1_SourceChanged(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2SourceChangedEventArgs) Handles WebView1.SourceChanged
        ' The site goes back to the home URL after signing in; the user may also just close the
        ' window.
        Select Case WebView1.Source.ToString
            Case "https://radiko.jp/"
                Close()
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Uses CacheDir as the browser data folder, so the login is stored in the session that the
    ''' main window and fLoginCheck use. The page is opened after that, as a Source set before
    ''' would start the default folder.
    ''' </summary>
    Private Async Sub InitializeAsync()

        '環境設定
        Dim envOption = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, CacheDir)
        Await WebView1.EnsureCoreWebView2Async(envOption)
        WebView1.Source = New Uri("https://radiko.jp/ap/member/login/login_page")

    End Sub
End Class
