''' <summary>
''' Keeps a caption string and copies each newly set title into Label1's displayed text.
''' </summary>
Public Class ucNotifyItemCaption
    Private _Title As String = ""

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
End Class
