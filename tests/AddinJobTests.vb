Imports Xunit

' 011's jobs against the server stand-in (stubs/server, SOAP service pcrbin/API.exe), the add-in
' started as the example host (examples/OutlookHost) starts it: the connection stored in
' HKCU\Software\TELNEREX points at 127.0.0.1, AddinModule is created over the Outlook stand-in and
' AddinStartupComplete raised.
<Collection("UI")>
Public Class AddinJobTests
    Implements IDisposable

    Private ReadOnly server As New ServerStandIn
    Private addin As SollaNix.AddinModule

    Public Sub New()
        server.AddUser("DB=TESTDB&USER=tester&PASSWORD=secret&SECURITY=Administrator%3D0%3BData_Transfer%3D2&PREFERENCES=Use_Titles_Table_instead_of_On_The_Fly_Titles_Dropdown_Box%3D1")
    End Sub

    Private Sub Start(ByVal user As String, ByVal password As String)
        SollaNix.PersistantValues.Store("Name", "TESTDB")
        SollaNix.PersistantValues.Store("URL", server.Root)
        SollaNix.PersistantValues.Store("DatabaseId", "TESTDB")
        SollaNix.PersistantValues.Store("Username", user)
        SollaNix.PersistantValues.Store("RememberPassword", "1")
        SollaNix.PersistantValues.Store("Password", password, True)
        SollaNix.Globals.isTerminating = False
        addin = New SollaNix.AddinModule With {.HostApplication = New Microsoft.Office.Interop.Outlook.Application}
        addin.RaiseAddinStartupComplete()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If addin IsNot Nothing AndAlso Not SollaNix.Globals.isTerminating Then addin.adxOutlookEvents.RaiseQuit()
        For Each name In {"Name", "URL", "DatabaseId", "Username", "RememberPassword", "Password"}
            SollaNix.PersistantValues.Store(name, "")
        Next
        server.Dispose()
    End Sub

    Private Function Soap(ByVal action As String) As String()
        Return server.Requests().Where(Function(r) r.StartsWith("SOAP urn:" & action & " ")).ToArray()
    End Function

    <Fact>
    Public Sub StartUpLogsOnReadsTheConfigurationAndQuitLogsOff()
        Start("tester", "secret")
        Assert.StartsWith("S", SollaNix.Globals.cred_web.SessionId)
        Assert.Equal(2, Soap("Logon").Length)
        ' The server has no base URL yet, so the add-in writes its own back.
        Assert.Contains("<item>" & server.Root & "/pcrbin</item>", Assert.Single(Soap("SetConfigurations")))
        Assert.Equal(2, SollaNix.TALVINORAuthentication.User_Security(SollaNix.PCRAPI.UserSecurityList.Data_Transfer))
        Assert.Equal(1, SollaNix.TALVINORAuthentication.User_Preferences(SollaNix.PCRAPI.UserPreferenceList.Use_Titles_Table_instead_of_On_The_Fly_Titles_Dropdown_Box))
        addin.adxOutlookEvents.RaiseQuit()
        Assert.Equal(2, Soap("Logoff").Length)
        Assert.Null(SollaNix.Globals.cred_web)
        Assert.Equal("Login", addin.Toolbar_Logout.Caption)
    End Sub
End Class
