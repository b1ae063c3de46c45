Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Drawing
Imports System.Security
Imports System.Threading
Imports System.Windows.Threading


''' <summary>
''' Exchanges serialized SerialObject requests and replies with one peer window through WM_COPYDATA.
''' Outgoing requests wait in senderqueue under their event id until the peer's CONFIRMATION fills
''' them in. Incoming objects wait in receiverqueue until ipc_process_request runs them on the
''' thread that created this instance.
''' </summary>
Public Class ipc_messaging
    'IPC MESSAGING CONSTANTS
    Public Const WM_COPYDATA = &H4A
    Public Const WM_SIZE = &H5
    Private Const WM_PAINT = &HF
    Public Const CP_UTF8 = 65001


    ''' <summary>
    ''' lParam is declared ByRef CopyData, so the structure is marshalled as the pointer that
    ''' WM_COPYDATA expects.
    ''' </summary>
    Public Declare Auto Function SendMessage Lib "user32" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr,
    ByRef lParam As CopyData) As IntPtr
    Public Declare Auto Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    Public Declare Auto Function PostThreadMessage Lib "user32" Alias "PostThreadMessageA" (ByVal threadid As Integer, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    Public Const MSGFLT_ADD = 1
    ' Type of message filtering to perform.
    Public Const SMTO_ABORTIFHUNG = 2
    ' Returns without waiting if the receiving thread is hung.
    Public Const SMTO_BLOCK = 1
    ' Prevents the calling thread from processing any other requests until the function returns.
    Public Const SMTO_ERRORONEXIT = 32
    ' Same as SMTO_NOTIMEOUTIFNOTHUNG except that the time-out period elapses even if the receiving thread has no windows. The function returns 0 and GetLastError returns the value ERROR_TIMEOUT.
    Public Const SMTO_NOTIMEOUTIFNOTHUNG = 8
    ''' <summary>
    ''' Keyed by the event id of each outgoing request. SendData removes the entry when it finishes.
    ''' ipc_process_request writes the peer's reply into the stored object. The synchronized wrapper
    ''' matters because ReceiveData, the monitor thread and the main thread all touch both tables.
    ''' </summary>
    Public senderqueue As Hashtable = Hashtable.Synchronized(New Hashtable)
    ''' <summary>
    ''' Keyed by the received h_eventid. A second message with the same id is dropped while the
    ''' first is still queued.
    ''' </summary>
    Public receiverqueue As Hashtable = Hashtable.Synchronized(New Hashtable)
    Public lastresponse As SerialObject
    Private Const PM_NOYIELD = &H2
    Private Const PM_REMOVE = &H1
    ''' <summary>
    ''' Mirrors the Win32 MSG layout, so GetMessage, TranslateMessage and DispatchMessage can fill
    ''' and read it in place.
    ''' </summary>
    Public Structure MSG
        Dim hwnd As IntPtr
        Dim message As UInteger
        Dim wParam As IntPtr
        Dim lParam As IntPtr
        Dim time As UInteger
        Dim pt As Point
    End Structure
    ''' <summary>
    ''' Mirrors COPYDATASTRUCT. dwData is left zero, cbData is the byte count and lpData points to
    ''' unmanaged ANSI text owned by the sender.
    ''' </summary>
    Public Structure CopyData
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure
    <SuppressUnmanagedCodeSecurity()>
    Public Declare Function GetMessage Lib "user32" Alias _
"GetMessageA" _
   (ByRef lpMsg As MSG, _
    ByVal hwnd As IntPtr, _
    ByVal wMsgFilterMin As UInt32, _
    ByVal wMsgFilterMax As UInt32) As Integer

    <SuppressUnmanagedCodeSecurity()>
    Declare Function TranslateMessage Lib "user32" (ByRef lpMsg As MSG) As Integer

    <SuppressUnmanagedCodeSecurity()>
    Declare Function DispatchMessage Lib "user32" Alias "DispatchMessageA" (ByRef lpMsg As MSG) As Integer

    ''' <summary>
    ''' Used to marshal ipc_process_request onto the thread that owns main_thread_dispatch.
    ''' </summary>
    Public Delegate Sub _ipc_process_request()
    ''' <summary>
    ''' A hidden control whose handle is created in New. Its Invoke and BeginInvoke run work on the
    ''' constructing thread, so that thread must keep pumping messages.
    ''' </summary>
    Public main_thread_dispatch As Control
    Public main_thread_id As Integer
    Public mt As Thread
    ''' <summary>
    ''' Set to 1 by the monitor thread when the watched target window disappears.
    ''' </summary>
    Public terminated As Integer
    Public monitortarget As Boolean
    ''' <summary>
    ''' Peer window. While it is zero, the first ReceiveData adopts the sender's reply handle.
    ''' </summary>
    Public targethandle As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' This side's window. It is sent as wParam and as h_replyto so the peer can answer.
    ''' </summary>
    Public sourcehandle As IntPtr = IntPtr.Zero
    Public monitorshellonly As Boolean
    ''' <summary>
    ''' Used with SMTO_ABORTIFHUNG, so the send also returns early if the peer is hung.
    ''' </summary>
    Public timeout_ms_sendmessage As Integer = 30000
    Public isExecuting As Boolean
    Public IsServer As Boolean
    Public Opener As Object


    ''' <summary>
    ''' Must run on the thread that will handle requests. It records that thread's id for
    ''' AssertMainThread, creates the dispatch control there, then starts the monitor thread.
    ''' </summary>
    Sub New(Opener As Object, Optional ByVal IsServer As Boolean = False)

        Try
            Me.IsServer = IsServer
            main_thread_dispatch = New Control
            main_thread_dispatch.CreateControl()
            main_thread_id = Thread.CurrentThread.ManagedThreadId


            ' This setting is process-wide, so cross-thread control access anywhere raises no
            ' exception.
            Control.CheckForIllegalCrossThreadCalls = False
            Me.Opener = Opener
            mt = New Thread(AddressOf Monitor_Thread)
            ' A background thread does not keep the process alive on its own.
            mt.IsBackground = True
            mt.Start()

        Catch
            Error_Log("Error ipc_New(): " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Pumps pending messages without blocking until the queue is empty. It stops early right after
    ''' dispatching a WM_PAINT or the message equal to wait_for_WM_message. SendData passes
    ''' WM_COPYDATA (&amp;H4A), so pumping ends as soon as an incoming copy-data message has been
    ''' handed to its window.
    ''' </summary>
    Public Sub DoEvents(Optional allow_all_threads As Boolean = True, Optional wait_for_WM_message As UInteger = 0)
        Dim msg As New MSG
        ' IntPtr.Zero accepts messages for any window of this thread plus thread messages. Not 0
        ' (-1) limits the call to messages with no window, such as those posted with
        ' PostThreadMessage.
        While (PeekMessage(msg, If(allow_all_threads, IntPtr.Zero, Not 0), 0, 0, PM_REMOVE) <> 0)
            Dim tmp As UInteger = msg.message
            TranslateMessage(msg)
            DispatchMessage(msg)
            ' The message id is captured before dispatch, so the check does not depend on what the
            ' window procedure does to msg.
            Select Case tmp
                Case wait_for_WM_message
                    Exit While
                Case Is = WM_PAINT
                    Exit While
            End Select
        End While

    End Sub
    ''' <summary>
    ''' Blocking variant: GetMessage waits for exactly one message, which is then translated and
    ''' dispatched.
    ''' </summary>
    Public Sub DoEvents1(Optional allow_all_threads As Boolean = True, Optional wait_for_WM_message As UInteger = 0)
        Dim msg As New MSG
        Dim ret As Integer = GetMessage(msg, If(allow_all_threads, IntPtr.Zero, Not 0), 0, 0)
        If ret Then
            TranslateMessage(msg)
            DispatchMessage(msg)
        End If
    End Sub
    ''' <summary>
    ''' Admits WM_COPYDATA and WM_SIZE through User Interface Privilege Isolation, so a
    ''' lower-integrity process can still deliver them. Failures are ignored.
    ''' </summary>
    Public Sub SetWindowsMessageFilter()
        Try
            Dim err = ChangeWindowMessageFilter(WM_COPYDATA, MSGFLT_ADD)

            err = ChangeWindowMessageFilter(WM_SIZE, MSGFLT_ADD)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Reply form: the request's event id goes out as message1, and args 2 to 5 plus the error
    ''' fields are forwarded. isServer is passed as True, so sending a reply never raises the
    ''' carried error locally.
    ''' </summary>
    Public Function SendData(ByVal action As String, ByVal receiverobj As SerialObject, Optional datareturn As Object = Nothing, Optional waitforconfirmation As Boolean = True) As SerialObject
        Return SendData(action, receiverobj.h_eventid, receiverobj.data_arg2, receiverobj.data_arg3, receiverobj.data_arg4, receiverobj.data_arg5, receiverobj.ErrorNumber, receiverobj.ErrorDesc, datareturn, waitforconfirmation, True)
    End Function
    ''' <summary>
    ''' Serializes a SerialObject to XML, copies it to unmanaged memory and sends it synchronously.
    ''' A normal action gets a fresh GUID, is registered in senderqueue, then pumps messages until
    ''' ipc_process_request clears StillExecuting on that stored object. It returns the object with
    ''' the reply fields filled. It returns Nothing when the target window is gone, the send fails
    ''' or times out, or an exception occurs.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Public Function SendData(ByVal action As String, Optional ByVal message1 As Object = Nothing, Optional ByVal message2 As Object = Nothing, Optional ByVal message3 As Object = Nothing, Optional ByVal message4 As Object = Nothing, Optional ByVal message5 As Object = Nothing, Optional ByVal errorNumber As Integer = 0, Optional ByVal errorDesc As String = "", Optional ByVal datareturn As Object = Nothing, Optional ByVal waitforconfirmation As Boolean = True, Optional ByVal isServer As Boolean = False) As SerialObject
        Dim copy As New CopyData
        Dim sendobject As New SerialObject
        Dim Return_Value As SerialObject = Nothing
        Dim eventid As String = Nothing
        Try

            Dim datastring As String
            Dim pCopyData As System.IntPtr
            ' A CONFIRMATION reuses the answered request's event id, so the peer can find its
            ' waiting entry in senderqueue.
            If action = "CONFIRMATION" Then
                eventid = message1
                If Not waitforconfirmation Then
                    Debug_Log("SendData(): -------------------- SEND COMPLETE -----------------------")
                    GoTo exit_function
                End If
            Else
                eventid = Guid.NewGuid().ToString
            End If

            sendobject.h_eventid = eventid
            sendobject.h_action = action
            sendobject.h_isProperty = False
            sendobject.h_replyto = sourcehandle
            sendobject.h_waitforconfirmation = waitforconfirmation
            sendobject.data_arg1 = message1
            sendobject.data_arg2 = message2
            sendobject.data_arg3 = message3
            sendobject.data_arg4 = message4
            sendobject.data_arg5 = message5
            sendobject.data_return = datareturn
            sendobject.StillExecuting = True
            sendobject.ErrorNumber = errorNumber
            sendobject.ErrorDesc = errorDesc
            datastring = sendobject.Serialize_Data_XML()
            copy.lpData = Marshal.StringToHGlobalAnsi(datastring)
            copy.cbData = datastring.Length

            ' Confirmations are not tracked; only requests wait for a reply.
            If action <> "CONFIRMATION" Then
                If Not senderqueue.Contains(eventid) Then
                    senderqueue.Add(eventid, sendobject)
                End If
            End If

            If IsWindow(targethandle) Then
                isExecuting = True
                ' Blocks until the peer's window procedure returns or the timeout elapses. A zero
                ' result is treated as failure.
                pCopyData = SendMessageTimeout(targethandle, WM_COPYDATA, sourcehandle, copy, SMTO_ABORTIFHUNG, timeout_ms_sendmessage, 0)
                Debug_Log("SendData(): ACTION: " & action & ": WasReceived?: " & pCopyData.ToInt64 & " target: " & targethandle.ToInt64 & " receiver: " & receiverqueue.Count)
                If pCopyData = 0 Then
                    Debug_Log("SendMessageTimeout() timed out.")
                    Return Nothing
                End If
            Else
                Debug_Log("Could not SendData() because targethandle is gone.")
                Return Nothing
            End If

            If action = "CONFIRMATION" Then
                sendobject = Nothing
                Debug_Log("senddata(): -------------------- SEND COMPLETE -----------------------")
            Else
                Debug_Log("SendData(): Calling DoEvents To Push The Request")
                ' A first pump, so an already-arrived reply can be handled before the wait loop
                ' starts.
                DoEvents(True, WM_COPYDATA)

                If waitforconfirmation Then
                    ' Ends when ipc_process_request sets StillExecuting to False on this same
                    ' instance, or when the target window vanishes. Sleep(1) stops the loop from
                    ' spinning at full speed.
                    Do While sendobject.StillExecuting
                        DoEvents(True, WM_COPYDATA)
                        Thread.Sleep(1)
                        If IsWindow(targethandle) = 0 Then Exit Do
                    Loop
                    Debug_Log("SendData(): CONFIRMATION RECEIVED")
                End If
                ' Rereads the stored entry, which is the instance that received the peer's reply
                ' fields.
                sendobject = senderqueue(eventid)
                senderqueue.Remove(eventid)
                Debug_Log("SendData(): RECEIVER QUEUE: " & receiverqueue.Count)
            End If

            ' Zeroing lpData after freeing stops the Finally block from freeing it again.
            Marshal.FreeHGlobal(copy.lpData)
            copy.lpData = IntPtr.Zero
            Return_Value = sendobject
            GoTo exit_function
        Catch
            Error_Log("Error: ipc_SendData: " & Err.Description)
            Return Nothing
        Finally
            ' Runs on the early Return paths as well. It frees any buffer still held and drops the
            ' queue entry. For client-side calls it then raises the peer's error; for example, a
            ' confirmation carrying ErrorNumber 5 makes this call raise error 5 with the peer's
            ' description.
            isExecuting = False
            If copy.lpData <> IntPtr.Zero Then Marshal.FreeHGlobal(copy.lpData)
            If eventid IsNot Nothing AndAlso action <> "CONFIRMATION" Then senderqueue.Remove(eventid)
            If Not isServer AndAlso Not sendobject Is Nothing AndAlso sendobject.ErrorNumber <> 0 Then
                Err.Raise(sendobject.ErrorNumber, , sendobject.ErrorDesc)
            End If

        End Try
' Reached both when a confirmation is skipped and on normal completion.
exit_function:
        Return Return_Value
    End Function

    ''' <summary>
    ''' Copies the sender's buffer at once, because that memory belongs to the sender and stays
    ''' valid only while it waits in SendMessageTimeout. It then deserializes and queues the object.
    ''' Handling is scheduled rather than done here, so the sender's call can complete first.
    ''' </summary>
    Public Function ReceiveData(ByRef m As System.Windows.Forms.Message) As SerialObject
        Dim datastring As String = ""
        Dim receivedobject As New SerialObject

        Try

            Debug_Log("ReceiveData() Begin")
            Dim copy As CopyData = m.GetLParam(GetType(CopyData))

            Try

                ' A cbData of 0 gives an empty array and an empty string.
                Dim buffer(copy.cbData - 1) As Byte
                Marshal.Copy(copy.lpData, buffer, 0, copy.cbData)
                ' Decodes with the system ANSI code page, matching the StringToHGlobalAnsi
                ' encoding used in SendData.
                datastring = System.Text.Encoding.Default.GetString(buffer)
            Catch ex As Exception
                Error_Log("Error=" & Err.Number & ": " & Err.Description)
            End Try

            receivedobject.Deserialize_Data_XML(datastring)
            ' The first peer to make contact becomes the target, so a server learns its client's
            ' window from the first request.
            If targethandle = 0 Then targethandle = receivedobject.h_replyto
            If Not receiverqueue.Contains(receivedobject.h_eventid) Then
                receiverqueue.Add(receivedobject.h_eventid, receivedobject)
            End If

            lastresponse = receivedobject
            main_thread_dispatch.BeginInvoke(New _ipc_process_request(AddressOf ipc_process_request))

            Return receivedobject

        Catch
            Error_Log("Error: ipc_ReceiveData: " & Err.GetException.StackTrace)
            Return Nothing
        Finally
            Debug_Log("ReceiveData() End")
        End Try
    End Function

    ''' <summary>
    ''' Takes the first key of receiverqueue, which is Hashtable order rather than arrival order,
    ''' and looks up the same key in senderqueue. A match there means the message answers this
    ''' side's own pending request. The object goes to Opener.ipc_message_handler. A confirmation is
    ''' then copied into the waiting sender entry; any other action is answered with a CONFIRMATION
    ''' carrying the handler's result. The static flag makes nested calls return immediately while
    ''' the handler or SendData pumps messages, leaving the item for the monitor's next pass.
    ''' </summary>
    Public Sub ipc_process_request()
        Static isProcessingRequest As Boolean
        ' Off the main thread this only logs; execution continues.
        AssertMainThread(True)
        If isProcessingRequest Then Exit Sub
        Try
            Debug_Log("ipc_process_request() Begin")
            isProcessingRequest = True
            Dim sendobject As SerialObject
            Dim receivedobject As SerialObject
            Try
                ' For an incoming request the senderqueue lookup finds no key and yields Nothing.
                ' Any exception here, such as from an empty queue, ends the call with nothing
                ' removed.
                sendobject = senderqueue(receiverqueue.Keys(0))
                receivedobject = receiverqueue(receiverqueue.Keys(0))
            Catch
                Exit Sub
            End Try
            If receivedobject Is Nothing Then Exit Sub
            receiverqueue.Remove(receivedobject.h_eventid)

            Dim result As Object
            ' The handler is called for confirmations too, before their data is copied into the
            ' waiting request.
            result = Opener.ipc_message_handler(receivedobject)

            If receivedobject.h_action = "CONFIRMATION" Then
                'this object is not dropped but fed back to ipcobj
                If sendobject IsNot Nothing Then
                    sendobject.data_arg1 = receivedobject.data_arg1
                    sendobject.data_arg2 = receivedobject.data_arg2
                    sendobject.data_arg3 = receivedobject.data_arg3
                    sendobject.data_arg4 = receivedobject.data_arg4
                    sendobject.data_arg5 = receivedobject.data_arg5
                    sendobject.data_return = receivedobject.data_return
                    sendobject.ErrorNumber = receivedobject.ErrorNumber
                    sendobject.ErrorDesc = receivedobject.ErrorDesc
                    sendobject.StillExecuting = False
                    Debug_Log("ipc_process_request(): process confirmation " & receivedobject.h_eventid & " == " & sendobject.data_arg1.ToString)
                End If
            Else
                Debug_Log(">>>>> ipc_process_request(): ACTION: " & receivedobject.h_action)
                Dim h As IntPtr = Opener.handle
                ' Replies only when the requester asked to wait. The handler's result becomes
                ' data_return of the confirmation.
                If receivedobject.h_waitforconfirmation Then SendData("CONFIRMATION", receivedobject, result)
            End If
            Exit Sub
        Catch
            Error_Log("Error: ipc_process_request(): " & Err.Number & ": " & Err.Description)
        Finally
            Debug_Log("ipc_process_request() End")
            isProcessingRequest = False
        End Try
    End Sub

    ''' <summary>
    ''' Polls every 10 ms. With monitorshellonly set, it only waits for the target window to become
    ''' invalid, which includes a zero handle. With monitortarget set, it stops and sets terminated
    ''' once a non-zero target disappears. Otherwise, including monitortarget with a live target, it
    ''' drains receiverqueue, picking up items skipped by the reentry guard. When the loop ends on a
    ''' server, Opener.Destroy runs and the process is killed.
    ''' </summary>
    Private Sub Monitor_Thread()

        Try
            Do
                If monitorshellonly Then
                    If IsWindow(targethandle) = 0 Then Exit Do
                ElseIf monitortarget AndAlso targethandle <> 0 AndAlso IsWindow(targethandle) = 0 Then
                    terminated = 1
                    Exit Do
                Else
                    If receiverqueue.Count > 0 Then
                        ' Invoke blocks this thread until the main thread runs the call, so
                        ' monitoring pauses while the main thread is busy.
                        main_thread_dispatch.Invoke(New _ipc_process_request(AddressOf ipc_process_request))
                    End If
                End If
                Thread.Sleep(10)
            Loop
            Try
                If IsServer Then Opener.Destroy(True)
            Catch
            End Try


            Exit Sub
        Catch
            Error_Log("Error ipc_Monitor_Thread(): " & Err.Description)
            Exit Sub
        Finally
            If IsServer Then
                ' Runs after the loop, its exit or an exception, so a server process ends whenever
                ' the monitor stops.
                Killprocess()
            End If
        End Try
    End Sub

    Public Function BytesToString(ba As Byte()) As String
        On Error Resume Next
        ' Decodes with Windows code page 1252. On Error Resume Next makes any failure return
        ' Nothing.
        Dim enc = System.Text.Encoding.GetEncoding(1252)
        Return enc.GetString(ba)
    End Function

    Public Sub Killprocess()
        Dim CurrentProcess = System.Diagnostics.Process.GetCurrentProcess()
        ' Terminates immediately; no further cleanup or Finally blocks run.
        CurrentProcess.Kill()
    End Sub

    ''' <summary>
    ''' Compares against the thread id recorded in New.
    ''' </summary>
    Public Function AssertMainThread(Optional log_entry As Boolean = False) As Boolean
        If main_thread_id <> Thread.CurrentThread.ManagedThreadId Then
            If log_entry Then
                Error_Log("NOT CALLING FROM MAIN THREAD")
            End If
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub Error_Log(ByVal message As String)

        Try
            ' Late-bound call to the owner. Errors are swallowed, so logging never throws out of
            ' the Catch blocks that call it.
            If Opener IsNot Nothing Then Opener.Error_Log(message)
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Writes only while a file named debug exists beside the assembly. It is checked on every
    ''' call, so creating or deleting that file toggles logging at runtime. Output goes to
    ''' server.log or client.log according to IsServer.
    ''' </summary>
    Public Sub Debug_Log(ByVal message As String)
        Try
            Dim codeBase As String = Reflection.Assembly.GetExecutingAssembly().CodeBase

            codeBase = Replace(Replace(codeBase, "file:///", "", Compare:=CompareMethod.Text), "/", "\")
            codeBase = IO.Path.GetDirectoryName(codeBase) 'folder path
            If System.IO.File.Exists(codeBase & "\debug") Then
                If IsServer Then
                    System.IO.File.AppendAllText(codeBase & "\server.log", "SERVER:" & message & vbNewLine)
                Else
                    System.IO.File.AppendAllText(codeBase & "\client.log", "CLIENT:" & message & vbNewLine)
                End If
            End If
        Catch
        End Try
    End Sub
End Class
