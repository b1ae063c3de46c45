' Runs the add-in's main-thread work pump and a one-time window setup. A repeating timer drains
' queued UI work first. When nothing throttles it, no Outlook event or send/receive is in
' progress, or the add-in is terminating, it also drains the COM-release and proxy queues. A
' single-shot timer finds Outlook's main window, swaps in _WndProc as its window procedure while
' saving the previous one, and installs a keyboard hook for the current thread. The native
' callbacks live in fields so the garbage collector cannot reclaim delegates whose pointers
' Windows still holds.
Imports AddinExpress.OL
Imports Microsoft.Office.Interop
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Reflection

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    '/// Contains information about a posted message.
    Private Structure CWPSTRUCT
        ''' <summary>
        ''' Field order follows the native structure's layout, which sequential marshalling relies
        ''' on, so it must not be rearranged.
        ''' </summary>
        Public lParam As IntPtr
        Public wParam As IntPtr
        Public message As UInt32
        Public hwnd As IntPtr
    End Structure

    '/// Contains information about a message sent to a window proc
    Private Structure CWPRETSTRUCT
        ''' <summary>
        ''' Same layout as the native structure, with the result value placed first.
        ''' </summary>
        Public lResult As IntPtr
        Public lParam As IntPtr
        Public wParam As IntPtr
        Public message As UInt32
        Public hwnd As IntPtr
    End Structure

    ''' <summary>
    ''' Hook callback signature (code, wParam, lParam) in stdcall, so Windows can call it through a
    ''' function pointer.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    <SuppressUnmanagedCodeSecurity>
    Private Delegate Function GetMsgCallbackDelegate(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    <SuppressUnmanagedCodeSecurity>
    Private Delegate Function KeyboardCallbackDelegate(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    <SuppressUnmanagedCodeSecurity>
    Private Delegate Function WndProcCallbackDelegate(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    <SuppressUnmanagedCodeSecurity>
    Private Delegate Function WndProcCallbackRetDelegate(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    ''' <summary>
    ''' Window procedure signature; Winapi picks the platform default convention, which is stdcall
    ''' on Windows.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.Winapi)>
    <SuppressUnmanagedCodeSecurity>
    Private Delegate Function WndProcDelegate(ByVal hWnd As IntPtr, ByVal uMsg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    ''' <summary>
    ''' Previous window procedure of the Outlook window, wrapped as a delegate when the window is
    ''' subclassed.
    ''' </summary>
    <MarshalAs(UnmanagedType.FunctionPtr)>
    Private _OldWndProc As WndProcDelegate
    <MarshalAs(UnmanagedType.FunctionPtr)>
    Private _WndProc As WndProcDelegate
    <MarshalAs(UnmanagedType.FunctionPtr)>
    Private _KeyboardCallback As KeyboardCallbackDelegate

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' Function doesn't return a value on all code paths (Set X = ... )

    Private Sub BGThreadTimer_Tick(sender As Object, e As EventArgs) Handles BGThreadTimer.Tick

        ' Stopping here and restarting at the end makes a slow pass delay the next tick rather
        ' than overlap it.
        BGThreadTimer.Stop()
        If AssertMainThread(True) Then
            Dim processed_ui_events As Boolean = False
            Try
                If UI_Dispatch.ProcessInvoke() Then
                    processed_ui_events = True
                End If
            Catch
                ' Errors are logged and swallowed so one failing queue does not block the other
                ' queues or the timer restart.
                Call Log_Error("")
            End Try
            ' Background queues wait while Outlook is busy, but terminating forces them to drain
            ' regardless.
            If (throttle_events = 0 AndAlso inOutlookEvent = 0 AndAlso Not (inOutlookSendReceive)) OrElse isTerminating Then
                Try
                    COMRelease_Dispatch.ProcessInvoke()
                Catch
                    Call Log_Error("")
                End Try
                ' When UI work ran in this tick, proxy work is deferred to a later tick, which
                ' keeps each pass short.
                If Not processed_ui_events Then
                    Try
                        Outlook_Proxy.olProxy.ProcessInvoke()
                    Catch
                        Call Log_Error("")
                    End Try
                End If
            End If
        End If
        BGThreadTimer.Start()

    End Sub

    Private Sub InitTimer_Tick(sender As Object, e As EventArgs) Handles InitTimer.Tick
        ' Stopped first so the setup runs only once.
        InitTimer.Stop()
        Try
            App_HWND = FindWindowWild("*Microsoft Outlook*", True)
            If App_HWND = INVALID_HANDLE_VALUE Then
                ' Falls back to a second title pattern when the first finds no window.
                App_HWND = FindWindowWild("* - Outlook*", True)
            End If
            If App_HWND <> INVALID_HANDLE_VALUE Then
                ' An 8-byte IntPtr means a 64-bit process, which needs the Ptr variants; 32-bit
                ' uses Int32 values.
                If IntPtr.Size = 8 Then
                    ' Index -4 is GWL_WNDPROC; the old procedure is read before the new one is
                    ' written so calls can be forwarded to it.
                    _OldWndProc = CType(Marshal.GetDelegateForFunctionPointer(GetWindowLongPtr(App_HWND, -4), GetType(WndProcDelegate)), WndProcDelegate)
                    Call SetWindowLongPtr(App_HWND, -4, Marshal.GetFunctionPointerForDelegate(_WndProc))
                Else
                    _OldWndProc = CType(Marshal.GetDelegateForFunctionPointer(CType(GetWindowLong(App_HWND, -4), IntPtr), GetType(WndProcDelegate)), WndProcDelegate)
                    Call SetWindowLong(App_HWND, -4, Marshal.GetFunctionPointerForDelegate(_WndProc).ToInt32())
                End If
            End If
            Dim md As IntPtr = Marshal.GetHINSTANCE(System.Reflection.Assembly.GetExecutingAssembly().GetModules()(0))
            Dim td As Integer = AppDomain.GetCurrentThreadId()
            ' Hook type 2 is WH_KEYBOARD, scoped to this thread's id, with this assembly's first
            ' module as the hook module.
            hostKeyboardHook = SetWindowsHookEx(2, _KeyboardCallback, md, td)
        Catch : Call Log_Error("")
        End Try

    End Sub
#Enable Warning BC42106 ' Function doesn't return a value on all code paths (Set X = ... )
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
End Class
