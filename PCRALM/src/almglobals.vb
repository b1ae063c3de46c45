' Shared Win32 window declarations, code page and tray icon constants, and a helper that looks a
' value up with ParseXML once or twice in sequence.
Imports PCRALM.modShared
Imports briveRen
Imports Microsoft.VisualBasic.Compatibility.VB6

Module Almglobals


    Public Declare Function GetForegroundWindow Lib "user32" () As Integer
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function ShowWindow Lib "user32" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer


    ''' <summary>
    ''' This is the ANSI entry point, so lpBuffer must already hold nSize characters before the
    ''' call.
    ''' </summary>
    Private Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, _
     ByVal nSize As Integer) As Integer


    Public Const CP_ACP As Short = 0
    Public Const CP_OEMCP As Short = 1
    Public Const WC_NO_BEST_FIT_CHARS = &H400

    Public Const NIM_ADD = &H0
    Public Const NIM_MODIFY = &H1
    Public Const NIM_DELETE = &H2

    Public Const NIF_MESSAGE = &H1
    Public Const NIF_ICON = &H2
    Public Const NIF_TIP = &H4
    Public Const NIF_DOALL As Boolean = True

    Public Function OpenKey(ByRef apstring As String, ByRef Key1 As String, Optional ByRef Key2 As Object = Nothing) As String

        On Error Resume Next

        ' Key2 is searched for inside the result of the Key1 lookup. Because of On Error Resume
        ' Next, a failure returns the last assigned value.
        OpenKey = ParseXML(Key1, apstring, "", "")
        If Not IsNothing(Key2) Then
            OpenKey = ParseXML(Key2, OpenKey, "", "")
        End If

    End Function

End Module
