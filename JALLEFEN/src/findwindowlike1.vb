' Finds a window whose title starts with given text by walking the window tree from the desktop,
' then raises it to the topmost z-order. FindWindowWildcard searches only while hwndstatic is -1;
' after that it reuses the cached handle and calls SetWindowPos with HWND_TOPMOST. FindWindowLike
' recurses into each window's children before testing the window itself. It keeps the recursion
' depth and a result in static variables, which its init argument resets.
Imports System.runtime.interopservices

Public Module findwindowlike1
    Private Const HWND_BOTTOM = 1
    Private Const SWP_NOACTIVATE = &H10
    Private Const SWP_SHOWWINDOW = &H40
    Private Const SWP_HIDEWINDOW = &H80
    Private Const SWP_FRAMECHANGED = &H20
    Private Const SWP_ASYNCWINDOWPOS = &H4000
    Private Const SWP_NOSIZE = &H1
    Private Const SWP_NOMOVE = &H2
    Public Declare Function SetWindowPos Lib "user32" Alias "SetWindowPos" _
                (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal Y As Integer, _
                ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    Public Declare Function SetFocusAPI Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As Integer) As Integer
    Public Declare Function GetWindow Lib "user32" Alias "GetWindow" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer
    Public Declare Function GetDesktopWindow Lib "user32" Alias "GetDesktopWindow" () As Integer
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    Public Declare Function GetParent Lib "user32" Alias "GetParent" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' These are the ANSI versions, so the caller passes a space-filled string as the buffer and
    ''' cuts it to the returned length.
    ''' </summary>
    Public Declare Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal hwnd As Integer, ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer
    Public Declare Function GetWindowText Lib "user32" _
            Alias "GetWindowTextA" (ByVal hwnd As Integer, _
            ByVal lpString As String, ByVal cch As Integer) As Integer
    Public Const GWL_ID = (-12)
    Public Const GW_HWNDNEXT = 2
    Public Const GW_CHILD = 5
    ' ---- pointers ------------------------------------
    Public hwndstatic As Integer = -1

    Private HWND_TOP As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Special insert-after values for SetWindowPos; -1 puts a window above all non-topmost windows
    ''' and keeps it there.
    ''' </summary>
    Private HWND_TOPMOST As New IntPtr(-1)
    Private HWND_NOTOPMOST As New IntPtr(-2)


    '-----------------------
    ' find hwnd by windowtitle 
    ' long as the goddamn window title begins with that characters 
    ' provided by user  (String must INITIALLY match)
    '-----------------------------------------------
    '11-09-2010 makes always on top
    Function FindWindowWildcard(ByVal windowtitle As String) As Integer
        Try
            Dim hwnds() As Integer
            Dim f1 As Integer
            f1 = 0
            If hwndstatic = -1 Then
                ' Passing init True clears the static recursion state left by any earlier search.
                f1 = FindWindowLike(hwnds, 0, windowtitle, "", 0, True)
            Else
                f1 = hwndstatic
            End If
            ' Only a positive handle is cached, so a result of 0 (no match) lets the next call
            ' search again.
            If f1 > 0 Then
                hwndstatic = f1
            End If
            ' With SWP_NOSIZE Or SWP_NOMOVE, 20, 20, 0, 0 are ignored and only the z-order
            ' changes.
            SetWindowPos(New IntPtr(f1), HWND_TOPMOST, 20, 20, 0, 0, SWP_NOSIZE Or SWP_NOMOVE)

            ' Returns 0 when no title matched, and -1 after an exception here or in
            ' FindWindowLike.
            Return f1
        Catch
            Return -1
        End Try
    End Function

    Function FindWindowLike(ByVal hWndArray() As Integer, ByVal hWndStart As Integer, ByVal _
          WindowText As String, ByVal Classname As String, ByVal ID As Integer, Optional ByVal init As Boolean = False) As Integer

        ' These statics are shared by every level of the recursion. CurLevel 0 marks the outermost
        ' call, which clears the result and starts from the desktop when hWndStart is 0.
        Static CurLevel As Integer  'recursive level
        Static hwnd As Integer
        Dim LastFound As Integer
        Dim hWnd2 As Integer, ctlID As IntPtr
        Dim s As String

        Try
            If init Then
                hwnd = 0
                CurLevel = 0
            End If
            If CurLevel = 0 Then
                hwnd = 0
                ReDim hWndArray(0)
                If hWndStart = 0 Then hWndStart = GetDesktopWindow

            End If
            '
            ' try first child window by default
            CurLevel = CurLevel + 1
            ' GW_CHILD gives the first child in z-order, and GW_HWNDNEXT then steps through its
            ' siblings.
            hWnd2 = GetWindow(hWndStart, GW_CHILD)

            '
            ' loop thru all the subwindows at this level
            Do Until hWnd2 = 0
                LastFound = FindWindowLike(hWndArray, hWnd2, _
                   WindowText, Classname, ID)

                '
                ' filter for this window using data provided
                s = Space(255)
                ' GetWindowText returns the number of characters copied into the 255-space buffer,
                ' which is used to cut off the padding.
                LastFound = GetWindowText(hWnd2, s, 255)
                s = Left$(s, LastFound)

                If GetParent(hWnd2) Then
                    LastFound = GetWindowLong(hWnd2, GWL_ID)
                    ctlID = New IntPtr(CLng("&H" & Hex(LastFound)))
                Else
                    ctlID = IntPtr.Zero
                End If
                ' Case-insensitive prefix match, so "Calc" matches "Calculator". An empty
                ' WindowText makes the outermost call return the first child of hWndStart.
                If Left$(s, Len(WindowText)).ToLower = WindowText.ToLower Then
                    Return hWnd2
                End If

                '
                ' get next in list
                hWnd2 = GetWindow(hWnd2, GW_HWNDNEXT)
            Loop

            ' Reached when no window at this level matched. hwnd is only ever cleared, so this
            ' returns 0.
            CurLevel = CurLevel - 1
            Return hwnd 'nothing found
        Catch
            Return -1
        End Try
    End Function
End Module
