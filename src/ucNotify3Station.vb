''' <summary>
''' Acts as a selectable tile that shows an image and a title and reports clicks. The Title and
''' Image setters push their values straight into Label1 and PictureBox1, while Station is only
''' stored. The _Selected flag picks the colors: its setter paints the resting look, mouse enter and
''' move paint a hover look, and mouse leave restores the resting look. Clicks on the control or on
''' Label1 are re-raised as Click, with the control as sender.
''' </summary>
Public Class ucNotify3Station

    Private _Station As String = ""
    Private _Title As String = ""
    Private _Image As Bitmap = Nothing
    Private _Selected As Boolean = False

    Public Event Click As EventHandler

    <System.ComponentModel.Browsable(True)>
    Public Property Station As String
        Get
            Return _Station
        End Get
        Set(value As String)
            _Station = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    Public Property Title As String
        Get
            Return _Title
        End Get
        Set(value As String)
            _Title = value
            Me.Label1.Text = _Title
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    Public Property Image As Bitmap
        Get
            Return _Image
        End Get
        Set(value As Bitmap)
            _Image = value
            Me.PictureBox1.Image = _Image
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    Public Property Selected As Boolean
        Get
            Return _Selected
        End Get
        Set(value As Boolean)
            _Selected = value
            ' Selected shows a blue frame behind pale blue children, while unselected is all
            ' white; these are the same colors MouseLeave restores for each state.
            If _Selected Then
                Me.BackColor = Color.FromArgb(51, 153, 255)
                Me.Label1.BackColor = Color.FromArgb(196, 225, 255)
                Me.PictureBox1.BackColor = Color.FromArgb(196, 225, 255)
            Else
                Me.BackColor = Color.FromArgb(255, 255, 255)
                Me.Label1.BackColor = Color.FromArgb(255, 255, 255)
                Me.PictureBox1.BackColor = Color.FromArgb(255, 255, 255)
            End If
        End Set
    End Property

    Private Sub ucNotify3Station_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Insets Label1 by one pixel on each side so the control's own BackColor shows as a thin
        ' frame around it.
        Me.Label1.SetBounds(1, 1, Me.Width - 2, Me.Height - 2)
    End Sub

    Private Sub ucNotify3Station_MouseEnterMove(sender As Object, e As EventArgs) Handles MyBase.MouseEnter, Label1.MouseEnter, PictureBox1.MouseEnter, MyBase.MouseMove, Label1.MouseMove, PictureBox1.MouseMove
        ' Hover keeps the blue frame in both states. Selected children darken to a stronger blue,
        ' while unselected ones take the pale blue of the selected resting look.
        If _Selected Then
            Me.BackColor = Color.FromArgb(51, 153, 255)
            Me.Label1.BackColor = Color.FromArgb(153, 204, 255)
            Me.PictureBox1.BackColor = Color.FromArgb(153, 204, 255)
        Else
            Me.BackColor = Color.FromArgb(51, 153, 255)
            Me.Label1.BackColor = Color.FromArgb(196, 225, 255)
            Me.PictureBox1.BackColor = Color.FromArgb(196, 225, 255)
        End If
    End Sub

    Private Sub ucNotify3Station_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave, Label1.MouseLeave, PictureBox1.MouseLeave
        If _Selected Then
            Me.BackColor = Color.FromArgb(51, 153, 255)
            Me.Label1.BackColor = Color.FromArgb(196, 225, 255)
            Me.PictureBox1.BackColor = Color.FromArgb(196, 225, 255)
        Else
            Me.BackColor = Color.FromArgb(255, 255, 255)
            Me.Label1.BackColor = Color.FromArgb(255, 255, 255)
            Me.PictureBox1.BackColor = Color.FromArgb(255, 255, 255)
        End If
    End Sub

    ''' <summary>
    ''' PictureBox1 clicks are not in this handler list, so they do not raise Click.
    ''' </summary>
    Private Sub ucNotify3Station_Click(sender As Object, e As EventArgs) Handles MyBase.Click, Label1.Click
        RaiseEvent Click(Me, System.EventArgs.Empty)
    End Sub
End Class
