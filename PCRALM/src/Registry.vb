Imports Microsoft.Win32

''' <summary>
''' Reads one value from the registry. root is a Win32 hive handle such as &amp;H80000001
''' (HKEY_CURRENT_USER). Returns False when the key or the value is missing.
''' </summary>
Module Registry
    Public Function GetKeyValue(ByVal root As Integer, ByVal keyName As String, ByVal valueName As String, ByRef keyValue As String) As Boolean
        Dim hive As RegistryKey
        Select Case root
            Case &H80000000 : hive = Microsoft.Win32.Registry.ClassesRoot
            Case &H80000001 : hive = Microsoft.Win32.Registry.CurrentUser
            Case &H80000002 : hive = Microsoft.Win32.Registry.LocalMachine
            Case &H80000003 : hive = Microsoft.Win32.Registry.Users
            Case Else : Return False
        End Select
        Using key As RegistryKey = hive.OpenSubKey(keyName)
            If key Is Nothing OrElse key.GetValue(valueName) Is Nothing Then Return False
            keyValue = CStr(key.GetValue(valueName))
            Return True
        End Using
    End Function
End Module
