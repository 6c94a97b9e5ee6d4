' Shows one clickable list entry as a label set inside the control, recolored by selection and
' mouse hover. Title is shown in the label, while Station is only stored. Clicks on the control or
' the label are re-raised as one Click event from the control.
Option Explicit On
Option Strict On

Public Class ucNotify1Item
    'イベントの宣言
    Public Event Click As EventHandler
    ''' <summary>
    ''' Held for the caller only; nothing in this control displays or reads it.
    ''' </summary>
    Private _Station As String = ""
    Private _Title As String = ""
    Private _Selected As Boolean = False

    <System.ComponentModel.Browsable(True)>
    Public Property Station() As String
        Get
            Return _Station
        End Get
        Set(ByVal value As String)
            _Station = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)>
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
            Label1.Text = _Title
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    Public Property Selected() As Boolean
        Get
            Return _Selected
        End Get
        Set(ByVal value As Boolean)
            ' The same two color pairs are reapplied by MouseLeave, so leaving the control
            ' restores exactly this look.
            _Selected = value
            If _Selected Then
                Me.BackColor = Color.FromArgb(51, 153, 255)
                Label1.BackColor = Color.FromArgb(196, 225, 255)
            Else
                Me.BackColor = Color.FromArgb(255, 255, 255)
                Label1.BackColor = Color.FromArgb(255, 255, 255)
            End If
        End Set
    End Property

    Private Sub ucNotify1Item_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Insetting the label by one pixel on every side leaves a border of the control's
        ' BackColor around it, which shows as a frame.
        Label1.SetBounds(1, 1, Me.Width - 2, Me.Height - 2)
    End Sub

    Private Sub ucNotify1Item_MouseEnterMove(sender As Object, e As EventArgs) Handles MyBase.MouseEnter, MyBase.MouseMove, Label1.MouseEnter, Label1.MouseMove
        If _Selected Then
            Me.BackColor = Color.FromArgb(51, 153, 255)
            ' A hovered selected item gets a darker label than its resting selected shade, while a
            ' hovered unselected item takes that resting selected shade.
            Label1.BackColor = Color.FromArgb(153, 204, 255)
        Else
            Me.BackColor = Color.FromArgb(51, 153, 255)
            Label1.BackColor = Color.FromArgb(196, 225, 255)
        End If
    End Sub

    Private Sub ucNotify1Item_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave, Label1.MouseLeave
        If _Selected Then
            Me.BackColor = Color.FromArgb(51, 153, 255)
            Label1.BackColor = Color.FromArgb(196, 225, 255)
        Else
            Me.BackColor = Color.FromArgb(255, 255, 255)
            Label1.BackColor = Color.FromArgb(255, 255, 255)
        End If
    End Sub

    Private Sub ucNotify1Item_Click(sender As Object, e As EventArgs) Handles MyBase.Click, Label1.Click
        ' Sender is Me rather than the label, so handlers get the item whichever part was clicked.
        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub
End Class
