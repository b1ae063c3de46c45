' Stand-in for the user32 window-message calls the project makes (user32 is not on this
' machine). Same names and meaning: SendMessageTimeout and PostMessage call the window procedure
' of the window a handle names, IsWindow tells whether that window still exists, SetParent moves a
' window into another, PeekMessage pumps this thread's messages, ChangeWindowMessageFilter lets
' other processes' messages in. A window of another process is reached over loopback: every
' process that calls in listens on 127.0.0.1 and leaves its port in a file under the temp folder
' (one folder a display), and the process that owns a handle answers for it.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading

Public Module User32
    <StructLayout(LayoutKind.Sequential)>
    Private Structure COPYDATASTRUCT
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure

    Private Const WM_COPYDATA As Integer = &H4A
    Private listener As TcpListener
    Private ReadOnly owners As New Dictionary(Of Long, Integer)
    Private ReadOnly WndProcMethod As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)

    Private ReadOnly Property Folder As String
        Get
            ' Window handles are unique on one display only, and a display number comes back with a
            ' new server, so each display and its authority file has its own folder.
            Dim display As String = Environment.GetEnvironmentVariable("DISPLAY") & "|" & Environment.GetEnvironmentVariable("XAUTHORITY")
            Return Path.Combine(Path.GetTempPath(), "user32-standin", CStr(display.GetHashCode() And &H7FFFFFFF))
        End Get
    End Property

    ' Starts this process's listener once and leaves its port where the other processes look.
    Private Sub EnsureListening()
        SyncLock owners
            If listener IsNot Nothing Then Return
            listener = New TcpListener(IPAddress.Loopback, 0)
            listener.Start()
            Directory.CreateDirectory(Folder)
            File.WriteAllText(Path.Combine(Folder, CStr(Process.GetCurrentProcess().Id)), CStr(CType(listener.LocalEndpoint, IPEndPoint).Port))
            Dim t As New Thread(AddressOf Listen)
            t.IsBackground = True
            t.Start()
        End SyncLock
    End Sub

    Private Sub Listen()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client))
            t.IsBackground = True
            Try
                t.Start()
            Catch ex As SystemException
                ' The process is ending and starts no more threads (Mono's exit would fail on it).
                Exit Do
            End Try
        Loop
    End Sub

    ' One request a connection: "OWNS h", "RECT h", "SEND h msg wParam lParam data" or
    ' "POST h msg wParam lParam"; the answer is one line.
    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim reader As New StreamReader(client.GetStream())
            Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True}
            Dim f() As String = Split(reader.ReadLine() & "", " ")
            ' A window this process does not hold gets "0", or nothing for a sent message.
            Dim answer As String = If(f(0) = "SEND", "", "0")
            Try
                Dim target As Control = Control.FromHandle(New IntPtr(CLng(f(1))))
                If target IsNot Nothing AndAlso Not target.IsDisposed Then
                    Select Case f(0)
                        Case "OWNS"
                            answer = "1"
                        Case "RECT"
                            Dim r As Rectangle = CType(target.Invoke(Function() target.RectangleToScreen(target.ClientRectangle)), Rectangle)
                            answer = r.X & " " & r.Y & " " & r.Width & " " & r.Height
                        Case "SEND"
                            Dim data() As Byte = If(f.Length > 5, Convert.FromBase64String(f(5)), Nothing)
                            answer = CStr(CLng(target.Invoke(Function() Deliver(target, CInt(f(2)), CLng(f(3)), CLng(f(4)), data))))
                        Case "POST"
                            target.BeginInvoke(Function() Deliver(target, CInt(f(2)), CLng(f(3)), CLng(f(4)), Nothing))
                            answer = "1"
                    End Select
                End If
            Catch
            End Try
            writer.WriteLine(answer)
        End Using
    End Sub

    ' Calls the window procedure; for WM_COPYDATA the data is copied into this process first.
    Private Function Deliver(ByVal target As Control, ByVal msg As Integer, ByVal wParam As Long, ByVal lParam As Long, ByVal data() As Byte) As Long
        Dim lp As New IntPtr(lParam), block As IntPtr = IntPtr.Zero, cds As IntPtr = IntPtr.Zero
        If data IsNot Nothing Then
            block = Marshal.AllocHGlobal(Math.Max(data.Length, 1))
            Marshal.Copy(data, 0, block, data.Length)
            cds = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(COPYDATASTRUCT)))
            Marshal.StructureToPtr(New COPYDATASTRUCT With {.cbData = data.Length, .lpData = block}, cds, False)
            lp = cds
        End If
        Try
            Dim args() As Object = {Message.Create(target.Handle, msg, New IntPtr(wParam), lp)}
            WndProcMethod.Invoke(target, args)
            Return CType(args(0), Message).Result.ToInt64()
        Finally
            If data IsNot Nothing Then Marshal.FreeHGlobal(block) : Marshal.FreeHGlobal(cds)
        End Try
    End Function

    ' Asks the process that owns hwnd, found among the listening processes and remembered.
    Private Function Ask(ByVal hwnd As IntPtr, ByVal request As String, Optional ByVal timeout As Integer = 5000) As String
        EnsureListening()
        Dim port As Integer
        SyncLock owners
            owners.TryGetValue(hwnd.ToInt64, port)
        End SyncLock
        Dim cached As Boolean = port <> 0
        If port = 0 Then
            For Each entry As String In Directory.GetFiles(Folder)
                Dim p As Integer
                ' Another thread or process may have removed a stale entry since the listing.
                Try : p = CInt(Val(File.ReadAllText(entry))) : Catch : Continue For : End Try
                If p = CType(listener.LocalEndpoint, IPEndPoint).Port Then Continue For
                If Not Directory.Exists("/proc/" & Path.GetFileName(entry)) AndAlso Directory.Exists("/proc") Then
                    Try : File.Delete(entry) : Catch : End Try
                    Continue For
                End If
                If Exchange(p, "OWNS " & hwnd.ToInt64, 2000) = "1" Then port = p : Exit For
            Next
            If port = 0 Then Return Nothing
            SyncLock owners
                owners(hwnd.ToInt64) = port
            End SyncLock
        End If
        Dim answer As String = Exchange(port, request, timeout)
        ' The X server gives a new client the ids of one that has gone, so a handle can come back
        ' in another process: when the owner found before no longer holds it, it is looked for again.
        If cached AndAlso (answer Is Nothing OrElse answer = If(request.StartsWith("SEND"), "", "0")) Then
            SyncLock owners : owners.Remove(hwnd.ToInt64) : End SyncLock
            Return Ask(hwnd, request, timeout)
        End If
        Return answer
    End Function

    Private Function Exchange(ByVal port As Integer, ByVal request As String, ByVal timeout As Integer) As String
        Try
            Using client As New TcpClient()
                client.Connect(IPAddress.Loopback, port)
                client.ReceiveTimeout = timeout
                Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True}
                writer.WriteLine(request)
                Dim reply As Task(Of String) = New StreamReader(client.GetStream()).ReadLineAsync()
                ' A thread that waits for a sent message's answer keeps handling its messages, as
                ' Windows does for a thread blocked in SendMessage.
                Dim until As Date = Now.AddMilliseconds(timeout)
                While Not reply.IsCompleted AndAlso Now < until
                    If Application.MessageLoop AndAlso request.StartsWith("SEND") Then Application.DoEvents()
                    reply.Wait(1)
                End While
                Return If(reply.IsCompleted, reply.Result, Nothing)
            End Using
        Catch
            Return Nothing
        End Try
    End Function

    Private Function Local(ByVal hwnd As IntPtr) As Control
        Dim c As Control = Control.FromHandle(hwnd)
        If c IsNot Nothing AndAlso c.IsDisposed Then Return Nothing
        Return c
    End Function

    Public Function IsWindow(ByVal hwnd As IntPtr) As Integer
        If hwnd = IntPtr.Zero Then Return 0
        If Local(hwnd) IsNot Nothing Then Return 1
        Return If(Ask(hwnd, "OWNS " & hwnd.ToInt64) = "1", 1, 0)
    End Function

    Public Function SendMessageTimeout(Of T As Structure)(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByRef lParam As T, ByVal fuFlags As Integer, ByVal uTimeout As Integer, ByRef lpdwResult As IntPtr) As IntPtr
        Dim data As String = ""
        If msg = WM_COPYDATA Then
            Dim p As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(T)))
            Marshal.StructureToPtr(lParam, p, False)
            Dim cds As COPYDATASTRUCT = CType(Marshal.PtrToStructure(p, GetType(COPYDATASTRUCT)), COPYDATASTRUCT)
            Marshal.FreeHGlobal(p)
            Dim bytes(cds.cbData - 1) As Byte
            Marshal.Copy(cds.lpData, bytes, 0, cds.cbData)
            data = " " & Convert.ToBase64String(bytes)
        End If
        ' Until the other process has started listening its window cannot be found, so the
        ' search is repeated within the time-out.
        Dim until As Date = Now.AddMilliseconds(uTimeout)
        Do
            Dim target As Control = Local(hwnd)
            If target IsNot Nothing Then
                lpdwResult = New IntPtr(Deliver(target, msg, wParam.ToInt64, 0, If(data = "", Nothing, Convert.FromBase64String(Trim(data)))))
                Return New IntPtr(1)
            End If
            Dim answer As String = Ask(hwnd, "SEND " & hwnd.ToInt64 & " " & msg & " " & wParam.ToInt64 & " 0" & data, uTimeout)
            If answer IsNot Nothing AndAlso answer <> "" Then
                lpdwResult = New IntPtr(CLng(answer))
                Return New IntPtr(1)
            End If
            Thread.Sleep(50)
        Loop While Now < until
        Return IntPtr.Zero
    End Function

    Public Function PostMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
        Dim target As Control = Local(hwnd)
        If target IsNot Nothing Then
            target.BeginInvoke(Function() Deliver(target, wMsg, wParam.ToInt64, lParam.ToInt64, Nothing))
            Return True
        End If
        Return Ask(hwnd, "POST " & hwnd.ToInt64 & " " & wMsg & " " & wParam.ToInt64 & " " & lParam.ToInt64) = "1"
    End Function

    ' Lets messages of other processes reach this process's windows: the process starts
    ' listening, so the others find its windows from then on.
    Public Function ChangeWindowMessageFilter(ByVal message As Integer, ByVal dwFlag As Integer) As Integer
        EnsureListening()
        Return 1
    End Function

    ' Messages of other processes arrive through Control.Invoke, so pumping this thread's
    ' WinForms queue handles them; nothing is left for TranslateMessage and DispatchMessage.
    Public Function PeekMessage(Of T As Structure)(ByRef lpMsg As T, ByVal hwnd As IntPtr, ByVal wMsgFilterMin As UInteger, ByVal wMsgFilterMax As UInteger, ByVal wRemoveMsg As UInteger) As Integer
        EnsureListening()
        Application.DoEvents()
        Return 0
    End Function

    ' A window of this process moves into its new parent. A window of another process can't hold
    ' it, so it is shown in a borderless window of its own over the parent's client area, and
    ' follows that area as it moves, as a child window moves with its parent.
    Public Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
        Dim child As Control = Local(hWndChild)
        If child Is Nothing Then Return IntPtr.Zero
        Dim old As IntPtr = If(child.Parent Is Nothing, IntPtr.Zero, child.Parent.Handle)
        Dim parent As Control = Local(hWndNewParent)
        If parent Is Nothing Then
            Dim r() As String = Split(Ask(hWndNewParent, "RECT " & hWndNewParent.ToInt64) & "", " ")
            If r.Length < 4 Then Return IntPtr.Zero
            Dim holder As New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual, .Location = New Point(CInt(r(0)), CInt(r(1)))}
            holder.ClientSize = child.Size
            AddHandler child.Resize, Sub() holder.ClientSize = child.Size
            AddHandler child.ParentChanged, Sub() If child.Parent IsNot holder Then holder.Close()
            child.Location = Point.Empty
            holder.Controls.Add(child)
            holder.Show()
            Dim follow As New Thread(Sub()
                                         Do Until holder.IsDisposed
                                             Thread.Sleep(100)
                                             Dim p() As String = Split(Ask(hWndNewParent, "RECT " & hWndNewParent.ToInt64) & "", " ")
                                             Dim at As Point = If(p.Length < 4, holder.Location, New Point(CInt(p(0)), CInt(p(1))))
                                             Try
                                                 If at <> holder.Location Then holder.Invoke(Sub() holder.Location = at)
                                             Catch
                                             End Try
                                         Loop
                                     End Sub)
            follow.IsBackground = True
            follow.Start()
        ElseIf TypeOf child Is Form Then
            CType(child, Form).TopLevel = False
            child.Parent = parent
        Else
            ' As on Windows only the window moves: .NET's Parent, and with it Visible, stay.
            GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("SetParent", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {hWndChild, hWndNewParent})
        End If
        Return old
    End Function
End Module
