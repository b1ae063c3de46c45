' Hosts a browser form inside an Add-in Express Outlook pane, reparenting it into this window and
' keeping it sized to the pane's grandparent window. When a file named "notify" is created in the
' application folder, its text goes to the browser as a packet and a notification is queued. The
' browser's resulting title change then processes and clears that notification. On first show,
' this instance becomes the global pane and a timer creates the browser control. Flags make the
' pane toggle its visibility once after a hide or a selection change.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security
Imports AddinExpress.MSO
Imports AddinExpress.OL

Friend Class frmPCRecruiter

    ''' <summary>
    ''' Reset to 0 on every Resize and incremented per Resize_Timer tick; the timer stops once it
    ''' passes 10, so each resize gets about eleven extra Resize_Form passes.
    ''' </summary>
    Private Resize_Counter As Integer = 0
    Public WithEvents TALVINORForm As frmPCRecruiter_Web
    Public dragDropForm As DragDropForm
    Public force_show_on_next_change As Boolean
    Public force_show_on_next_hide As Boolean
    Public explorer_selection_change_ignore_pane As Boolean

    Public ReadOnly Property WebBrowser1 As Extensions.WebBrowser_Control
        Get
            ' Returns Nothing while the child form is missing; the control inside it is only
            ' assigned later by CreateBrowser_Tick.
            Return If(TALVINORForm Is Nothing, Nothing, TALVINORForm.WebBrowser1)
        End Get
    End Property

    Public talvinor_pane_was_active As Boolean

    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True,
      EntryPoint:="GetWindowTextA")>
    Private Shared Function GetWindowText(ByVal hwnd As IntPtr, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef lpString As String, ByVal cch As Integer) As Integer
    End Function

    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True,
      EntryPoint:="GetClientRect")>
    Public Shared Function GetClientRect(ByVal hwnd As IntPtr, ByRef lpRect As RECT) As IntPtr
    End Function

    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True,
      EntryPoint:="GetWindowRect")>
    Public Shared Function GetWindowRect(ByVal hwnd As IntPtr, ByRef lpRect As RECT) As IntPtr
    End Function

    Private Shared Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
        Return User32.SetParent(hWndChild, hWndNewParent)
    End Function

    Public Sub New()
        MyBase.New()

        ' If creating the child form below throws, this stays Nothing, which the Paint and
        ' Resize_Form checks rely on.
        TALVINORForm = Nothing

        force_show_on_next_change = True
        force_show_on_next_hide = False
        explorer_selection_change_ignore_pane = False
        talvinor_pane_was_active = False

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Try

            TALVINORForm = New frmPCRecruiter_Web
            ' Making the web form a child window of this pane means it is drawn and clipped inside
            ' the pane and moves with it.
            SetParent(TALVINORForm.Handle, Me.Handle)
            TALVINORForm.Show()
            TALVINORForm.Left = -4
            TALVINORForm.Top = 0


            watcher = New FileSystemWatcher(Globals.apppath, "notify")
            ' Marshals watcher events onto this form's UI thread, so watcher_Created can call into
            ' the browser directly.
            watcher.SynchronizingObject = Me

            watcher.EnableRaisingEvents = True
        Catch
            Error_Logging.Log_Error("")

        End Try

    End Sub
    Private WithEvents watcher As FileSystemWatcher
    ''' <summary>
    ''' Handles Created only, so rewriting an existing "notify" file raises
    ''' nothing; the filter has no wildcard and matches only that exact file name.
    ''' </summary>
    Private Sub watcher_Created(ByVal sender As Object, ByVal e As FileSystemEventArgs) Handles watcher.Created
        Try
            ' Reuses the current processing instruction as the notification name, falling back to
            ' a default when empty, then appends the "~" marker that the title-change handler
            ' checks for.
            Dim vc As String = TALVINORForm.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.ProcessingInstruction, "", "")
            If vc = "" Then vc = "PCRecruiter HTML Interface"
            vc = vc & "~"
            ' The packet is stored before the notification is queued, so it is already in place
            ' when the title change triggers processing.
            TALVINORForm.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.Parameter1, "packet", System.IO.File.ReadAllText(e.FullPath))
            TALVINORForm.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.NotificationQueue, vc, "")
        Catch
            Error_Logging.Log_Error("")

        End Try
    End Sub

    Private Sub frmPCRecruiter_ADXAfterFormHide(sender As Object, e As ADXOlForm.ADXAfterFormHideEventArgs) Handles Me.ADXAfterFormHide
        Try
            ' Both hide and selection-change paths force a redraw by toggling Visible off and on,
            ' and each flag makes that toggle happen once.
            talvinor_pane_was_active = True
            If force_show_on_next_hide Then
                force_show_on_next_hide = False
                Me.Visible = False
                Me.Visible = True
                Me.Activate()
            End If
        Catch
            Error_Logging.Log_Error("")

        End Try
    End Sub

    Private Sub ADXOlForm1_ADXBeforeFormShow() Handles MyBase.ADXBeforeFormShow
        Try
            ' Only the first show registers the pane; the timer defers browser creation until
            ' after the pane is shown.
            If Globals.TALVINORPane Is Nothing Then
                Globals.TALVINORPane = Me
                CreateBrowser.Start()
            End If
        Catch
            Error_Logging.Log_Error("")

        End Try
    End Sub
    Private Sub ADXOlForm1_ADXSelectionChange() Handles MyBase.ADXSelectionChange
        Try
            ' Starts True in the constructor, so the first selection change always redraws the
            ' pane.
            If force_show_on_next_change Then
                force_show_on_next_change = False
                Globals.TALVINORPane.Visible = False
                Globals.TALVINORPane.Visible = True
                Me.Activate()
            End If
        Catch
            Error_Logging.Log_Error("")

        End Try
    End Sub

    Private Sub WebBrowser1_DocumentTitleChanged() Handles TALVINORForm.OnDocumentTitleChanged
        ' Re-entry guard: processing or clearing a notification can change the title again and
        ' raise this event while it is still running.
        Static Running As Boolean = False
        If Running Then Exit Sub
        Running = True
        Try
            ' Only processing instructions ending in "~" are notifications; watcher_Created
            ' appends that marker, so other title changes return here without processing.
            If Extensions.Right(TALVINORForm.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.ProcessingInstruction, "", ""), 1) <> "~" Then
                Exit Sub
            End If
            Try
                Navigate_TALVINOR.Process_TALVINOR_Notification(TALVINORForm.WebBrowser1)

            Catch
                Error_Logging.Log_Error("")

            Finally
                ' Clearing runs even when processing throws, so a failed notification is not
                ' picked up again.
                Navigate_TALVINOR.Clear_TALVINOR_Notification(TALVINORForm.WebBrowser1, "")
            End Try


        Catch
            Error_Logging.Log_Error("")

        Finally
            ' Also runs on the early Exit Sub path above, because Finally executes when leaving
            ' the Try block.
            Running = False
        End Try

    End Sub

    Private Sub frmPCRecruiter_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            If Not TALVINORForm Is Nothing Then
                TALVINORForm.Refresh()
            End If
        Catch
            Error_Logging.Log_Error("")

        End Try
    End Sub

    Private Sub frmPCRecruiter_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Resize_Form()
        Resize_Counter = 0
        Resize_Timer.Enabled = True
    End Sub

    Private Sub CreateBrowser_Tick(sender As Object, e As EventArgs) Handles CreateBrowser.Tick
        ' Stopped first so the browser is created only once.
        CreateBrowser.Stop()


        TALVINORForm.WebBrowser1 = New Extensions.WebBrowser_Control(TALVINORForm, True)

        Navigate_TALVINOR.Navigate_URL(Navigate_TALVINOR.enumPCRmenu.MyTALVINOR_Toolbar, False)
    End Sub

    Private Sub TALVINORForm_OnDragEnter() Handles TALVINORForm.OnDragEnter
        If dragDropForm Is Nothing OrElse Not dragDropForm.Visible Then
            If dragDropForm Is Nothing Then
                dragDropForm = New DragDropForm
            End If
            ' The net-zero height change raises Resize, which reruns Resize_Form before the
            ' overlay copies this form's location and size.
            Me.Height += 1
            Me.Height -= 1
            dragDropForm.Visible = True
            dragDropForm.Location = Me.Location
            dragDropForm.Size = Me.Size
        End If


    End Sub
    Private Sub Resize_Timer_Tick(sender As Object, e As EventArgs) Handles Resize_Timer.Tick
        Resize_Form()
        Resize_Counter += 1
        If Resize_Counter > 10 Then Resize_Timer.Enabled = False
    End Sub

    Private Sub Resize_Form()
        Try


            Dim grand_parent_hwnd As IntPtr, parent_window_hwnd As IntPtr
            parent_window_hwnd = WindowManipulation.GetParent(Me.Handle)
            ' If the parent handle is zero, grand_parent_hwnd keeps its default of zero and
            ' nothing is resized.
            If Not parent_window_hwnd.Equals(IntPtr.Zero) Then grand_parent_hwnd = WindowManipulation.GetParent(parent_window_hwnd)

            If Not grand_parent_hwnd.Equals(IntPtr.Zero) Then
                Dim LPRECT As RECT
                LPRECT = New RECT
                GetWindowRect(grand_parent_hwnd, LPRECT)
                ' For example, Left 100 and Right 900 give a width of 800. A span over 32767 makes
                ' the Short conversion throw, and the Catch logs it.
                Dim width As Short = CType((LPRECT.Right - LPRECT.Left), Short)
                Dim height As Short = CType((LPRECT.Bottom - LPRECT.Top), Short)
                If Not TALVINORForm Is Nothing Then
                    Dim NewSize As Size
                    NewSize = New Size()
                    NewSize.Width = width
                    NewSize.Height = height
                    Me.Size = NewSize

                    TALVINORForm.Size = NewSize
                    ' Flag &H2 is SWP_NOMOVE, so the parent window keeps its position and takes
                    ' only the new size.
                    WindowManipulation.SetWindowPos(parent_window_hwnd, IntPtr.Zero, 0, 0, NewSize.Width, NewSize.Height, &H2)
                End If
            End If
        Catch
            Error_Logging.Log_Error("")

        End Try
    End Sub

End Class
