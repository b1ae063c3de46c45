Imports System.Reflection
Imports System.Runtime.InteropServices

Module Mod_SelfRegister

	''' <summary>
	''' "/s" suppresses message boxes. "/u" unregisters, otherwise the assembly registers with its
	''' code base so COM finds it by file path.
	''' </summary>
	Sub Main(ByVal sArgs() As String)
		Dim RS As New RegistrationServices
		Dim A As [Assembly] = [Assembly].GetExecutingAssembly(), b As Boolean

		' Determine if the user wants us to register silently
		' (i.e., via silent install) or to display a dialog box
		If Array.IndexOf(sArgs, "/s") > -1 Then b = True

		If Array.IndexOf(sArgs, "/u") > -1 Then
			' Unregister assembly
			RS.UnregisterAssembly(A)
			' Inform user the assembly was unregistered successfully
			If Not b Then MsgBox("Unregistration Succeeded")
		Else
			' Register assembly
			RS.RegisterAssembly(A, AssemblyRegistrationFlags.SetCodeBase)
			' Inform user the assembly was registered successfully
			If Not b Then MsgBox("Registration Succeeded")
		End If

	End Sub

End Module
