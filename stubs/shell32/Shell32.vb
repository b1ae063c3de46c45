' Stand-in for shell32's FindExecutable (shell32 is not on this machine): the program the
' registry associates with a file's type, looked up as the Windows shell does it:
' HKEY_CLASSES_ROOT\<.ext> names a class, and that class's shell\open\command names the program.
Imports Microsoft.Win32

Public Module Shell32
    Private Const SE_ERR_FNF As Integer = 2
    Private Const SE_ERR_NOASSOC As Integer = 31

    ' Returns a value over 32 and the program's path in lpResult, or an SE_ERR_ code.
    Public Function FindExecutable(ByVal lpFile As String, ByVal lpDirectory As String, ByRef lpResult As String) As Integer
        If Not IO.File.Exists(IO.Path.Combine(If(lpDirectory, ""), lpFile)) Then Return SE_ERR_FNF
        Dim fileclass As String = TryCast(Registry.ClassesRoot.OpenSubKey(IO.Path.GetExtension(lpFile))?.GetValue(""), String)
        If String.IsNullOrEmpty(fileclass) Then Return SE_ERR_NOASSOC
        Dim command As String = TryCast(Registry.ClassesRoot.OpenSubKey(fileclass & "\shell\open\command")?.GetValue(""), String)
        If String.IsNullOrEmpty(command) Then Return SE_ERR_NOASSOC
        ' The program is the command's first word, or its first quoted part.
        lpResult = If(command.StartsWith(""""), command.Substring(1, command.IndexOf(""""c, 1) - 1), command.Split(" "c)(0))
        Return 42
    End Function
End Module
