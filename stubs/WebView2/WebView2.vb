' Plain stand-in for Microsoft's WebView2 control (a renderer; its Edge runtime does not exist
' here): the members 008 and 011 call. A navigation loads the page over HTTP and completes, so the
' server sees what was asked for; nothing is rendered and no script runs (a script's result is
' JSON null, as for a script that returns nothing).
Imports System.Drawing
Imports System.Net
Imports System.Windows.Forms

Namespace Microsoft.Web.WebView2.Core
    Public Class CoreWebView2Environment
        Public Shared Function CreateAsync(Optional browserExecutableFolder As String = Nothing, Optional userDataFolder As String = Nothing, Optional options As Object = Nothing) As Task(Of CoreWebView2Environment)
            Return Task.FromResult(New CoreWebView2Environment)
        End Function
    End Class

    Public Class CoreWebView2CreationProperties
    End Class

    Public Class CoreWebView2Settings
        Public Property AreDevToolsEnabled As Boolean
        Public Property AreHostObjectsAllowed As Boolean
        Public Property AreDefaultScriptDialogsEnabled As Boolean
        Public Property AreDefaultContextMenusEnabled As Boolean
        Public Property IsScriptEnabled As Boolean
        Public Property IsWebMessageEnabled As Boolean
        Public Property IsZoomControlEnabled As Boolean
        Public Property IsStatusBarEnabled As Boolean
    End Class

    Public Class CoreWebView2NavigationCompletedEventArgs
        Inherits EventArgs
        Public Property IsSuccess As Boolean
        Public Property HttpStatusCode As Integer
    End Class

    Public Class CoreWebView2
        Private ReadOnly owner As Control
        Private loading As Integer
        Public ReadOnly Property Settings As New CoreWebView2Settings
        Public Property Source As String = "about:blank"
        Public Event NavigationCompleted As EventHandler(Of CoreWebView2NavigationCompletedEventArgs)

        Friend Sub New(owner As Control)
            Me.owner = owner
        End Sub

        ''' <summary>Loads the page in the background; NavigationCompleted follows on the control's thread.</summary>
        Public Sub Navigate(uri As String)
            Source = uri
            Dim navigation As Integer = Threading.Interlocked.Increment(loading)
            Task.Run(Sub()
                         Dim done As New CoreWebView2NavigationCompletedEventArgs With {.IsSuccess = True, .HttpStatusCode = 200}
                         If uri.StartsWith("http", StringComparison.OrdinalIgnoreCase) Then
                             Try
                                 Using web As New WebClient
                                     web.DownloadData(uri)
                                 End Using
                             Catch ex As WebException
                                 done.IsSuccess = False
                                 Dim reply As HttpWebResponse = TryCast(ex.Response, HttpWebResponse)
                                 done.HttpStatusCode = If(reply Is Nothing, 0, CInt(reply.StatusCode))
                             End Try
                         End If
                         If navigation = loading AndAlso owner.IsHandleCreated Then owner.BeginInvoke(Sub() RaiseEvent NavigationCompleted(owner, done))
                     End Sub)
        End Sub

        ''' <summary>A load still running completes no more.</summary>
        Public Sub [Stop]()
            Threading.Interlocked.Increment(loading)
        End Sub

        Public Function ExecuteScriptAsync(javaScript As String) As Task(Of String)
            Return Task.FromResult("null")
        End Function

        Public Sub AddHostObjectToScript(name As String, rawObject As Object)
        End Sub

        Public Function AddScriptToExecuteOnDocumentCreatedAsync(javaScript As String) As Task(Of String)
            Return Task.FromResult(Guid.NewGuid().ToString())
        End Function
    End Class
End Namespace

Namespace Microsoft.Web.WebView2.WinForms
    Public Class WebView2
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize
        Private core As Core.CoreWebView2
        Public Property CreationProperties As Core.CoreWebView2CreationProperties
        Public Property DefaultBackgroundColor As Color = Color.White
        Public Property ZoomFactor As Double = 1
        Public Event NavigationCompleted As EventHandler(Of Core.CoreWebView2NavigationCompletedEventArgs)

        ' A form's designer brackets the control's settings with these; nothing waits on them.
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property CoreWebView2 As Core.CoreWebView2
            Get
                Return core
            End Get
        End Property

        Public Function EnsureCoreWebView2Async(Optional environment As Core.CoreWebView2Environment = Nothing) As Task
            If core Is Nothing Then
                core = New Core.CoreWebView2(Me)
                AddHandler core.NavigationCompleted, Sub(sender, e) RaiseEvent NavigationCompleted(Me, e)
            End If
            Return Task.CompletedTask
        End Function

        ''' <summary>Setting it navigates there.</summary>
        Public Property Source As Uri
            Get
                Return If(core Is Nothing, Nothing, New Uri(core.Source))
            End Get
            Set(value As Uri)
                EnsureCoreWebView2Async()
                core.Navigate(value.AbsoluteUri)
            End Set
        End Property

        Public Function ExecuteScriptAsync(script As String) As Task(Of String)
            Return core.ExecuteScriptAsync(script)
        End Function

        Public Sub [Stop]()
            If core IsNot Nothing Then core.Stop()
        End Sub
    End Class
End Namespace
