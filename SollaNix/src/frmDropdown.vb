' Hosts dropdown pages in a browser control and hands the dropdown work to a
' TALVINOR_Dropdown_Handler built over that control. Each constructor creates the browser control
' and then the handler. It then either brings the form to the front or queues a first dropdown.
' Result and DoNotShow read their values back from the handler, and QueueDropdown passes later
' requests to it along with an optional closing callback. After each navigation, the page's close
' functions are redefined so that a close is reported through notifyExternal. The properties,
' constructors, QueueDropdown and the close hook catch and log their own exceptions.
Partial Friend Class frmDropdown
    Implements Extensions.WebBrowser_Events

    Private drop_handler As TALVINOR_Dropdown_Handler

    Public ReadOnly Property Result As String
        Get
            Try
                ' If a constructor failed before drop_handler was assigned, this read throws and
                ' the catch returns an empty string, so an empty Result can mean either no
                ' selection or a missing handler.
                Return drop_handler.Result
            Catch
                Log_Error("")
                Return ""
            End Try
        End Get
    End Property

    Public ReadOnly Property DoNotShow As Boolean
        Get
            Try
                ' Falls back to False on the same failure, so a missing handler reads as "show".
                Return drop_handler.DoNotShow
            Catch
                Log_Error("")
                Return False
            End Try
        End Get
    End Property

    Public Sub New(Optional LeaveOpen As Boolean = True, Optional UID As String = "", Optional Inspector As Microsoft.Office.Interop.Outlook.Inspector = Nothing)

        Me.InitializeComponent()

        Try
            ' The browser control must exist before the handler, because the handler receives
            ' WebBrowser1 as an argument.
            Me.WebBrowser1 = New Extensions.WebBrowser_Control(Me, True)
            drop_handler = New TALVINOR_Dropdown_Handler(Me, WebBrowser1, LeaveOpen, UID, Inspector)
            ' Only this parameterless-dropdown constructor raises the window; the other two queue
            ' a dropdown instead.
            SetForegroundWindow(Me.Handle, False)
        Catch
            Log_Error("")
        End Try
    End Sub
    Public Sub New(dropdown_type As TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE, dropdown_action As TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION, Optional Record_Type As Structures.TALVINOR_Record_Type = Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, Optional Record_Id As String = "", Optional Cross_Reference As Structures.TALVINOR_Record_Type = Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE,
                   Optional extra_args() As String = Nothing, Optional LeaveOpen As Boolean = True, Optional UID As String = "", Optional Inspector As Microsoft.Office.Interop.Outlook.Inspector = Nothing)


        Me.InitializeComponent()
        Try
            Me.WebBrowser1 = New Extensions.WebBrowser_Control(Me, True)
            drop_handler = New TALVINOR_Dropdown_Handler(Me, WebBrowser1, LeaveOpen, UID, Inspector)

            ' The constructors pass Nothing as the closing callback; only the public QueueDropdown
            ' lets a caller supply one.
            drop_handler.QueueDropdown(dropdown_type, dropdown_action,
                            Record_Type,
                            Record_Id,
                            Cross_Reference,
                            extra_args, Nothing)
        Catch
            Log_Error("")
        End Try
    End Sub

    Public Sub New(parameter As String, Optional LeaveOpen As Boolean = True, Optional UID As String = "", Optional Inspector As Microsoft.Office.Interop.Outlook.Inspector = Nothing)

        Me.InitializeComponent()
        Try
            Me.WebBrowser1 = New Extensions.WebBrowser_Control(Me, True)
            drop_handler = New TALVINOR_Dropdown_Handler(Me, WebBrowser1, LeaveOpen, UID, Inspector)
            ' Queues the dropdown from a single string parameter rather than from the typed
            ' type/action/record arguments.
            drop_handler.QueueDropdown(parameter, Nothing)

        Catch
            Log_Error("")
        End Try
    End Sub

    Public Sub QueueDropdown(dropdown_type As TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE, dropdown_action As TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION,
                    Optional Record_Type As Structures.TALVINOR_Record_Type = Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, Optional Record_Id As String = "", Optional Cross_Reference As Structures.TALVINOR_Record_Type = Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE,
                    Optional extra_args() As String = Nothing, Optional OnClosing As Action = Nothing)

        Try
            drop_handler.QueueDropdown(dropdown_type, dropdown_action,
                           Record_Type,
                           Record_Id,
                           Cross_Reference,
                           extra_args, OnClosing)
        Catch
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Triggered by this form's own OnNavigated event, which WebBrowser1_OnNavigated raises. So the
    ''' script is re-injected after every navigation, because a new page would otherwise restore the
    ''' default close functions.
    ''' </summary>
    Private Sub WebBrowser1_Fix_Close() Handles Me.OnNavigated
        Try
            ' Replaces window.close and window.closeIFrame in the page and its iframes. A
            ' script-initiated close then sends 'CLOSE' to the host instead of acting directly,
            ' while closeIFrame still goes on to call closeIFrame2.
            WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.BROWSE_EXECUTE_JAVASCRIPT_IFRAMES, "window.close=function() {notifyExternal('CLOSE');}; window.closeIFrame=function() {notifyExternal('CLOSE'); closeIFrame2();};", "")
        Catch
            Log_Error("")
        End Try
    End Sub

    Private Sub WebBrowser1_OnDocumentCompleted() Handles WebBrowser1.OnDocumentCompleted
        RaiseEvent OnDocumentCompleted()
    End Sub

    Private Sub WebBrowser1_OnDocumentTitleChanged() Handles WebBrowser1.OnDocumentTitleChanged
        RaiseEvent OnDocumentTitleChanged()
    End Sub

    Private Sub WebBrowser1_OnNavigated() Handles WebBrowser1.OnNavigated
        RaiseEvent OnNavigated()
    End Sub

    ''' <summary>
    ''' These events, except OnDragEnter, are re-raised from WebBrowser1's handlers above, so
    ''' listeners of the form see the browser's events through the WebBrowser_Events interface.
    ''' </summary>
    Public Event OnDocumentCompleted As Extensions.WebBrowser_Events.OnDocumentCompletedEventHandler Implements Extensions.WebBrowser_Events.OnDocumentCompleted
    Public Event OnDocumentTitleChanged As Extensions.WebBrowser_Events.OnDocumentTitleChangedEventHandler Implements Extensions.WebBrowser_Events.OnDocumentTitleChanged
    Public Event OnNavigated As Extensions.WebBrowser_Events.OnNavigatedEventHandler Implements Extensions.WebBrowser_Events.OnNavigated
    Public Event OnDragEnter As Extensions.WebBrowser_Events.OnDragEnterEventHandler Implements Extensions.WebBrowser_Events.OnDragEnter
End Class
