' Finds top-level windows by wildcard title and brings them to the front. FindWindowWild stores
' the pattern in a module field and runs EnumWindows. EnumWinProc tests each visible parentless
' window's title with Like and leaves the first match in storehwnd, where INVALID_HANDLE_VALUE
' means none matched. The SetForegroundWindow overloads turn a title, the cached application
' window or an Outlook item's escaped subject into a handle and pass it to the handle overload,
' which reorders the window through SetWindowPos. The pattern and the result live in shared
' fields, so only one search may run at a time.
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Text

Module WindowManipulation

    <UnmanagedFunctionPointer(CallingConvention.StdCall)> <SuppressUnmanagedCodeSecurity()>
    Private Delegate Function EnumWindowsProc(ByVal hwnd As IntPtr, ByVal lParam As IntPtr) As Integer
    ''' <summary>
    ''' The delegate is held in a module field so the garbage collector cannot reclaim it while
    ''' native EnumWindows is still calling back through it.
    ''' </summary>
    <MarshalAs(UnmanagedType.FunctionPtr)> Private _EnumWindowsProc As EnumWindowsProc = New EnumWindowsProc(AddressOf EnumWinProc)

    <DllImport("user32.dll", EntryPoint:="GetWindowText", CharSet:=CharSet.Unicode, SetLastError:=True)> <SuppressUnmanagedCodeSecurity()>
    Private Function GetWindowText(ByVal hwnd As IntPtr, ByVal lpString As StringBuilder, ByVal cch As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="EnumWindows", SetLastError:=True)> <SuppressUnmanagedCodeSecurity()>
    Private Function EnumWindows(<MarshalAs(UnmanagedType.FunctionPtr)> ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As IntPtr) As Integer
    End Function

    <SuppressUnmanagedCodeSecurity()> Private Declare Function IsWindowVisible Lib "user32" (ByVal hwnd As IntPtr) As Integer
    <SuppressUnmanagedCodeSecurity()> Public Declare Function GetParent Lib "user32" (ByVal hwnd As IntPtr) As Integer
    Public Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
        Return User32.SetParent(hWndChild, hWndNewParent)
    End Function
    ''' <summary>
    ''' -1 is the not-found sentinel returned by FindWindowWild and checked before any SetWindowPos
    ''' call.
    ''' </summary>
    Public INVALID_HANDLE_VALUE As IntPtr = -1
    ''' <summary>
    ''' Cached handle of the main application window, filled on the first empty-title
    ''' SetForegroundWindow call and reused afterwards as the fallback target.
    ''' </summary>
    Public App_HWND As IntPtr = INVALID_HANDLE_VALUE
    <SuppressUnmanagedCodeSecurity()> Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As UInteger) As Integer
    Private Const SWP_NOSIZE As Integer = &H1
    Private Const SWP_NOMOVE As Integer = &H2
    Private Const SWP_NOACTIVATE As Integer = &H10
    Private Const SWP_SHOWWINDOW As Integer = &H40
    Private Const SWP_HIDEWINDOW As Integer = &H80
    Private Const SWP_FRAMECHANGED As Integer = &H20
    Private Const SWP_ASYNCWINDOWPOS As Integer = &H4000
    Private Const HWND_BOTTOM As Integer = &H1
    Private Const HWND_TOP As Integer = &H0
    Private Const HWND_TOPMOST As Integer = -&H1
    Private Const HWND_NOTOPMOST As Integer = -&H2
    Public Const WM_LBUTTONDOWN As Integer = &H201
    Public Const WM_LBUTTONUP As Integer = &H202
    Public Const MK_LBUTTON As Integer = &H1
    <SuppressUnmanagedCodeSecurity()> Private Declare Function SetForegroundWindow_ll Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As IntPtr) As Integer
    ''' <summary>
    ''' Search state shared between FindWindowWild and EnumWinProc: set before EnumWindows runs and
    ''' read after it returns.
    ''' </summary>
    Private sPattern As String
    Private storehwnd As IntPtr

    <SuppressUnmanagedCodeSecurity()>
    Public Function EnumWinProc(ByVal hwnd As IntPtr, ByVal lParam As IntPtr) As Integer
        Try
            If IsWindowVisible(hwnd) = 0 Then GoTo SkipTest
            ' A nonzero parent handle converts to True, so owned and child windows are skipped.
            If GetParent(hwnd) Then GoTo SkipTest
            Dim sb As StringBuilder = New StringBuilder(256)
            Dim iLen As Integer, sTemp As String
            ' Titles longer than 255 characters are cut to the buffer, so a pattern that depends
            ' on text past that point cannot match.
            iLen = GetWindowText(hwnd, sb, sb.Capacity)
            If iLen > 0 Then
                sTemp = sb.ToString.Left(iLen)
                ' lParam is CLng of bMatchCase: False gives 0, so the title is uppercased to match
                ' the already uppercased pattern, while True gives -1 and leaves it unchanged.
                If lParam = 0 Then sTemp = UCase(sTemp)
                If sTemp Like sPattern Then
                    storehwnd = hwnd
                    Return 0&
                End If
            End If
        Catch
            Log_Error("")
        End Try
