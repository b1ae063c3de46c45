' A form that hosts an Extensions.WebBrowser_Control and re-raises its four browser events through
' the Extensions.WebBrowser_Events interface. Code holding the form can therefore subscribe
' without reaching the control itself. WebBrowser1 is Nothing until something assigns it, and
' assigning it connects the Handles methods below. The form then keeps the control sized to itself
' and refuses to close except during a Windows shutdown.
Imports System.Windows.Forms

Friend Class frmPCRecruiter_Web
    Implements Extensions.WebBrowser_Events

    Public Event OnDocumentCompleted As Extensions.WebBrowser_Events.OnDocumentCompletedEventHandler Implements Extensions.WebBrowser_Events.OnDocumentCompleted
    Public Event OnDocumentTitleChanged As Extensions.WebBrowser_Events.OnDocumentTitleChangedEventHandler Implements Extensions.WebBrowser_Events.OnDocumentTitleChanged
    Public Event OnNavigated As Extensions.WebBrowser_Events.OnNavigatedEventHandler Implements Extensions.WebBrowser_Events.OnNavigated
    Public Event OnDragEnter As Extensions.WebBrowser_Events.OnDragEnterEventHandler Implements Extensions.WebBrowser_Events.OnDragEnter
    ''' <summary>
    ''' Because the field is WithEvents, the handlers follow whatever control is assigned. While it
    ''' is Nothing, no events arrive and the resize handler skips sizing.
    ''' </summary>
    Public WithEvents WebBrowser1 As Extensions.WebBrowser_Control = Nothing
    Private Sub frmPCRecruiter_Web_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Try

            WindowManipulation.SetForegroundWindow("", True)    ' keeps the bar forward...

        Catch ex As Exception
            Error_Logging.Log_Error("")
        End Try
    End Sub


    ''' <summary>
    ''' A user close, a code call to Close or an application exit are all cancelled here, so the
    ''' form stays open in every case except WindowsShutDown.
    ''' </summary>
    Private Sub frmPCRecruiter_Web_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try


            'Do nothing unless Windows is closing
            If e.CloseReason <> CloseReason.WindowsShutDown Then
                'Otherwise, do not allow the form to close
                e.Cancel = True
            End If

        Catch ex As Exception
            Error_Logging.Log_Error("")
        End Try
    End Sub

    Private Sub frmPCRecruiter_Web_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        Try
            If WebBrowser1 IsNot Nothing Then
                ' The size comes from the form's outer Width and Height, not ClientSize, so an 800
                ' by 600 form gives 799 by 601.
                WebBrowser1.SetSize(Me.Width - 1, Me.Height + 1)
            End If
        Catch ex As Exception
            Error_Logging.Log_Error("")
        End Try
    End Sub

#Region "IWebBrowserEvents"

    ''' <summary>
    ''' Each handler forwards with no arguments, so subscribers learn only that the event happened,
    ''' not which document, title or URL caused it.
    ''' </summary>
    Private Sub WebBrowser1_OnDocumentCompleted() Handles WebBrowser1.OnDocumentCompleted
        RaiseEvent OnDocumentCompleted()
    End Sub

    Private Sub WebBrowser1_OnDocumentTitleChanged() Handles WebBrowser1.OnDocumentTitleChanged
        RaiseEvent OnDocumentTitleChanged()
    End Sub

    Private Sub WebBrowser1_OnNavigated() Handles WebBrowser1.OnNavigated
        RaiseEvent OnNavigated()
    End Sub
    Private Sub WebBrowser1_OnDragEnter() Handles WebBrowser1.OnDragEnter
        RaiseEvent OnDragEnter()
    End Sub
#End Region

    ''' <summary>
    ''' Construction does nothing beyond InitializeComponent, so WebBrowser1 is still Nothing when
    ''' New returns.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try



        Catch ex As Exception
            Error_Logging.Log_Error("")
        End Try

    End Sub
End Class
