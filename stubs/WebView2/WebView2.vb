' Stand-in for the Microsoft.Web.WebView2 package (WinForms WebView2 control), used only off Windows.
' It shows a blank page, loads each address with WebRequest and runs no scripts. As WebView2 does,
' it starts its browser (and data folder) on EnsureCoreWebView2Async, or with the default
' environment on the first Source, and then refuses another environment.
Imports System.Net
Imports System.Threading
Imports Microsoft.Web.WebView2.Core

Namespace Microsoft.Web.WebView2.WinForms
    Public Class CoreWebView2CreationProperties
    End Class

    Public Class WebView2
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Event NavigationCompleted As EventHandler(Of CoreWebView2NavigationCompletedEventArgs)
        Public Event SourceChanged As EventHandler(Of CoreWebView2SourceChangedEventArgs)
        Public Property CreationProperties As CoreWebView2CreationProperties
        Public Property ZoomFactor As Double = 1.0R
        Private _Source As Uri
        Private _Load As Integer    ' number of the latest load; older loads raise nothing
        Private _Context As SynchronizationContext
        Private _Environment As CoreWebView2Environment

        Public Sub New()
            Me.BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Property Source As Uri
            Get
                Return _Source
            End Get
            Set(value As Uri)
                ' Only the part after '#' changed: a same-document navigation, nothing is loaded.
                Dim sameDoc As Boolean = _Source IsNot Nothing AndAlso value.Fragment <> "" AndAlso
                    _Source.GetLeftPart(UriPartial.Query) = value.GetLeftPart(UriPartial.Query)
                _Source = value
                Me._Context = SynchronizationContext.Current
                If _Environment Is Nothing Then EnsureCoreWebView2Async()
                If sameDoc Then
                    Me._Context.Post(Sub(s) RaiseEvent SourceChanged(Me, New CoreWebView2SourceChangedEventArgs), Nothing)
                Else
                    Navigate(True)
                End If
            End Set
        End Property

        Public Sub Reload()
            Me._Context = SynchronizationContext.Current
            Navigate(False)
        End Sub

        ' Loads Source off the UI thread, following redirects, and posts the events back. As in a
        ' browser, the load starts once the window's message loop runs (a dialog that closes
        ' itself on an early event would not close under Mono before its loop has started).
        Private Sub Navigate(raiseFirst As Boolean)
            Me._Load += 1
            Dim id As Integer = Me._Load
            Dim address As Uri = _Source
            If raiseFirst Then PostSourceChanged(id, address)
            Dim start As EventHandler = Nothing
            start = Sub(sender, e)
                        ' Mono ignores a form's Close while another modal form is active, so a dialog
                        ' opened from a dialog loads once the window manager has activated it.
                        Dim active As Form = Form.ActiveForm
                        If active IsNot Nothing AndAlso active.Modal AndAlso active IsNot Me.FindForm() Then Return
                        RemoveHandler Application.Idle, start
                        Load(id, address)
                    End Sub
            AddHandler Application.Idle, start
        End Sub

        Private Sub Load(id As Integer, address As Uri)
            Task.Run(
                Sub()
                    Dim ok As Boolean = False
                    Try
                        Do
                            Console.Error.WriteLine(address.ToString)
                            Dim req As HttpWebRequest = WebRequest.Create(address.GetLeftPart(UriPartial.Query))
                            req.Proxy = Nothing
                            req.AllowAutoRedirect = False
                            Dim res As HttpWebResponse
                            Try
                                res = req.GetResponse()
                            Catch ex As WebException When ex.Response IsNot Nothing
                                res = ex.Response
                            End Try
                            Dim code As Integer = res.StatusCode
                            Dim location As String = res.Headers("Location")
                            res.Close()
                            If code < 300 OrElse code >= 400 OrElse location Is Nothing Then
                                ok = code >= 200 AndAlso code < 300
                                Exit Do
                            End If
                            address = New Uri(address, location)
                            PostSourceChanged(id, address)
                        Loop
                    Catch ex As Exception
                    End Try
                    Me._Context.Post(Sub(s)
                                         If id = Me._Load Then RaiseEvent NavigationCompleted(Me, New CoreWebView2NavigationCompletedEventArgs(ok))
                                     End Sub, Nothing)
                End Sub)
        End Sub

        Private Sub PostSourceChanged(id As Integer, address As Uri)
            Me._Context.Post(Sub(s)
                                 If id <> Me._Load Then Return
                                 _Source = address
                                 RaiseEvent SourceChanged(Me, New CoreWebView2SourceChangedEventArgs)
                             End Sub, Nothing)
        End Sub

        Public Function ExecuteScriptAsync(script As String) As Task(Of String)
            Console.Error.WriteLine(script)
            Return Task.FromResult("null")
        End Function

        Public Function EnsureCoreWebView2Async(Optional environment As CoreWebView2Environment = Nothing) As Task
            If _Environment Is Nothing Then
                ' The default data folder is the program's file name with ".WebView2", beside it.
                _Environment = If(environment, New CoreWebView2Environment(Application.ExecutablePath & ".WebView2"))
                IO.Directory.CreateDirectory(_Environment.UserDataFolder)
            ElseIf environment IsNot Nothing AndAlso environment IsNot _Environment Then
                Throw New ArgumentException("WebView2 was already initialized with a different CoreWebView2Environment.")
            End If
            Return Task.CompletedTask
        End Function
    End Class
End Namespace

Namespace Microsoft.Web.WebView2.Core
    Public Class CoreWebView2Environment
        Public ReadOnly Property UserDataFolder As String

        Friend Sub New(userDataFolder As String)
            Me.UserDataFolder = userDataFolder
        End Sub

        Public Shared Function CreateAsync(Optional browserExecutableFolder As String = Nothing, Optional userDataFolder As String = Nothing, Optional options As CoreWebView2EnvironmentOptions = Nothing) As Task(Of CoreWebView2Environment)
            ' Starting the browser takes a while: the task ends later, on another thread.
            Return Task.Run(Function() New CoreWebView2Environment(userDataFolder))
        End Function
    End Class

    Public Class CoreWebView2EnvironmentOptions
    End Class

    Public Class CoreWebView2NavigationCompletedEventArgs
        Inherits EventArgs
        Public ReadOnly Property IsSuccess As Boolean

        Public Sub New(isSuccess As Boolean)
            Me.IsSuccess = isSuccess
        End Sub
    End Class

    Public Class CoreWebView2SourceChangedEventArgs
        Inherits EventArgs
    End Class
End Namespace
