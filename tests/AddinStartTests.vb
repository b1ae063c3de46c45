Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports AddinExpress.MSO
Imports Xunit

' 011's start and its events, driven as the example host (examples/OutlookHost) drives them: the
' Outlook stand-in's Application is the host, AddinModule is created and AddinStartupComplete
' raised, then the controls' events. The server's SOAP logon is answered by a small listener here.
<Collection("UI")>
Public Class AddinStartTests
    Implements IDisposable

    Private ReadOnly server As New LogonListener
    Private ReadOnly addin As SollaNix.AddinModule

    Public Sub New()
        SollaNix.PersistantValues.Store("Name", "TESTDB")
        SollaNix.PersistantValues.Store("URL", server.Url)
        SollaNix.PersistantValues.Store("DatabaseId", "TESTDB")
        SollaNix.PersistantValues.Store("Username", "tester")
        SollaNix.PersistantValues.Store("RememberPassword", "1")
        SollaNix.PersistantValues.Store("Password", "secret", True)
        SollaNix.PersistantValues.Store("URL1", server.Url)
        SollaNix.PersistantValues.Store("DatabaseId1", "SECONDDB")
        SollaNix.PersistantValues.Store("Username1", "other")
        SollaNix.PersistantValues.Store("RememberPassword1", "1")
        SollaNix.PersistantValues.Store("Password1", "secret", True)
        SollaNix.Globals.isTerminating = False
        addin = New SollaNix.AddinModule With {.HostApplication = New Microsoft.Office.Interop.Outlook.Application}
        addin.RaiseAddinStartupComplete()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each name In {"Name", "URL", "DatabaseId", "Username", "RememberPassword", "Password"}
            SollaNix.PersistantValues.Store(name, "")
            SollaNix.PersistantValues.Store(name & "1", "")
        Next
        server.Dispose()
    End Sub

    ' One host session: a second start-up in the same process waits forever (the add-in keeps
    ' static state across a Quit, as one Outlook run has one add-in), so the events run in order.
    <Fact>
    Public Sub EachEventRunsItsHandlerInOneHostSession()
        ' Start-up: both stored connections logged on, the first current, the threads running.
        Assert.Same(addin, SollaNix.Globals.AddinModule_Ref)
        Assert.Equal("S-tester", SollaNix.Globals.cred_web.SessionId)
        Assert.Equal(server.Url, SollaNix.Globals.PCRlocationURL)
        Assert.Equal({"TESTDB", "SECONDDB"}, addin.AdxCommandBarDropDownDatabase.Items.ToArray())
        Assert.Equal("Logout", addin.Toolbar_Logout.Caption)
        Assert.True(SollaNix.Globals.bgcrawlercalendarsync.IsAlive)
        Assert.Equal(0, SollaNix.Globals.TALVINORLick.valid)

        ' A pick in the database list makes that database current.
        addin.AdxCommandBarDropDownDatabase.RaiseChange(2)
        Assert.Equal("SECONDDB", SollaNix.Globals.DatabaseId)
        Assert.Equal("S-other", SollaNix.Globals.cred_web.SessionId)
        Assert.Equal(1, addin.AdxRibbonDropDown_Database.SelectedItemIndex)

        ' The new-mail timer sends the crawlers rescanning.
        SollaNix.Globals.newMailflag = False
        SollaNix.Globals.newSentMailflag = False
        GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(addin.NewMailTimer, {EventArgs.Empty})
        Assert.True(SollaNix.Globals.newMailflag)
        Assert.True(SollaNix.Globals.newSentMailflag)

        ' Config opens one options form, from the toolbar or the ribbon.
        addin.Toolbar_Config.RaiseClick()
        Dim options As SollaNix.frmConfiguration = SollaNix.Globals.config
        Assert.True(options.Visible)
        addin.AdxRibbonButton_Config.RaiseOnClick()
        Assert.Same(options, SollaNix.Globals.config)
        options.Close()

        ' Quit logs off every database and stops the threads.
        addin.adxOutlookEvents.RaiseQuit()
        Assert.Contains("urn:Logoff", server.Actions)
        Assert.Null(SollaNix.Globals.cred_web)
        Assert.Equal("Login", addin.Toolbar_Logout.Caption)
        Assert.False(SollaNix.Globals.bgcrawlercalendarsync.IsAlive)
        Assert.False(SollaNix.Globals.bgprocessmailitems.IsAlive)
    End Sub
End Class

''' <summary>
''' The server's SOAP logon (gzip-encoded SOAP 1.1 at /pcrbin/API.exe): Logon gives a session named
''' after the user, GetConfigurations the base URL and start screen, Logoff succeeds.
''' </summary>
Friend Class LogonListener
    Implements IDisposable

    Private ReadOnly listener As New HttpListener
    Public ReadOnly Url As String
    Public ReadOnly Actions As New Concurrent.ConcurrentQueue(Of String)

    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        listener.Prefixes.Add(Url & "/")
        listener.Start()
        Threading.Tasks.Task.Run(AddressOf Serve)
    End Sub

    Private Sub Serve()
        Do While listener.IsListening
            Try
                Dim ctx As HttpListenerContext = listener.GetContext()
                Dim action As String = ctx.Request.Headers("SOAPAction").Trim(""""c)
                Dim body As String
                Using gz As New GZipStream(ctx.Request.InputStream, CompressionMode.Decompress), r As New StreamReader(gz)
                    body = r.ReadToEnd()
                End Using
                Actions.Enqueue(action)
                Dim user As String = Regex.Match(body, "<UserName>(.*?)</UserName>").Groups(1).Value
                Dim reply As String = ""
                Select Case action
                    Case "urn:Logon" : reply = "<LogonResponse><Credentials><UserName>" & user & "</UserName><SessionId>S-" & user & "</SessionId></Credentials></LogonResponse>"
                    Case "urn:GetConfigurations" : reply = "<GetConfigurationsResponse><Configurations><item>" & Url & "/pcrbin</item><item>1</item></Configurations></GetConfigurationsResponse>"
                    Case "urn:Logoff" : reply = "<LogoffResponse><Return>true</Return></LogoffResponse>"
                End Select
                Dim envelope As Byte() = Text.Encoding.UTF8.GetBytes("<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body>" & reply & "</s:Body></s:Envelope>")
                ctx.Response.ContentType = "application/x-gzip"
                Using gz As New GZipStream(ctx.Response.OutputStream, CompressionMode.Compress)
                    gz.Write(envelope, 0, envelope.Length)
                End Using
                ctx.Response.Close()
            Catch
            End Try
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class
