Imports Microsoft.Win32
Imports System.Security.Cryptography


Module PersistantValues
    ''' <summary>
    ''' Returns "" when the value is missing, is not Base64 or fails to decrypt, because every error
    ''' is caught here.
    ''' </summary>
    Public Function Retrieve(ByVal name As String, Optional decryptdata As Boolean = False) As String

            Try
            ' The decrypt flag must match the one passed to Store. CurrentUser scope and the same
            ' entropy bytes mean only this Windows account can read it back.
            If decryptdata = True Then
                Return Extensions.UTF8ToUTF16(
                    ProtectedData.Unprotect(Convert.FromBase64String(Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("TELNEREX").GetValue("PERSIST_" & name)), UTF16ToUTF8("SollaNix"), DataProtectionScope.CurrentUser))

            Else
                Return Extensions.UTF8ToUTF16(
                    Convert.FromBase64String(Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("TELNEREX").GetValue("PERSIST_" & name)))

            End If
            Catch
            Return ""
            End Try
    End Function
    ''' <summary>
    ''' Values go under HKCU\Software\TELNEREX as Base64 text, named "PERSIST_" plus name.
    ''' </summary>
    Public Sub Store(name As String, value As String, Optional encryptdata As Boolean = False)
        Try
            Dim val As String
            If encryptdata = True Then
                val = Convert.ToBase64String(ProtectedData.Protect(UTF16ToUTF8(value), UTF16ToUTF8("SollaNix"), DataProtectionScope.CurrentUser))
            Else
                val = Convert.ToBase64String(UTF16ToUTF8(value))
            End If

            ' An empty plain value encodes to "", so its entry is deleted instead of written.
            ' Retrieve then returns "" either way.
            If Len(val) = 0 Then
                Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("TELNEREX").DeleteValue("PERSIST_" & name, False)
            Else
                Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey("TELNEREX").SetValue("PERSIST_" & name, val)
            End If

        Catch ex As Exception
            ' Failures are logged and not rethrown, so callers cannot tell that a write failed.
            Error_Logging.Log_Error("")
        End Try
    End Sub

End Module
