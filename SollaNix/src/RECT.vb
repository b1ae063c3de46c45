''' <summary>
''' The Win32 RECT the window calls (GetWindowRect, GetClientRect) fill in: edges in pixels.
''' </summary>
Public Structure RECT
    Public Left As Integer
    Public Top As Integer
    Public Right As Integer
    Public Bottom As Integer
End Structure
