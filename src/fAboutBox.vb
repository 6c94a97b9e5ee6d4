' これは Windows Forms アプリケーションのダイアログ用基本フォームです。
Partial Public NotInheritable Class fAboutBox

    ''' <summary>
    ''' Fills the labels from the assembly info; the minor version is padded to two digits, so
    ''' version 1.5 shows as "Version 1.05".
    ''' </summary>
    Private Sub fAboutBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'アプリケーション名
        LabelProductName.Text = My.Application.Info.ProductName
        ' バージョン情報を LabelVersion.Text に文字列書式を使用して設定します。
        LabelVersion.Text = "Version " & My.Application.Info.Version.Major & "." & Format(My.Application.Info.Version.Minor, "00")
        'コピーライト情報を設定します
        LabelCopyright.Text = My.Application.Info.Copyright
    End Sub

    Private Sub LabelHomeUrl_Click(sender As Object, e As EventArgs) Handles LabelHomeUrl.Click
        ' Passes the label's text to the shell, which opens it with its registered handler, such
        ' as the default browser for a URL.
        System.Diagnostics.Process.Start(LabelHomeUrl.Text)
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
