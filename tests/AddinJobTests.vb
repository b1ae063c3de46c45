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
    Private ReadOnly outlook As New Microsoft.Office.Interop.Outlook.Application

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
        addin = New SollaNix.AddinModule With {.HostApplication = outlook}
        addin.RaiseAddinStartupComplete()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If addin IsNot Nothing AndAlso Not SollaNix.Globals.isTerminating Then addin.adxOutlookEvents.RaiseQuit()
        For Each name In {"Name", "URL", "DatabaseId", "Username", "RememberPassword", "Password", "ActivitiesProfile"}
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

    ''' <summary>While the add-in runs, fills in and confirms the first shown form of type T.</summary>
    Private Sub Answer(Of T As Form)(ByVal fill As Action(Of T))
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim f As T = System.Windows.Forms.Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                   If f Is Nothing Then Return
                                   timer.Stop()
                                   fill(f)
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub TwoFactorLogonAsksForTheCode()
        server.AddUser("DB=TESTDB&USER=coder&PASSWORD=pw&TWOFACTOR=424242")
        Answer(Of SollaNix.frm2fa)(Sub(f)
                                       f.tbCode.Text = "424242"
                                       f.btnOK.PerformClick()
                                   End Sub)
        Start("coder", "pw")
        Assert.Contains("<TwoFactorCode>424242</TwoFactorCode>", Soap("Logon").Last())
        Assert.Equal(SollaNix.Globals.cred_api.SessionId, SollaNix.Globals.cred_web.SessionId)
    End Sub

    <Fact>
    Public Sub ExpiredPasswordIsResetThroughRest()
        server.AddUser("DB=TESTDB&USER=old&PASSWORD=pw&EXPIRED=1")
        Answer(Of SollaNix.frmChangePassword)(Sub(f)
                                                  f.tbCurrentPassword.Text = "pw"
                                                  f.tbNewPassword.Text = "pw2"
                                                  f.tbNewPasswordConfirm.Text = "pw2"
                                                  f.btnChange.PerformClick()
                                              End Sub)
        Start("old", "pw")
        Assert.Equal("pw2", server.Users().Single(Function(u) u("USER") = "old")("PASSWORD"))
        Assert.Equal("pw2", SollaNix.PersistantValues.Retrieve("Password", True))
        ' The add-in does not log on again after the reset; the next logon uses the new password.
        Assert.Null(SollaNix.Globals.cred_web)
    End Sub
End Class
