' Declares the designer-side state of a Windows Forms user control that is exposed to COM under a
' ProgId and hosts a WebBrowser with many buttons, text boxes, panels, three timers and file and
' color dialogs. Alongside the controls it gathers Win32 imports for window placement, focus,
' input attachment, process termination and system paths. It also holds OLE command constants and
' fields for mail header text, undo and spell-check counters, and HTML text. WithEvents on the
' control fields lets handler methods attach to them through Handles clauses.
Imports VB = Microsoft.VisualBasic
Imports Compatibility = Microsoft.VisualBasic.Compatibility
Imports System.Web
Imports SerialObject
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ProgId("HTML1_NET.HTML1")> _
Partial Public Class HTML1
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Picture3 As System.Windows.Forms.Panel
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Command23 As System.Windows.Forms.Button
    Friend WithEvents Command8 As System.Windows.Forms.Button
    Friend WithEvents Command16 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command14 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents Command17 As System.Windows.Forms.Button
    Friend WithEvents Command12 As System.Windows.Forms.Button
    Friend WithEvents Command6 As System.Windows.Forms.Button
    Friend WithEvents Command15 As System.Windows.Forms.Button
    Friend WithEvents Command11 As System.Windows.Forms.Button
    Friend WithEvents Command20 As System.Windows.Forms.Button
    Friend WithEvents Command18 As System.Windows.Forms.Button
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Command13 As System.Windows.Forms.Button
    Friend WithEvents Command7 As System.Windows.Forms.Button
    Friend WithEvents butNew As System.Windows.Forms.Button
    Friend WithEvents Command9 As System.Windows.Forms.Button
    Friend WithEvents Command5 As System.Windows.Forms.Button
    Friend WithEvents Command37 As System.Windows.Forms.Button
    Friend WithEvents Command36 As System.Windows.Forms.Button
    Friend WithEvents Command35 As System.Windows.Forms.Button
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents Picture4 As System.Windows.Forms.Panel
    Friend WithEvents Command31 As System.Windows.Forms.Button
    Friend WithEvents Tcolor As System.Windows.Forms.TextBox
    Friend WithEvents Trows As System.Windows.Forms.TextBox
    Friend WithEvents Tcols As System.Windows.Forms.TextBox
    Friend WithEvents Tborder As System.Windows.Forms.TextBox
    Friend WithEvents Twidth As System.Windows.Forms.TextBox
    Friend WithEvents Picture2 As System.Windows.Forms.Panel
    Public CommonDialog1 As System.Windows.Forms.OpenFileDialog
    Public CommonDialog1Color As System.Windows.Forms.ColorDialog
    Friend WithEvents Command24 As System.Windows.Forms.Button
    Friend WithEvents Command22 As System.Windows.Forms.Button
    Friend WithEvents Command21 As System.Windows.Forms.Button
    ''' <summary>
    ''' This is the only WebBrowser field, so the OLECMDID and OLECMDEXECOPT constants below can
    ''' only pair with a browser document through this control.
    ''' </summary>
    Friend WithEvents DHTMLedit1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Command10 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Text2 As TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    ''' <summary>
    ''' These are standard OLE command IDs: 63 is optical zoom and 6 is print. The OLECMDEXECOPT
    ''' values pick default behavior (0), prompting the user (1), no prompt (2) or help (3).
    ''' </summary>
    Public Const OLECMDID_OPTICAL_ZOOM = 63
    Public Const OLECMDID_PRINT = 6
    Public Const OLECMDEXECOPT_DODEFAULT = 0
    Public Const OLECMDEXECOPT_PROMPTUSER = 1
    Public Const OLECMDEXECOPT_DONTPROMPTUSER = 2
    Public Const OLECMDEXECOPT_SHOWHELP = 3
    ''' <summary>
    ''' Fills the structure passed ByRef and returns one of the TIME_ZONE_ID values declared further
    ''' down.
    ''' </summary>
    Private Declare Function GetTimeZoneInformation Lib "kernel32" (ByRef lpTimeZoneInformation As TIME_ZONE_INFORMATION) As Integer
    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    ''' <summary>
    ''' The A aliases bind ANSI entry points. With a ByVal String buffer, the caller must pass a
    ''' string already padded to the stated size, and only as many leading characters as the return
    ''' value counts are meaningful.
    ''' </summary>
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    Private Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' Returns the window's thread id and writes its process id into the ByRef argument.
    ''' OpenProcess takes that process id, and TerminateProcess takes the handle OpenProcess
    ''' returns.
    ''' </summary>
    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hwnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function OpenProcess Lib "kernel32.dll" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer
    ''' <summary>
    ''' Takes the SWP_ flags combined with Or. For example, SWP_NOSIZE Or SWP_NOMOVE gives &amp;H3,
    ''' which keeps position and size and changes only z-order or visibility.
    ''' </summary>
    Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, _
                                                        ByVal x As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, _
                                                        ByVal wFlags As Integer) As Integer
    Private Declare Function SetForegroundWindow_ll Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As IntPtr) As Boolean
    Private Declare Function SetActiveWindow Lib "user32" (ByVal hwnd As IntPtr) As Integer
    Private Declare Function GetForegroundWindow Lib "user32" Alias "GetForegroundWindow" () As IntPtr
    ''' <summary>
    ''' Joins (True) or detaches (False) the input state of two threads, given as thread ids such as
    ''' those GetWindowThreadProcessId returns.
    ''' </summary>
    Private Declare Function AttachThreadInput Lib "user32" Alias "AttachThreadInput" (ByVal idAttach As Integer, ByVal idAttachTo As Integer, ByVal fAttach As Boolean) As Integer
    Private Declare Function ShowWindow Lib "user32" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer
    Private Declare Function DestroyCaret Lib "user32" () As Integer
    Public Const OLECMDID_PASTE = 13
    Public Const OLECMDID_UNDO = 15
    Private Const WM_PAINT As Integer = &HF
    Public Const OLECMDID_SAVE As Integer = 3
    Private Const SWP_NOSIZE = &H1
    Private Const SWP_NOMOVE = &H2
    Private Const SW_SHOW = 5
    Private Const SWP_NOACTIVATE = &H10
    Private Const SWP_SHOWWINDOW = &H40
    Private Const SWP_HIDEWINDOW = &H80
    Private Const SWP_ASYNCWINDOWPOS = &H4000
    ''' <summary>
    ''' Passed as hWndInsertAfter to SetWindowPos, this value sends the window to the bottom of the
    ''' z-order.
    ''' </summary>
    Private Const HWND_BOTTOM = 1
    ''' <summary>
    ''' The IntPtr wParam and lParam fit both 32-bit and 64-bit processes. Key messages carry the
    ''' virtual-key code in wParam.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Public Const WM_SETFOCUS = 7
    Public mailmode As Boolean
    Private mouseX As Integer
    Private mouseY As Integer
    ''' <summary>
    ''' These are Win32 key-down and key-up message numbers with the virtual-key codes for Left,
    ''' Right and Enter.
    ''' </summary>
    Private Const WM_KEYDOWN As Int32 = &H100
    Private Const WM_KEYUP As Int32 = &H101
    Private Const VK_LEFT As Int32 = &H25
    Private Const VK_RIGHT As Int32 = &H27
    Private Const VK_RETURN As Int32 = &HD
    Private CancelSpell As Boolean
    Private MailTime As String
    Private resizeoffset As Double
    Private htmltext As String
    Private tr As Object
    Private searchword As String
    Private lastdoc As String
    Private DocumentComplete As String
    Private skipconfirm As Boolean
    Private SENTITEMPATH As String
    Private mfrom As String
    Private mto As String
    Private mcc As String
    Private msubj As String
    Private hasfocus As Boolean

    Private Const m_def_dochtml As String = ""
    Private Const m_def_BrowseMode As Short = 0
    Private m_dochtml As String
    Private m_BrowseMode As String
    Private MyWebExec As Object
    ''' <summary>
    ''' An unset String is Nothing, and VB's = treats Nothing as equal to "", so comparisons see
    ''' these fields as empty until they are assigned.
    ''' </summary>
    Public recordpcrbody As String
    Public recordpcrtext As String
    Public recordxtra As String
    Private clipboardtext As String
    ''' <summary>
    ''' Public and typed through the mshtml interop interface, so code outside the control can read
    ''' or replace the element it refers to.
    ''' </summary>
    Public currentimage As mshtml.IHTMLElement


    ''' <summary>
    ''' These are the return values of GetTimeZoneInformation: -1 on failure, 0 when no daylight
    ''' rules apply, 1 during standard time, 2 during daylight time.
    ''' </summary>
    Private Const TIME_ZONE_ID_INVALID As Integer = -1
    Private Const TIME_ZONE_ID_STANDARD As Integer = 1
    Private Const TIME_ZONE_ID_UNKNOWN As Integer = 0
    Private Const TIME_ZONE_ID_DAYLIGHT As Integer = 2


    ''' <summary>
    ''' Dynamic arrays stay Nothing until ReDim, so code must test them before calling UBound or
    ''' indexing.
    ''' </summary>
    Dim ImageTags() As String

    Dim ImageList() As MailImages

    Dim cleanup As String
    Dim spellcheck As Boolean
    Dim undocount As Integer
    Dim spacecount As Integer
    Dim controlkey As String
    Dim undoposition As Integer
    ''' <summary>
    ''' Access rights for OpenProcess, where &amp;H1F0FFF is the full-access mask.
    ''' </summary>
    Const PROCESS_QUERY_INFORMATION As Integer = &H400
    Const PROCESS_SET_INFORMATION As Integer = &H200
    Const PROCESS_ALL_ACCESS As Integer = &H1F0FFF
    ''' <summary>
    ''' These command numbers lie in the 5000 range, apart from the OLECMDID values above, which are
    ''' all below 100.
    ''' </summary>
    Private Const DECMD_DELETECELLS As Short = 5005
    Private Const DECMD_DELETECOLS As Short = 5006
    Private Const DECMD_DELETEROWS As Short = 5007
    Private Const DECMD_FINDTEXT As Short = 5008
    Private Const DECMD_INSERTCELL As Short = 5019
    Private Const DECMD_INSERTCOL As Short = 5020
    Private Const DECMD_MERGECELLS As Short = 5029
    Private Const DECMD_SPLITCELL As Short = 5047
    Private holdcontent As String
    Private initialized As Boolean
    Private additemMode As Boolean
    Private aboutblankdoc As String

    ''' <summary>
    ''' Declared with Dim at class level, so like the other Dim fields these are Private to the
    ''' class.
    ''' </summary>
    Dim helper As OCXHelper
    Dim m_readonly As Integer

    Public Opener As Object
    Dim spelltext As String

    Public borderinit As Boolean

End Class
