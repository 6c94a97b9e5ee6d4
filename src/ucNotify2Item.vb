''' <summary>
''' A selectable list entry whose Label1 shows Title and whose colours mark selection and hover. The
''' Selected setter sets the resting colours. The enter/move handler switches to hover colours, and
''' the leave handler restores the resting colours for the current Selected value. Clicks on the
''' control or its label surface as one Click event sent by the control.
''' </summary>
Public Class ucNotify2Item
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Shadows hides the inherited Click, so handlers always get Me as the sender, even for clicks
    ''' on Label1.
    ''' </summary>
    Public Shadows Event Click As EventHandler

    <ComponentModel.Browsable(True)>
    Public Property Station As String = ""

    Private _Title As String = ""
    <ComponentModel.Browsable(True)>
    Public Property Title As String
        Set(value As String)
            _Title = value
            Label1.Text = _Title
        End Set
        Get
            Return _Title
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
            Else
                BackColor = Color.FromArgb(255, 255, 255)
                Label1.BackColor = Color.FromArgb(255, 255, 255)
            End If
        End Set
        Get
            Return _Selected
        End Get
    End Property


    Private Sub ucNotify2Item_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The one-pixel inset lets the control's BackColor show as a frame around the label, so a
        ' 200 by 30 control gets a 198 by 28 label at (1, 1).
        Label1.SetBounds(1, 1, Width - 2, Height - 2)
    End Sub

    ''' <summary>
    ''' Hover keeps the blue frame and tints the label, using a darker tint when the entry is
    ''' selected so that a hovered selected entry still stands out.
    ''' </summary>
    Private Sub ucNotify2Item_MouseEnterMove(sender As Object, e As EventArgs) Handles Me.MouseEnter, Me.MouseMove, Label1.MouseEnter, Label1.MouseMove
        If _Selected = True Then
            BackColor = Color.FromArgb(51, 153, 255)
            Label1.BackColor = Color.FromArgb(153, 204, 255)
        Else
            BackColor = Color.FromArgb(51, 153, 255)
            Label1.BackColor = Color.FromArgb(196, 225, 255)
        End If
    End Sub

    Private Sub ucNotify2Item_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, Label1.MouseLeave
        If _Selected = True Then
            BackColor = Color.FromArgb(51, 153, 255)
            Label1.BackColor = Color.FromArgb(196, 225, 255)
        Else
            BackColor = Color.FromArgb(255, 255, 255)
            Label1.BackColor = Color.FromArgb(255, 255, 255)
        End If
    End Sub

    Private Sub ucNotify2Item_Click(sender As Object, e As EventArgs) Handles MyBase.Click, Label1.Click
        RaiseEvent Click(Me, System.EventArgs.Empty)
    End Sub

End Class
