''' <summary>
''' A selectable entry showing an image in PictureBox1 beside Label1, coloured for selection and
''' hover like the title entries. The Selected setter sets resting colours on the control, the label
''' and the picture box together. The enter/move handler switches all three to hover colours, and
''' the leave handler restores the resting set for the current Selected value. Clicks on any of the
''' three surface as one Click event sent by the control.
''' </summary>
Public Class ucNotify2Station
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' Shadows hides the inherited Click so handlers always receive this control as the sender,
    ''' whichever child was clicked.
    ''' </summary>
    Public Shadows Event Click As EventHandler

    <ComponentModel.Browsable(True)>
    Public Property Station As String = ""

    Private _Image As Bitmap = Nothing
    <ComponentModel.Browsable(True)>
    Public Property Image As Bitmap
        Set(value As Bitmap)
            _Image = value
            ' The picture box displays the same bitmap the property returns, and setting Nothing
            ' leaves it showing no image.
            PictureBox1.Image = _Image
        End Set
        Get
            Return _Image
        End Get
    End Property

    Private _Selected As Boolean = False
    <ComponentModel.Browsable(True)>
    Public Property Selected As Boolean
        Set(value As Boolean)
            _Selected = value
            If _Selected = True Then
                BackColor = Color.FromArgb(51, 153, 255)
                Label1.BackColor = Color.FromArgb(196, 225, 255)
                PictureBox1.BackColor = Color.FromArgb(196, 225, 255)
            Else
                BackColor = Color.FromArgb(255, 255, 255)
                Label1.BackColor = Color.FromArgb(255, 255, 255)
                PictureBox1.BackColor = Color.FromArgb(255, 255, 255)
            End If
        End Set
        Get
            Return _Selected
        End Get
    End Property

    Private Sub ucNotify2Station_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Only the label is inset by one pixel, which leaves a frame in the control's BackColor,
        ' while PictureBox1 keeps its designer layout.
        Label1.SetBounds(1, 1, Width - 2, Height - 2)
    End Sub

    ''' <summary>
    ''' The picture box is recoloured along with the label so that the entry's inner area shows one
    ''' uniform tint.
    ''' </summary>
    Private Sub ucNotify2Station_MouseEnterMove(sender As Object, e As EventArgs) Handles Me.MouseEnter, Me.MouseMove, PictureBox1.MouseEnter, PictureBox1.MouseMove, Label1.MouseEnter, Label1.MouseMove
        If _Selected = True Then
            BackColor = Color.FromArgb(51, 153, 255)
            Label1.BackColor = Color.FromArgb(153, 204, 255)
            PictureBox1.BackColor = Color.FromArgb(153, 204, 255)
        Else
            BackColor = Color.FromArgb(51, 153, 255)
            Label1.BackColor = Color.FromArgb(196, 225, 255)
            PictureBox1.BackColor = Color.FromArgb(196, 225, 255)
        End If
    End Sub

    Private Sub ucNotify2Station_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, PictureBox1.MouseLeave, Label1.MouseLeave
        If _Selected = True Then
            BackColor = Color.FromArgb(51, 153, 255)
            Label1.BackColor = Color.FromArgb(196, 225, 255)
            PictureBox1.BackColor = Color.FromArgb(196, 225, 255)
        Else
            BackColor = Color.FromArgb(255, 255, 255)
            Label1.BackColor = Color.FromArgb(255, 255, 255)
            PictureBox1.BackColor = Color.FromArgb(255, 255, 255)
        End If
    End Sub

    Private Sub ucNotify2Station_Click(sender As Object, e As EventArgs) Handles MyBase.Click, PictureBox1.Click, Label1.Click
        RaiseEvent Click(Me, System.EventArgs.Empty)
    End Sub

End Class
