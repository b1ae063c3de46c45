''' <summary>
''' Hosts a WebBrowser_Control in a form and hands it to a TALVINOR_Dropdown_Handler that drives
''' what the browser shows; Result passes the handler's result through, or an empty string if
''' reading it throws. Every constructor builds the form, then creates the browser and the handler
''' in that order, and two of them queue an initial dropdown right away, while QueueDropdown adds
''' more later. The browser's four events are re-raised as this form's own WebBrowser_Events.
''' </summary>
Friend Class frmEmbeddedDropdown
    Implements WebBrowser_Events

    Private drop_handler As TALVINOR_Dropdown_Handler

    Public ReadOnly Property Result As String
        Get
            Try
                Return Me.drop_handler.Result
            Catch ex As Exception
                Log_Error("")
                Return ""
            End Try
        End Get
    End Property
    ''' <summary>
    ''' WebBrowser1 is cleared before InitializeComponent and assigned only inside the Try, so if
    ''' creating the browser fails it stays Nothing, which the Paint handler checks for.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        WebBrowser1 = Nothing
        InitializeComponent()

        Try
            WebBrowser1 = New WebBrowser_Control(Me, True)

            ' Passes True for the third argument, the same value the LeaveOpen overloads use by
            ' default.
            drop_handler = New TALVINOR_Dropdown_Handler(Me, WebBrowser1, True, "", Nothing)

        Catch ex As Exception
            Log_Error("")
        End Try

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Same as the parameterless constructor, except the caller chooses the value handed to the
    ''' handler as LeaveOpen.
    ''' </summary>
    Public Sub New(ByVal LeaveOpen As Boolean)

        ' This call is required by the designer.
        WebBrowser1 = Nothing
        InitializeComponent()

        Try
            WebBrowser1 = New WebBrowser_Control(Me, True)

            drop_handler = New TALVINOR_Dropdown_Handler(Me, WebBrowser1, LeaveOpen, "", Nothing)

        Catch ex As Exception
            Log_Error("")
        End Try

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal dropdown_type As TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE, ByVal dropdown_action As TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION, Optional ByVal Record_Type As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE, Optional ByVal Record_Id As String = "", Optional ByVal Cross_Reference As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE, Optional ByVal extra_args() As String = Nothing, Optional ByVal LeaveOpen As Boolean = True)

        ' This call is required by the designer.
        WebBrowser1 = Nothing
        InitializeComponent()

        Try
            WebBrowser1 = New WebBrowser_Control(Me, True)

            drop_handler = New TALVINOR_Dropdown_Handler(Me, WebBrowser1, LeaveOpen, "", Nothing)

            ' The handler must exist before this call; if either step fails, the error is logged
            ' and the form is still constructed, just without a queued dropdown.
            Me.drop_handler.QueueDropdown(dropdown_type, dropdown_action, Record_Type, Record_Id, Cross_Reference, extra_args, Nothing)


        Catch ex As Exception
            Log_Error("")
        End Try

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal parameter As String, Optional ByVal LeaveOpen As Boolean = True)

        ' This call is required by the designer.
        WebBrowser1 = Nothing
        InitializeComponent()

        Try
            WebBrowser1 = New WebBrowser_Control(Me, True)

            drop_handler = New TALVINOR_Dropdown_Handler(Me, WebBrowser1, LeaveOpen, "", Nothing)

            ' The string is passed to the handler unchanged, with no parsing done here.
            Me.drop_handler.QueueDropdown(parameter, Nothing)

        Catch ex As Exception
            Log_Error("")
        End Try

    End Sub

    Private Sub frmPCRecruiter_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Try
            If WebBrowser1 IsNot Nothing Then
                ' Refreshes the hosted browser every time the form paints, so it redraws along
                ' with the form.
                WebBrowser1.Refresh()

            End If

        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub
    Public Sub QueueDropdown(ByVal dropdown_type As TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE, ByVal dropdown_action As TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION, Optional ByVal Record_Type As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE, Optional ByVal Record_Id As String = "", Optional ByVal Cross_Reference As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE, Optional ByVal extra_args() As String = Nothing)
        Try
            ' If handler creation failed in the constructor, drop_handler is Nothing, so this call
            ' throws and is only logged.
            Me.drop_handler.QueueDropdown(dropdown_type, dropdown_action, Record_Type, Record_Id, Cross_Reference, extra_args, Nothing)

        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' These events are declared to satisfy WebBrowser_Events; the handlers below forward each
    ''' browser event unchanged, so callers can subscribe to the form instead of the browser.
    ''' </summary>
    Public Event OnDocumentCompleted() Implements WebBrowser_Events.OnDocumentCompleted
    Public Event OnDocumentTitleChanged() Implements WebBrowser_Events.OnDocumentTitleChanged
    Public Event OnNavigated() Implements WebBrowser_Events.OnNavigated
    Public Event OnDragEnter() Implements WebBrowser_Events.OnDragEnter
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
End Class
