' Registers an Add-in Express module as a COM class with a fixed CLSID and ProgID so Office can
' load it, and declares the designer-created components it owns. These include an Outlook Explorer
' command bar with its buttons, ribbon tabs, groups, buttons and labels, a calendar context menu,
' a forms manager, an image list and an application-events component. Two Outlook Items
' collections are held WithEvents so the class can handle the events they raise. The remaining
' members support native message interception: Windows message constants, handles for installed
' hooks, delegate fields that carry the hook callbacks, activation flags, and Win32 imports for
' hooking, window-long access and thread control.
<System.Runtime.InteropServices.Guid("FFC16DCD-479B-4BA8-AC15-3CBF29AAFBDB"),
System.Runtime.InteropServices.ProgId("SollaNix.AddinModule")>
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule
    'This ({FFC16DCD-479B-4BA8-AC15-3CBF29AAFBDB}) is the CLSID of the the AddinModule class and the ProgID is SollaNix.AddinModule
    'When you change the class name or move AddinModule to another namespace you need to update
    'the GUID and the ProgId attributes.

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every designer component is declared WithEvents, so its events can be bound to methods with
    ''' Handles clauses; replacing one of these instances silently detaches the old handlers and
    ''' attaches the new ones.
    ''' </summary>
    Friend WithEvents Toolbar_Main As AddinExpress.MSO.ADXOlExplorerCommandBar
    Friend WithEvents AdxOlFormsManager1 As AddinExpress.OL.ADXOlFormsManager
    Friend WithEvents AdxRibbonTabNewMails As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroupNewMailAttachments As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonNewMailButtonNameAttachments As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonNewMailButtonCompanyAttachments As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
    Friend WithEvents AdxRibbonTabContacts As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroupContactsCreateNameRecord As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonContactButtonSynchronize As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Toolbar_MyTALVINOR As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Company As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Name As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Position As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Activities As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Schedule As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Rollups As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Letters As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Reports As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_System As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_PCRmail As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Logout As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Config As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Toolbar_Indicator As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxRibbonNewMailButtonGlobalAttachments As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroupNewMailOptions As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonNewMailButtonTemplate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonNewMailButtonRollup As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonNewMailButtonProfileLink As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonNewMailLabelTemplate As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonNewMailLabelRollup As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxCommandBar_AttachmentsADDR As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxContextMenu_Calendar As AddinExpress.MSO.ADXContextMenu
    Friend WithEvents AdxCommandBar_AttachmentsInhale As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxCommandBarCalendarJumpToRecord1 As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxCommandBarCalendarViewActivities As AddinExpress.MSO.ADXCommandBarButton
    ''' <summary>
    ''' Holding each Items collection in a field keeps its COM wrapper referenced; an Items object
    ''' that is only a local can be released, and its ItemAdd, ItemChange and ItemRemove events then
    ''' stop arriving.
    ''' </summary>
    Friend WithEvents CalendarItemEvents As Microsoft.Office.Interop.Outlook.Items
    Friend WithEvents ContactItemEvents As Microsoft.Office.Interop.Outlook.Items

