' Shared public state (a flag, a string array, a registry root handle) plus a routine that briefly
' shows then clears the wait cursor.
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility.VB6


Module Additional
	Public HeaderOn As Boolean
	Public Const HKEY_LOCAL_MACHINE As Int32 = &H80000002
	''' <summary>
	''' Indices run 0 to 2000, so 2001 slots.
	''' </summary>
	Public Fields(2000) As String
	
	Public Sub NavigateS(ByRef Dummy As Short, ByVal WebPageURL As String)
		On Error Resume Next
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor ' arrow with hourglass
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
End Module
