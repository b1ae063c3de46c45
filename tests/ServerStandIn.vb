Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' Runs the server stand-in (stubs/server, TestServer.exe) on a free port for one test; adds
' records through its admin page and reads them back.
Public Class ServerStandIn
    Implements IDisposable

    Private ReadOnly server As Process
    Public ReadOnly Root As String

    Public Sub New()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim exe As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(ServerStandIn).Assembly.CodeBase).LocalPath), "TestServer.exe")
        server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        server.StandardOutput.ReadLine()
        Root = "http://127.0.0.1:" & port
    End Sub

    Private Function Admin(ByVal action As String, Optional ByVal fields As String = "") As String
        Using web As New WebClient
            Return web.UploadString(Root & "/admin?action=" & action, fields)
        End Using
    End Function

    ''' <summary>Adds a task from form fields (USER, DB, DUE, T2, DUR, SUB, BODY, CD, JMP, ...); returns its ID.</summary>
    Public Function AddTask(ByVal fields As String) As String
        Return Admin("ADDTASK", fields)
    End Function

    ''' <summary>Adds a user of the SOAP service from form fields (DB, USER, PASSWORD, SECURITY, PREFERENCES).</summary>
    Public Sub AddUser(ByVal fields As String)
        Admin("ADDUSER", fields)
    End Sub

    ' An admin listing, one record a line as form fields.
    Private Function Listing(ByVal action As String) As List(Of NameValueCollection)
        Return Split(Admin(action), vbLf).Where(Function(l) l <> "").Select(Function(l) Web.HttpUtility.ParseQueryString(l)).ToList()
    End Function

    Public Function Users() As List(Of NameValueCollection)
        Return Listing("USERS")
    End Function

    ''' <summary>Adds a record from form fields (TYPE, ID, EMAIL).</summary>
    Public Sub AddRecord(ByVal fields As String)
        Admin("ADDRECORD", fields)
    End Sub

    Public Function Activities() As List(Of NameValueCollection)
        Return Listing("ACTIVITIES")
    End Function

    Public Function Tasks() As List(Of NameValueCollection)
        Return Listing("TASKS")
    End Function

    ''' <summary>The records outlook1.exe keeps in rollups (DB, ROLLUP, ID, the contact's tags, R1…/A1… attachments).</summary>
    Public Function Rollups() As List(Of NameValueCollection)
        Return Listing("ROLLUPS")
    End Function

    Public Function Task(ByVal id As String) As NameValueCollection
        Return Tasks().FirstOrDefault(Function(t) t("ID") = id)
    End Function

    ''' <summary>The requests the server was sent, one "METHOD path?query [body]" each.</summary>
    Public Function Requests() As String()
        Return Split(Admin("REQUESTS"), vbLf)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.Dispose()
    End Sub
End Class
