Module WindowManipulation
    Public lb As Object

    Private Declare Function EnumWindows Lib "user32" (ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As IntPtr) As Integer
    Private Declare Function EnumChildWindows Lib "user32" (ByVal hwnd As IntPtr, ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As IntPtr) As Integer
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As IntPtr, ByVal lpString As String, ByVal cch As Integer) As Integer
    Public HWND_BOTTOM As IntPtr = New IntPtr(1)
    Public HWND_TOP As IntPtr = New IntPtr(0)
    Public HWND_TOPMOST As IntPtr = New IntPtr(-1)
    Public HWND_NOTOPMOST As IntPtr = New IntPtr(-2)

    Private Declare Function IsWindowVisible Lib "user32" (ByVal hwnd As IntPtr) As Integer
    Public Declare Function GetParent Lib "user32" (ByVal hwnd As IntPtr) As IntPtr
    Public Declare Function SetForegroundWindow_ll Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As IntPtr) As Integer
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    ' x,y specify window upper left corner, cx, cy dimensions
    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer,
                ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    Public Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
        Return User32.SetParent(hWndChild, hWndNewParent)
    End Function
    Public Function PostMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
        Return If(User32.PostMessage(hwnd, wMsg, wParam, lParam), 1, 0)
    End Function
    Public Declare Function ShowWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Integer
    Public Declare Function GetLastError Lib "kernel32" () As Integer
    Public Const WM_SIZE As Integer = &H5
    Public Const WM_KEYDOWN As Integer = &H100
    Public Const WM_KEYUP As Integer = &H101
    Public Const WM_QUIT As Integer = &H12
    Public Const WM_PAINT As Integer = &HF

    Public Const RDW_ERASE As Integer = &H4
    Public Const RDW_ERASENOW As Integer = &H200
    Public Const RDW_INTERNALPAINT As Integer = &H2
    Public Const RDW_FRAME As Integer = &H400
    Public Const RDW_INVALIDATE As Integer = &H1
    Public Const RDW_UPDATENOW As Integer = &H100
    Public Const RDW_ALLCHILDREN As Integer = &H80

    Public Const MSGFLT_ADD As Integer = &H1

    Public Const SWP_NOSIZE As Integer = &H1
    Public Const SWP_NOMOVE As Integer = &H2
    Public Const SWP_NOACTIVATE As Integer = &H10
    Public Const SWP_SHOWWINDOW As Integer = &H40
    Public Const SWP_HIDEWINDOW As Integer = &H80
    Public Const SWP_ASYNCWINDOWPOS As Integer = &H4000
    Public Const SWP_FRAMECHANGED As Integer = &H20

    Public Const MF_BYPOSITION As Integer = &H400

    Public Const WM_DESTROY As Integer = &H2


    Public Const SW_SHOWNORMAL As Integer = 1
    Public Const SW_SHOWMINIMIZED As Integer = 2
    Public Const SW_SHOWMAXIMIZED As Integer = 3
    Public Const SW_MAXIMIZE As Integer = 3
    Public Const SW_RESTORE As Integer = 9
    Public Const SW_HIDE As Integer = 0
    Public Const SW_SHOW As Integer = 5

    Public Const GWL_STYLE As Integer = (-16)
    Public Const WS_CAPTION As Integer = &HC00000
    Public Const WS_BORDER As Integer = &H800000
    Public Const WS_DLGFRAME As Integer = &H400000
    Public Const WS_MAXIMIZEBOX As Integer = &H10000
    Public Const WS_MINIMIZEBOX As Integer = &H20000
    Public Const SWP_NOZORDER As Integer = &H4
    Public Const SWP_DRAWFRAME As Integer = &H20
    Public Const SWP_DEFERERASE As Integer = &H2000

    Public Const GW_HWNDNEXT As Integer = 2

    Private sPattern As String
    Private storehwnd As IntPtr
    Private searchingChildren As Boolean

    Private cancelprocess As Boolean
    Private proc As Process
    Public Const PROCESS_QUERY_INFORMATION As Integer = (&H400)
    Public Const PROCESS_SET_INFORMATION As Integer = (&H200)
    Public Const PROCESS_ALL_ACCESS As Integer = &H1F0FFF

    Private Delegate Function EnumWindowsProc(hwnd As IntPtr, lParam As IntPtr) As Boolean
    Public Function EnumWinProc(hwnd As IntPtr, lParam As IntPtr) As Boolean
        ' Invisible windows, and windows with a parent outside a child search, are skipped, and enumeration goes on.
        If IsWindowVisible(hwnd) = 0 Then Return True
        If Not searchingChildren AndAlso Not GetParent(hwnd) = 0 Then Return True
        Dim rc As Integer
        Dim strhold As String

        ' Titles longer than the buffer are cut off. rc is 0 for untitled windows, which are
        ' neither listed nor matched.
        Dim cchtext As Integer = 128
        Dim sTextBuffer As String
        sTextBuffer = Space(cchtext)
        rc = GetWindowText(hwnd, sTextBuffer, cchtext)

        If rc > 0 Then
            strhold = Left(sTextBuffer, rc)
            ' lb must hold a list control before a search runs. Every titled window seen up to and
            ' including the match is added.
            lb.items.add(strhold)
            If lParam = 0 Then strhold = UCase(strhold) 'If not match case parameter ucase
            ' Only the first 5 characters are compared. A pattern shorter than 5 matches only a
            ' title exactly equal to it: "Note" does not match "Notepad", because that title gives
            ' "Notep".
            If Left(strhold, 5) = Left(sPattern, 5) Then
                ' Returning False stops the enumeration at the first match.
                storehwnd = hwnd
                Return False
            End If
        End If
        Return True ' Enumeration should continue
    End Function
    Public Function FindWindowWild(ByVal sWild As String,
       windowHWNDToEnumerate As IntPtr,
       Optional bMatchCase As Boolean = True) As Integer
        ' Searches the visible child windows for a title whose first 5 characters match the pattern
        ' Returns hwnd i.e window handle of matching window
        sPattern = sWild
        ' Clearing this makes a search with no match return 0 rather than an earlier result.
        storehwnd = IntPtr.Zero
        If Not bMatchCase Then sPattern = UCase(sPattern)
        Dim rc As Integer
        ' CLng(True) is -1, so lParam is nonzero when matching case and 0 otherwise. Results go
        ' through module fields, so only one search can run at a time.
        searchingChildren = True
        rc = EnumChildWindows(windowHWNDToEnumerate, AddressOf EnumWinProc, CType(CLng(bMatchCase), IntPtr))
        searchingChildren = False

        Return CType(storehwnd, Integer)
    End Function
    Public Sub SetForegroundWindow(ByVal hwnd As IntPtr)

        ' Making the window topmost and then clearing that flag lifts it above other windows
        ' without leaving it pinned there. The final call raises it again, this time allowing
        ' activation.
        SetWindowPos(hwnd, HWND_TOPMOST, 0, 0, 0, 0,
            SWP_NOACTIVATE Or SWP_NOMOVE Or SWP_NOSIZE)
        SetWindowPos(hwnd, HWND_NOTOPMOST, 0, 0, 0, 0,
            SWP_NOACTIVATE Or SWP_NOMOVE Or SWP_NOSIZE)
        SetWindowPos(hwnd, HWND_TOP, 0, 0, 0, 0,
            SWP_NOMOVE Or SWP_NOSIZE)
        SetForegroundWindow_ll(hwnd)
    End Sub

    Public Function MakeDWord(LoWord As Integer, HiWord As Integer) As Long
        ' WS_MAXIMIZEBOX is &H10000, so this multiply shifts HiWord up 16 bits. MakeDWord(3, 2) =
        ' &H20003 = 131075. The mask keeps only the low 16 bits of LoWord.
        Return (CLng(HiWord) * WS_MAXIMIZEBOX) Or (LoWord And &HFFFFL)
    End Function
End Module
