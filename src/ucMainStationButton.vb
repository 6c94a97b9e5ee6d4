''' <summary>
''' Station button of the main window. The background shows mMain.nowonair while the station is
''' playing, mMain.listennowon under the mouse and mMain.listennowoff otherwise.
''' </summary>
Public Class ucMainStationButton
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.BackgroundImage = mMain.listennowoff

    End Sub
    ''' <summary>
    ''' Hides the inherited Click so that clicks on the button or its logo reach handlers with the
    ''' button as sender.
    ''' </summary>
    Public Shadows Event Click As EventHandler

    <ComponentModel.Browsable(True)>
    Public Property Station As String = ""

    Private _Image As Bitmap = Nothing
    <ComponentModel.Browsable(True)>
    Public Property Image As Bitmap
        Set(value As Bitmap)
            _Image = value
            ' Setting Nothing leaves the logo empty.
            PictureBox1.Image = _Image
        End Set
        Get
            Return _Image
        End Get
    End Property

    Private _NowOnAir As Boolean = False
    <ComponentModel.Browsable(True)>
    Public Property NowOnAir As Boolean
        Set(value As Boolean)
            _NowOnAir = value
            If _NowOnAir = True Then
                Me.BackgroundImage = mMain.nowonair
            Else
                Me.BackgroundImage = mMain.listennowoff
            End If
        End Set
        Get
            Return _NowOnAir
        End Get
    End Property

    Private Sub ucMainStationButton_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter, PictureBox1.MouseEnter
        If _NowOnAir = False Then
            Me.BackgroundImage = mMain.listennowon
        End If
    End Sub

    Private Sub ucMainStationButton_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, PictureBox1.MouseLeave
        ' Moving from the button onto the logo raises MouseLeave here and then MouseEnter there.
        If _NowOnAir = False Then
            Me.BackgroundImage = mMain.listennowoff
        End If
    End Sub

    Private Sub ucMainStationButton_Click(sender As Object, e As EventArgs) Handles MyBase.Click, PictureBox1.Click
        RaiseEvent Click(Me, System.EventArgs.Empty)
    End Sub

End Class