SkipTest:
        Return 1&
    End Function

    Public Function FindWindowWild(ByVal sWild As String, Optional ByVal bMatchCase As Boolean = True) As IntPtr
        inOutlookEvent += 1
        Try
            ' Reset first so that a search that finds nothing returns the sentinel rather than a
            ' handle left over from an earlier call.
            storehwnd = INVALID_HANDLE_VALUE
            sPattern = sWild
            If Not bMatchCase Then sPattern = UCase(sPattern)
            Dim lngTemp As Long = EnumWindows(_EnumWindowsProc, CLng(bMatchCase))
        Catch
            Log_Error("")
        Finally
            ' Decremented in Finally so the counter stays balanced even when enumeration throws.
            inOutlookEvent -= 1
        End Try
        Return storehwnd
    End Function

    Public Sub SetForegroundWindow(ByVal title As String, Optional set_zorder_only As Boolean = False)
        Try
            Dim hwnd As IntPtr = INVALID_HANDLE_VALUE
            ' An empty title means the application window: it is looked up once and cached in
            ' App_HWND, and hwnd stays at the sentinel so the fallback below selects it.
            If Len(title) = 0 Then
                If App_HWND = INVALID_HANDLE_VALUE Then

                    title = "*Microsoft Outlook*"
                    App_HWND = FindWindowWild(title, True)

                End If
            Else
                hwnd = FindWindowWild(title, True)
            End If
            ' A named window that is not found also falls back to App_HWND, which may itself still
            ' be the sentinel, in which case the handle overload does nothing.
            If hwnd = INVALID_HANDLE_VALUE Then
                hwnd = App_HWND
            End If
            SetForegroundWindow(hwnd, set_zorder_only)

        Catch
            Log_Error("")
        End Try
    End Sub


    Public Sub SetForegroundWindow(ByVal item As Microsoft.Office.Interop.Outlook.MailItem)
        Try
            ' If no window carries the item's title, hwnd is the sentinel and the handle overload
            ' returns without changing anything.
            Dim hwnd As IntPtr = FindWindowWild(GetTitle(item), True)
            SetForegroundWindow(hwnd, False)
        Catch
            Log_Error("")
        End Try
    End Sub

    Public Sub SetForegroundWindow(ByVal item As Microsoft.Office.Interop.Outlook.ReportItem)
        Try
            Dim hwnd As IntPtr = FindWindowWild(GetTitle(item), True)
            SetForegroundWindow(hwnd, False)
        Catch
            Log_Error("")
        End Try
    End Sub

    Public Sub SetForegroundWindow(ByVal item As Microsoft.Office.Interop.Outlook.AppointmentItem)
        Try
            Dim hwnd As IntPtr = FindWindowWild(GetTitle(item), True)
            SetForegroundWindow(hwnd, False)
        Catch
            Log_Error("")
        End Try
    End Sub

    Public Sub SetForegroundWindow(ByVal item As Microsoft.Office.Interop.Outlook.ContactItem)
        Try
            Dim hwnd As IntPtr = FindWindowWild(GetTitle(item), True)
            SetForegroundWindow(hwnd, False)
        Catch
            Log_Error("")
        End Try
    End Sub

    Public Function GetTitle(ByVal item As Microsoft.Office.Interop.Outlook.MailItem) As String
        ' Items without a subject get a per-type default pattern; otherwise the escaped subject
        ' plus * matches any title that begins with it.
        Dim result As String = "Untitled - Message*"
        Try
            If item IsNot Nothing Then
                If Len(item.Subject) > 0 Then
                    result = EscapeLike(item.Subject) & "*"
                End If
            End If
        Catch
            Log_Error("")
        End Try
        Return result
    End Function

    Public Function GetTitle(ByVal item As Microsoft.Office.Interop.Outlook.ReportItem) As String
        Dim result As String = "Untitled - Message*"
        Try
            If item IsNot Nothing Then
                If Len(item.Subject) > 0 Then
                    result = EscapeLike(item.Subject) & "*"
                End If
            End If
        Catch
            Log_Error("")
        End Try
        Return result
    End Function

    Public Function GetTitle(ByVal item As Microsoft.Office.Interop.Outlook.AppointmentItem) As String
        ' Unlike the other defaults, this pattern puts its wildcard between the prefix and the
        ' type word.
        Dim result As String = "Untitled - *Appointment"
        Try
            If item IsNot Nothing Then
                If Len(item.Subject) > 0 Then
                    result = EscapeLike(item.Subject) & "*"
                End If
            End If
        Catch
            Log_Error("")
        End Try
        Return result
    End Function

    Public Function GetTitle(ByVal item As Microsoft.Office.Interop.Outlook.ContactItem) As String
        Dim result As String = "Untitled - Contact*"
        Try
            If item IsNot Nothing Then
                If Len(item.Subject) > 0 Then
                    result = EscapeLike(item.Subject) & "*"
                End If
            End If
        Catch
            Log_Error("")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Brackets each Like metacharacter so subject text matches literally, e.g. Q3 [draft]? becomes
    ''' Q3 [[]draft][?]. Callers pass only non-empty subjects, so s is never Nothing here.
    ''' </summary>
    Private Function EscapeLike(ByVal s As String) As String
        Dim sb As New StringBuilder(s.Length)
        For Each c As Char In s
            If c = "["c OrElse c = "*"c OrElse c = "?"c OrElse c = "#"c Then
                sb.Append("["c).Append(c).Append("]"c)
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The early return for the sentinel still runs Finally, so throttle_events is set and the
    ''' counter rebalanced on every path.
    ''' </summary>
    Public Sub SetForegroundWindow(ByVal hwnd As IntPtr, Optional set_zorder_only As Boolean = False)
        inOutlookEvent += 1
        Try
            If hwnd = INVALID_HANDLE_VALUE Then Return
            If set_zorder_only Then
                ' An insert-after handle of 0 puts the window at the top of the z-order without
                ' activating it or changing its position or size.
                Dim rc As Integer = SetWindowPos(hwnd, 0, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE Or SWP_NOACTIVATE)
            Else
                ' The full path raises the window step by step: to the top with a frame refresh,
                ' topmost and then not topmost to lift it above other windows without leaving it
                ' always on top, to the top again with activation allowed, then
                ' SetForegroundWindow, with DoEvents after each step.
                Dim rc As Integer = SetWindowPos(hwnd, 0, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE Or SWP_FRAMECHANGED)
                DoEvents(True, 0)
                ' bring the window to the front
                rc = SetWindowPos(hwnd, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE Or SWP_NOACTIVATE)
                DoEvents(True, 0)
                ' release the window
                rc = SetWindowPos(hwnd, HWND_NOTOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE Or SWP_NOACTIVATE)
                DoEvents(True, 0)
                rc = SetWindowPos(hwnd, 0, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
                DoEvents(True, 0)
                Dim rc2 As Integer = SetForegroundWindow_ll(hwnd)
                DoEvents(True, 0)
            End If
        Catch
            Log_Error("")
        Finally
            throttle_events = 0.5
            inOutlookEvent -= 1
        End Try
    End Sub
End Module
