Imports System.Threading
Imports SerialObject
Imports System.Text

''' <summary>
''' Hidden host form that loads one control chosen by name, reparents it into a window whose handle
''' arrives on the command line, and relays messages between that window and the control.
''' </summary>
Class Receiver1
    ''' <summary>
    ''' Backing field for ControlId, which Load_Control sets to the loaded control's name and the
    ''' DIALOUT handler checks.
    ''' </summary>
    Private m_controlid As String

    Public Property ControlId As String
        Get
            Return m_controlid
        End Get
        Set(ByVal value As String)
            m_controlid = value
        End Set
    End Property

    ''' <summary>
    ''' Handle of the outside window, parsed from the second "|" field of the command line; loaded
    ''' controls are reparented into it.
    ''' </summary>
    Public targethwnd As IntPtr
    ''' <summary>
    ''' Typed as Object so calls such as Dispatch_Message, opener and Destroy are late-bound; it
    ''' stays Nothing until Load_Control creates a control, and every handler checks for that first.
    ''' </summary>
    Private currentcontrol As Object

    ''' <summary>
    ''' Field initializers run before the constructor body, so this object exists before
    ''' InitializeComponent and Load use it.
    ''' </summary>
    Private ipc As New ipc_messaging(Me, True)


    Private terminate As Boolean
    Public Const WM_COPYDATA As Integer = &H4A
    Public Const WM_SIZE As Integer = &H5


    Private Const SWP_NOSIZE As Integer = &H1
    Private Const SWP_NOMOVE As Integer = &H2
    Private Const SWP_NOACTIVATE As Integer = &H10
    Private Const GWL_STYLE As Integer = -16 'The window's style.
    Private Const GWL_EXSTYLE As Integer = -20 'The extended window's style.
    Private Const WS_POPUP As Integer = &H80000000
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_MAXIMIZEBOX As Integer = &H10000
    Private Const WS_CLIPSIBLINGS As Integer = &H4000000
    Private Const WS_CLIPCHILDREN As Integer = &H2000000

    Private Const WS_EX_CONTROLPARENT As Integer = &H10000

    Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    Declare Function SetWindowPos Lib "user32" (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    Sub New()
        InitializeComponent()
    End Sub


    <System.STAThread()> _
    Public Shared Sub Main()
        ' Runs the project's default instance of this form, so Load and WndProc below belong to
        ' that instance.
        System.Windows.Forms.Application.Run(Receiver1)
    End Sub

    Private Sub Receiver1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close from the user only hides the form and cancels, so the process keeps serving
        ' messages; closes for any other reason go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Private Sub Receiver1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The form stays hidden; it exists to own a window handle for messaging and a parent for
        ' the control.
        Visible = False

        Try

            ipc.SetWindowsMessageFilter()
            ' Lets the handlers touch controls from other threads without the runtime throwing.
            CheckForIllegalCrossThreadCalls = False
            ' The command line is "MODE|handle|..." split on "|"; g(0) picks the mode and g(1) is
            ' the caller's window handle, converted through CLng. A missing field throws and lands
            ' in the Catch.
            Dim g() As String = Split(Command(), "|")
            targethwnd = CLng(g(1))

            ' SHELLEXECUTE and SAVEEXECUTE only download a file and then end the process, so no
            ' source handle is set and no confirmation is sent.
            If g(0) = "SHELLEXECUTE" Or g(0) = "SAVEEXECUTE" Then
                ipc.targethandle = targethwnd
                ipc.monitorshellonly = True
                Shell_Execute_External(g)

            Else
                ipc.targethandle = targethwnd
                ipc.sourcehandle = Handle

                ipc.monitortarget = True

                ipc.Debug_Log("Receiver1_Load(): SHELL REQUEST: FROM Handle " & targethwnd.ToInt64)

                ' Sends this form's own handle back to the caller, which can then target it with
                ' later WM_COPYDATA requests such as LOADCONTROL.
                ipc.SendData("CONFIRMATION", Handle.ToInt32, Nothing, Nothing, Nothing, Nothing, 0, "", Nothing, True, False)

            End If

        Catch
            Error_Log("Error: Receiver1_Load(): " & Err.GetException.StackTrace)
        End Try


    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Try

            Select Case m.Msg
                Case WM_SIZE
                    Try
                        ' Small WParam values are ignored; a larger one is taken as the new width
                        ' and LParam as the height of the hosted control. With no control loaded
                        ' the late-bound call throws and the empty Catch swallows it.
                        If CInt(m.WParam) > 10 Then
                            currentcontrol.Width = CInt(m.WParam)
                            currentcontrol.Height = CInt(m.LParam)
                        End If
                    Catch

                    End Try

                    ' The message still goes to the base handler after the control is resized.
                    MyBase.WndProc(m)


                Case WM_COPYDATA
                    ' Hands the copied data to the ipc object, which decodes it and calls back
                    ' into ipc_message_handler.
                    ipc.ReceiveData(m)
                    ' A nonzero result tells the sender of WM_COPYDATA that the data was
                    ' processed.
                    m.Result = New IntPtr(1)

                Case Else

                    MyBase.WndProc(m)

            End Select
        Catch
            Error_Log("Error: WndProc(): " & Err.Description)
        End Try
    End Sub

    Function ipc_message_handler(ByVal tempobj As SerialObject) As Object
        Try
            Dim action As String
            ipc_message_handler = Nothing
            ' Upper-casing makes action names case-insensitive.
            action = UCase(tempobj.h_action)

            Select Case action
                ' Accepted but does nothing, so the caller gets Nothing.
                Case "RETURNHANDLE"

                Case "LOADCONTROL"
                    ' The width and height arrive as strings and go through Val; text that is not
                    ' a number gives 0.
                    Load_Control(tempobj.data_arg1, Val(tempobj.data_arg2), Val(tempobj.data_arg3))

                Case "DISCONNECT"
                    ipc.Debug_Log("DISCONNECT TARGET")
                    If Not currentcontrol Is Nothing Then
                        ' Moves the control's window back under this form, detaching it from the
                        ' outside window without destroying it.
                        SetParent(CInt(currentcontrol.Handle.ToInt32), Handle)
                    End If


                ' Reparents the control back here and hides both windows, forwards the DESTROY
                ' message to the control, drops the reference and then calls Killprocess. With no
                ' control loaded, only the last two steps run.
                Case "DESTROY"
                    If Not currentcontrol Is Nothing Then
                        SetParent(CInt(currentcontrol.Handle.ToInt32), Handle)
                        Visible = False
                        currentcontrol.visible = False

                        currentcontrol.Dispatch_Message(tempobj)
                    End If

                    currentcontrol = Nothing

                    ipc.Killprocess()

                Case "POPIT"
                    ' After the softphone call, the End that follows stops the whole process at
                    ' once, so POPIT is always the last message handled.
                    Softphone_Load(tempobj.data_arg1, tempobj.data_arg2)
                    End

                Case "DIALOUT"
                    ' Dialing only goes ahead once LOADCONTROL has been called with "DIALER", the
                    ' only case that sets this id without creating a control.
                    If ControlId = "DIALER" Then
                        Softphone_Dial(tempobj.data_arg1, tempobj.data_arg2)
                    End If

                Case "ALTIACTION"
                    Softphone_Altiaction(tempobj.data_arg1)

                Case Else
                    ' Any other action goes to the loaded control, and its return value is passed
                    ' back to the ipc caller; with no control the result is Nothing.
                    If Not currentcontrol Is Nothing Then
                        Return currentcontrol.Dispatch_Message(tempobj)

                    End If
            End Select

        Catch
            ' Any exception is logged with the action name, and the caller receives Nothing.
            Error_Log("Error: ipc_message_handler(" & tempobj.h_action & "): " & Err.Description)
            Return Nothing
        End Try

    End Function

    Sub Load_Control(ByVal controlname As String, ByVal width As Integer, ByVal height As Integer)

        Try

            ' Each case builds its control, stores it in currentcontrol, sets opener to this form
            ' where the control has one, reparents the control's window into targethwnd and
            ' records ControlId. Any earlier control is simply replaced in currentcontrol. An
            ' unknown name changes nothing but is still listed.
            Select Case controlname
                Case "RTF"
                    Dim rtfcontrol As RTF4
                    rtfcontrol = New RTF4
                    rtfcontrol.Left = 0
                    rtfcontrol.Top = 0
                    rtfcontrol.Width = width
                    rtfcontrol.Height = height
                    ' Reading Handle before SetParent makes sure there is a window handle to
                    ' reparent.
                    Dim hwnd As IntPtr = rtfcontrol.Handle
                    currentcontrol = rtfcontrol
                    SetParent(hwnd, targethwnd)
                    ControlId = "RTF"

                Case "HTML"
                    Dim htmlcontrol As JALLEFEN.HTML1
                    htmlcontrol = New JALLEFEN.HTML1(0, 0, width, height)
                    currentcontrol = htmlcontrol
                    Dim hwnd As IntPtr = currentcontrol.Handle
                    currentcontrol.opener = Me
                    SetParent(hwnd, targethwnd)
                    ControlId = "HTML"

                Case "ADDR"
                    Dim addrcontrol As Addr50.AddrControl1
                    addrcontrol = New Addr50.AddrControl1(0, 0, width, height)
                    currentcontrol = addrcontrol
                    Dim hwnd As IntPtr = currentcontrol.Handle
                    currentcontrol.opener = Me
                    SetParent(hwnd, targethwnd)
                    ControlId = "ADDR"

                Case "MONITORALARM"
                    Dim alarmcontrol As PCRALM.ALARM1
                    alarmcontrol = New PCRALM.ALARM1
                    currentcontrol = alarmcontrol
                    Dim hwnd As IntPtr = currentcontrol.Handle
                    currentcontrol.opener = Me
                    SetParent(hwnd, targethwnd)
                    ControlId = "MONITORALARM"

                Case "OUTLOOK"
                    Dim outlookcontrol As PCROEXP.OUTLOOK
                    outlookcontrol = New PCROEXP.OUTLOOK
                    currentcontrol = outlookcontrol
                    Dim hwnd As IntPtr = currentcontrol.Handle
                    currentcontrol.opener = Me
                    SetParent(hwnd, targethwnd)
                    ControlId = "OUTLOOK"

                ' Same control as OUTLOOK but never reparented, so it runs without appearing
                ' inside the outside window.
                Case "OUTLOOKNOUI"
                    Dim outlookcontrol As PCROEXP.OUTLOOK
                    outlookcontrol = New PCROEXP.OUTLOOK
                    currentcontrol = outlookcontrol
                    Dim hwnd As IntPtr = currentcontrol.Handle
                    currentcontrol.opener = Me
                    ControlId = "OUTLOOKNOUI"

                Case "QBXML"
                    Dim qbxmlcontrol As RENVIREL.XML1
                    qbxmlcontrol = New RENVIREL.XML1
                    currentcontrol = qbxmlcontrol
                    Dim hwnd As IntPtr = currentcontrol.Handle
                    currentcontrol.opener = Me
                    SetParent(hwnd, targethwnd)
                    ControlId = "QBXML"

                Case "BROWSER"
                    Load_Browser_Control()

                ' No control is created; this only sets the id that enables DIALOUT.
                Case "DIALER"
                    ControlId = "DIALER"

            End Select

            ' Every requested name is added to the Messages list, even ones that match no case.
            Messages.Items.Add("CONTROL NAME: " & controlname)
        Catch
            Error_Log("Error: " & Err.GetException.Message & ": " & Err.GetException.StackTrace)

        End Try

    End Sub

    ''' <summary>
    ''' Kept apart with its own Catch so a failure creating the browser control is logged with its
    ''' own message, leaving currentcontrol and ControlId at their earlier values.
    ''' </summary>
    Private Sub Load_Browser_Control()
        Try
            Dim browsercontrol As Browser1.WebViewEdge
            browsercontrol = New Browser1.WebViewEdge
            currentcontrol = browsercontrol
            Dim hwnd As IntPtr = currentcontrol.Handle
            currentcontrol.opener = Me
            SetParent(hwnd, targethwnd)
            ControlId = "BROWSER"
        Catch ex As Exception
            Error_Log("Error loading edge browser: " & ex.Message & ": " & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Moves targethwnd under this form, asks the control to destroy itself with the bgthread flag,
    ''' then ends the process. Both the success path and the error path finish with End, so this sub
    ''' never returns.
    ''' </summary>
    Sub Destroy(Optional ByVal bgthread As Boolean = False)

        Try

            SetParent(targethwnd, Handle)

            If Not currentcontrol Is Nothing Then
                currentcontrol.Destroy(bgthread)
            End If
            End
        Catch
            Error_Log("Error: Destroy(): " & Err.Description)
            End
        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Function Shell_Execute_External(ByVal args() As String) As Boolean
        Dim asave As Boolean = False
        Try
            ' SAVEEXECUTE shows a save dialog and only saves; SHELLEXECUTE saves to args(2)
            ' without asking and then opens the file. args(1) is the progress callback handle and
            ' args(3) the URL.
            If args(0) = "SAVEEXECUTE" Then
                asave = True
            End If
            If DownloadFile(args(3), "", 60, Val(args(1)), args(2), asave) = True Then
                If args(0) = "SHELLEXECUTE" Then
                    Dim targetpath As String = System.IO.Path.GetFullPath(args(2))
                    ' The full path is quoted so paths containing spaces reach the command as a
                    ' single argument.
                    Shell("""xdg-open"" """ & targetpath & """", AppWinStyle.NormalFocus)
                End If
            End If
            End
        Catch
            Error_Log("Error: Shell_Execute_External(): " & Err.Description)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True only after the file is written. A cancelled dialog or an outer exception
    ''' returns the default, False.
    ''' </summary>
    Function DownloadFile(ByVal sURL As String, ByVal sPostData As String, Optional ByRef lngTime2Wait As Integer = 60, Optional ByVal callbackhandle As Integer = 0, Optional ByVal filename As String = "", Optional ByVal showdialog As Boolean = False) As Boolean

        Try

            Dim sTemp As String
            Dim sResponse As New StringBuilder
            Dim chunkcount As Integer
            Dim chunkthreshold As Integer
            Dim percentsize As Integer
            Dim contentlength As Integer
            Dim totalchunks As Integer

            Dim pcrcon As New briveRen.talvinorINET

            If showdialog = True Then
                Dim filedlg As New SaveFileDialog
                filedlg.FileName = filename
                ' If the dialog is cancelled, the function exits before any request is made.
                If filedlg.ShowDialog = DialogResult.Cancel Then
                    Exit Function
                Else
                    filename = filedlg.FileName
                End If
            End If

            pcrcon.Cancel()
            pcrcon.RequestTimeout = lngTime2Wait
            pcrcon.Execute(sURL, "GET", sPostData, "")


            ' Polls until the request completes, pumping window messages so the form keeps
            ' handling WndProc during the wait.
            While pcrcon.StillExecuting

                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While

            contentlength = pcrcon.ContentLength
            ' Sets how many 4096-byte chunks pass between progress posts, rounded from
            ' contentlength / 40960. For example, 100000 bytes gives 2.44, rounded to 2, so
            ' progress is posted every second chunk. Any length under 20480 rounds to 0, which is
            ' raised to 1 below.
            chunkthreshold = contentlength / (4096 * 10)

            If chunkthreshold = 0 Then
                chunkthreshold = 1
            End If

            Do While (True)

                sTemp = pcrcon.GetChunk(4096)

                ' An empty chunk marks the end of the body.
                If sTemp.Length = 0 Then Exit Do

                ' add to response
                sResponse.Append(sTemp)
                Threading.Thread.Sleep(1)
                chunkcount = chunkcount + 1
                ' Counts a full 4096 for every chunk, even a short last one, so the total can
                ' exceed contentlength.
                totalchunks = totalchunks + 4096

                If chunkcount Mod chunkthreshold = 0 Then
                    If contentlength > 0 Then
                        ' For example, 10 chunks of a 100000-byte body give 40960 / 100000 * 100 =
                        ' 40.96, stored as 41. The cap at 99 keeps 100 for the final post after
                        ' the file is written.
                        percentsize = (totalchunks / contentlength) * 100
                        If percentsize >= 100 Then
                            percentsize = 99
                        End If
                        ' Progress goes to the callback window as a WM_SIZE message with WParam
                        ' 5000 and the percentage in LParam.
                        PostMessage(callbackhandle, WM_SIZE, 5000, percentsize)

                    End If
                End If


            Loop

            pcrcon.Cancel()

            Try
                ' The body is treated as Base64 text, decoded and passed through DecompressBytes
                ' before being written; the final False overwrites rather than appends.
                My.Computer.FileSystem.WriteAllBytes(filename, DecompressBytes(Convert.FromBase64String(sResponse.ToString), False), False)

            Catch
                MsgBox("Error Downloading File: " & Err.Description, MsgBoxStyle.Exclamation, "File Manager")
                ' The callback still gets a 100 post on failure, so its progress display completes
                ' either way.
                PostMessage(callbackhandle, WM_SIZE, 5000, 100)
                Return False
            End Try
            PostMessage(callbackhandle, WM_SIZE, 5000, 100)
            Return True
        Catch
            Error_Log("Error: DownloadFile(): " & Err.Description)
        End Try
    End Function

    Private Sub Messages_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Messages.DoubleClick
        ' SelectedIndex is -1 when nothing is selected, so nothing is shown then.
        If Messages.SelectedIndex >= 0 Then
            MsgBox(Messages.Items.Item(Messages.SelectedIndex), , Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Empty overrides so neither the form nor its background is ever painted.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    End Sub

    Private Sub Messages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Messages.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' A new COM object is created by ProgID on every call. Errors from popit itself are swallowed;
    ''' only a failure to create the object shows a message box.
    ''' </summary>
    Private Function Softphone_Load(ByVal XML As String, ByVal action As String) As Boolean

        Try
            Dim popper As Object

            popper = CreateObject("PCRALTI.SCRPOP")


            Try
                popper.popit(XML, action)
            Catch
            End Try

        Catch
            MsgBox("Softphone Error: " & Err.Description)
        End Try
    End Function


    ''' <summary>
    ''' Has no return statement, so it always returns False.
    ''' </summary>
    Private Function Softphone_Dial(ByRef PhNumber As String, ByRef callname As String) As Boolean
        Try
            Dim popper As Object

            popper = CreateObject("PCRALTI.SCRPOP")

            popper.DialOut(PhNumber, callname)
        Catch
            MsgBox("Softphone Error: " & Err.Description)
        End Try

    End Function

    Private Sub Softphone_Altiaction(ByVal phaction As String)
        Try
            Dim popper As Object
            popper = CreateObject("PCRALTI.SCRPOP")


            popper.AltiAction(phaction)
        Catch
            MsgBox("Softphone Error: " & Err.Description)
        End Try

    End Sub

    Public Sub Error_Log(ByVal message As String)
        Try
            Dim objexception As Exception
            ' Takes the exception of the last error in the current context, so callers should call
            ' this from inside their Catch block.
            objexception = Err.GetException
            Dim exceptionmessage As String = ""
            Dim basemessage As String = ""
            If Not objexception Is Nothing Then

                exceptionmessage = objexception.StackTrace
                basemessage = objexception.GetBaseException.StackTrace
            End If
            ' The base exception's stack trace is added only when it differs from the outer one,
            ' so a single-level exception is not shown twice.
            Messages.Items.Add(Now() & " - " & message & vbNewLine & exceptionmessage & vbNewLine & If(exceptionmessage = basemessage, "", "BASE EXCEPTION:" & vbNewLine & basemessage))
            Try
                ' The log is written to server.log only while a file named "debug" exists in
                ' AppPath; failures in writing are ignored.
                If System.IO.File.Exists(AppPath & "\debug") Then
                    System.IO.File.AppendAllText(AppPath & "\server.log", Now() & " - " & message & vbNewLine & exceptionmessage & vbNewLine & If(exceptionmessage = basemessage, "", "BASE EXCEPTION:" & vbNewLine & basemessage & vbNewLine))
                End If
            Catch

            End Try
        Catch
            ' If building the detailed entry fails, the bare message is still listed.
            Messages.Items.Add(message)
        End Try
    End Sub


    Public Sub Debug_Log(ByVal message As String)
        Try
            ' Uses the same "debug" file check as Error_Log, so debug output is off unless that
            ' file is present.
            If System.IO.File.Exists(AppPath & "\debug") Then
                System.IO.File.AppendAllText(AppPath & "\server.log", Now() & " - " & message & vbNewLine)
            End If
        Catch

        End Try
    End Sub

End Class