#Region "Constants and variables used to handle keyboard input"

    'A few Windows API constants
    Const WM_ACTIVATE As Integer = 6, WM_ACTIVATEAPP As Integer = 28, WM_MOUSEACTIVATE As Integer = 33
    ''' <summary>
    ''' WM_TIMER is 0x113; the values in this region are the standard Win32 message numbers written
    ''' in decimal.
    ''' </summary>
    Const WM_TIMER As Integer = 275
    Const WM_NCCREATE As Integer = 129, WM_NCDESTROY As Integer = 130, WM_NCPAINT As Integer = 133
    Const WM_PAINT As Integer = 15
    Const WM_NCACTIVATE As Integer = 134
    ''' <summary>
    ''' WM_USER and WM_APP mark the start of the ranges for private messages, so a message number at
    ''' or above them is not a system message.
    ''' </summary>
    Const WM_USER As Integer = 1024, WM_APP As Integer = 32768
    Const WM_CLOSE As Integer = 16
    Const WM_PARENTNOTIFY As Integer = 528
    Const WM_SYSCOMMAND As Integer = 274, WM_COMMAND As Integer = 273, WM_MENUCOMMAND As Integer = 294
    ''' <summary>
    ''' PM_REMOVE and PM_NOREMOVE are the PeekMessage flags; in a WH_GETMESSAGE hook the wParam
    ''' carries one of them, telling whether the message is being taken off the queue or only
    ''' inspected.
    ''' </summary>
    Const PM_REMOVE As Integer = 1, PM_NOREMOVE As Integer = 0

    'Required to store the native windows hooks
    Protected hostKeyboardHook As IntPtr
    ''' <summary>
    ''' Each handle is the value returned by SetWindowsHookEx and is needed later for CallNextHookEx
    ''' and UnhookWindowsHookEx; the default IntPtr.Zero means that hook is not installed.
    ''' </summary>
    Protected hostWndProcHook As IntPtr
    Protected hostWndProcRetHook As IntPtr
    Protected hostGetMsgHook As IntPtr

    'Callback delegates that are used to handle keyboard and window messages
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)>
    Dim _WndProcCallback As WndProcCallbackDelegate
    ''' <summary>
    ''' Each callback delegate is kept in a field because native code holds only a function pointer
    ''' to it; a delegate passed just as an argument could be garbage-collected, and the next hook
    ''' call would then jump into freed memory.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)>
    Dim _WndProcCallbackRet As WndProcCallbackRetDelegate
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)>
    Dim _GetMsgCallback As GetMsgCallbackDelegate

    ''' <summary>
    ''' These flags start False.
    ''' </summary>
    Private explorer_locked As Boolean
    Private inspector_locked As Boolean
    ''' <summary>
    ''' inspector_activate_skip is Public, so code outside this class can set it as well.
    ''' </summary>
    Public inspector_activate_skip As Boolean
    Private explorer_activate As Boolean

    ''' <summary>
    ''' TerminateThread stops a thread at once, without running its cleanup or releasing locks it
    ''' holds, and returns nonzero on success.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="TerminateThread", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function TerminateThread(ByVal hThread As Integer, ByVal dwExitCode As Integer) As Integer

    End Function

    ''' <summary>
    ''' OpenThread turns a thread id into a handle with the requested access rights and returns
    ''' IntPtr.Zero on failure; SetLastError lets Marshal.GetLastWin32Error report the cause.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="OpenThread", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function OpenThread(ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwThreadId As Integer) As IntPtr

    End Function

    ''' <summary>
    ''' The 32-bit forms read and write window data as Integer, which holds a full pointer only in a
    ''' 32-bit process.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="GetWindowLongW", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer

    End Function
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SetWindowLongW", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    End Function

    ''' <summary>
    ''' GetWindowLongPtrW and SetWindowLongPtrW are exported only by 64-bit user32; in a 32-bit
    ''' process calling them throws EntryPointNotFoundException, so callers must choose by
    ''' IntPtr.Size.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="GetWindowLongPtrW", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetWindowLongPtr(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As IntPtr

    End Function
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SetWindowLongPtrW", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function SetWindowLongPtr(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As IntPtr

    End Function

    ''' <summary>
    ''' The delegate is marshaled as a function pointer; with a zero hmod and a thread id the hook
    ''' covers one thread of this process. A zero result means failure, and
    ''' SuppressUnmanagedCodeSecurity skips the security stack walk on calls that hooks make often.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", SetLastError:=True),
    System.Security.SuppressUnmanagedCodeSecurity()>
    Private Shared Function SetWindowsHookEx(ByVal idHook As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.FunctionPtr)> ByVal lpfn As [Delegate], ByVal hmod As System.IntPtr, ByVal dwThreadId As Integer) As System.IntPtr

    End Function

    ''' <summary>
    ''' Takes one of the stored hook handles; after it succeeds that field should no longer be used
    ''' for CallNextHookEx.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="UnhookWindowsHookEx", ExactSpelling:=True, SetLastError:=True),
    System.Security.SuppressUnmanagedCodeSecurity()>
    Private Shared Function UnhookWindowsHookEx(ByVal idHook As System.IntPtr) As Boolean

    End Function

    ''' <summary>
    ''' A hook procedure must pass messages on through this call with its own handle; skipping it
    ''' hides the message from every later hook in the chain.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="CallNextHookEx", ExactSpelling:=True, SetLastError:=True),
    System.Security.SuppressUnmanagedCodeSecurity()>
    Private Shared Function CallNextHookEx(ByVal hhk As System.IntPtr, ByVal nCode As Integer, ByVal wParam As System.IntPtr, ByVal lParam As System.IntPtr) As System.IntPtr

    End Function

#End Region

End Class
