' Stand-in for the recruiting server the controls call (alarm.exe, sched.exe, login.exe, ...): an
' HTTP server at the port given on the command line, with its records in memory
' (tasks with alarms; script records with an attachment, which scripts.exe sends and takes back;
' gsync.exe's contacts and events, in Gsync.vb; users of the SOAP service pcrbin/API.exe, Api.vb;
' osync.exe and outlook1.exe, the Outlook control's sync, rollups and tasks by date, OutlookControl.vb).
' license.exe always refuses; the licence host the add-in names reaches it as a proxy
' (http_proxy=http://127.0.0.1:<port>), so the server answers any host name.
' Each page the controls call is one Case in Serve; admin adds records and reads them back.
'   mono TestServer.exe <port>
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web

Module Server
    ''' <summary>
    ''' A task with an alarm: due at Due, for USER in database DB. The other fields are the tags
    ''' alarm.exe lists (T2, DUR, SUB, BODY, CD, JMP, ROLLTYPE, ROLLNAME; CAID, the candidate of a
    ''' sendout, ALARMS, its alarm code (Y, * completed, + attempted, H hidden), and MODIFIED, its last
    ''' change, for osync.exe and outlook1.exe), kept as text.
    ''' </summary>
    Private ReadOnly Tasks As New List(Of Specialized.NameValueCollection)
    Private ReadOnly Requests As New List(Of String)
    ''' <summary>A script record's attachment: its FILENAME and, in DATA, its bytes as base64.</summary>
    Private ReadOnly Scripts As New List(Of Specialized.NameValueCollection)
    Private NextId As Integer = 1
    Private ReadOnly US As New CultureInfo("en-US")
    Private ReadOnly Cp1252 As Encoding = Encoding.GetEncoding(1252)

    Sub Main(ByVal args() As String)
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Listening on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            If LCase(Path.GetFileName(context.Request.Url.AbsolutePath)) = "api.exe" Then Api.Serve(context, Requests) : Continue Do
            Dim reply As String
            Try
                reply = Serve(context.Request)
            Catch ex As Exception
                reply = "<code>500 " & ex.Message & "</code>"
            End Try
            If reply Is Nothing Then context.Response.StatusCode = 404 : reply = ""
            Dim bytes() As Byte = Encoding.UTF8.GetBytes(reply)
            context.Response.ContentType = "text/html; charset=utf-8"
            context.Response.KeepAlive = False
            context.Response.Close(bytes, False)
        Loop
    End Sub

    ' The admin form's fields, without its action.
    Private Function Fields(ByVal q As Specialized.NameValueCollection) As Specialized.NameValueCollection
        Dim record As New Specialized.NameValueCollection(q)
        record.Remove("action")
        Return record
    End Function

    ' A record of the admin form's fields, with the next ID, added to records; returns its ID.
    Private Function Add(ByVal records As List(Of Specialized.NameValueCollection), ByVal q As Specialized.NameValueCollection) As String
        Dim record As Specialized.NameValueCollection = Fields(q)
        record("ID") = CStr(NextId)
        NextId += 1
        records.Add(record)
        Return record("ID")
    End Function

    ' The query and a form body together, by name (case-insensitive); Nothing for an unknown page.
    Private Function Serve(ByVal request As HttpListenerRequest) As String
        Dim body As String = New StreamReader(request.InputStream, Encoding.UTF8).ReadToEnd()
        Dim q As Specialized.NameValueCollection = HttpUtility.ParseQueryString(request.Url.Query)
        q.Add(HttpUtility.ParseQueryString(body))
        Dim page As String = LCase(Path.GetFileName(request.Url.AbsolutePath))
        If page <> "admin" Then Requests.Add(request.HttpMethod & " " & request.Url.PathAndQuery & If(body = "", "", " " & body))
        Select Case page & " " & UCase(q("action"))
            Case "alarm.exe ALARM"
                Return DueTasks(q("uid"), q("db"))
            Case "alarm.exe KILLALARM"
                Dim task = Find(q("id"))
                If task Is Nothing Then Return "<code>404 Not Found</code>"
                Tasks.Remove(task)
                Return "<code>200 OK</code>"
            Case "sched.exe ALARMEDIT"
                Dim task = Find(q("taskid"))
                If task Is Nothing Then Return "<code>404 Not Found</code>"
                Dim due As Date = Date.Parse(q("date") & " " & q("time1"), US)
                task("DUE") = due.ToString("s")
                task("T2") = q("time2")
                task("DUR") = CStr(CInt((Date.Parse(q("time2"), US).TimeOfDay - due.TimeOfDay).TotalMinutes))
                ' Memo and subject come as base64 of their code page 1252 bytes.
                task("BODY") = Cp1252.GetString(Convert.FromBase64String(q("memo")))
                task("SUB") = Cp1252.GetString(Convert.FromBase64String(q("subject")))
                task("MODIFIED") = OutlookControl.Stamp(Now)
                Return "<status>Changes Were Saved.</status>"
            Case "sched.exe UPDATESNOOZE"
                Dim task = Find(q("taskid"))
                If task Is Nothing Then Return "<code>404 Not Found</code>"
                ' delay is the OLE date that lies the snooze span before 1/1/1980.
                Dim span As TimeSpan = #1/1/1980# - Date.FromOADate(Double.Parse(q("delay"), CultureInfo.InvariantCulture))
                task("DUE") = Now.Add(span).ToString("s")
                task("MODIFIED") = OutlookControl.Stamp(Now)
                Return "<status>Snoozed until " & Now.Add(span).ToString("g", US) & "</status>"
            Case "scripts.exe "
                Select Case UCase(q("i3"))
                    Case "OPEN"
                        ' The attachment as base64 of its zlib stream.
                        Dim script = Scripts.FirstOrDefault(Function(t) t("ID") = q("i6"))
                        If script Is Nothing Then Return Nothing
                        Return Convert.ToBase64String(ThroughZlib(Convert.FromBase64String(script("DATA")), 9))
                    Case "REUPLOAD"
                        Dim script = Scripts.FirstOrDefault(Function(t) t("ID") = q("sid"))
                        If script Is Nothing OrElse UCase(q("i1")) <> "ADMIN" Then Return "<RESULT>404</RESULT>"
                        script("FILENAME") = q("fname")
                        script("DATA") = Convert.ToBase64String(ThroughZlib(Convert.FromBase64String(q("data")), -1))
                        Return "<RESULT>200</RESULT>"
                End Select
            Case "gsync.exe " & UCase(q("action")), "admin ADDCONTACT", "admin ADDEVENT", "admin GSYNC"
                Return Gsync.Serve(page, q)
            Case "osync.exe "
                Return OutlookControl.Sync(body, Tasks)
            Case "outlook1.exe " & UCase(q("action"))
                Return OutlookControl.Outlook1(q, body, Tasks)
            Case "list.exe "
                ' The database picker's page: the users' databases (the one asked for chosen), a
                ' user and a password box, by the ids the picker reads.
                Return "<html><body><select id=""db"">" & String.Concat(Api.Users.Select(Function(u) u("DB")).Distinct().Select(Function(d) "<option" & If(d = q("uid"), " selected", "") & ">" & d & "</option>")) &
                       "</select><input id=""user""><input id=""pw"" type=""password""></body></html>"
            Case "login.exe "
                If q("uid") = "endsessionclose" Then Return "<code>200 OK</code>"
            Case "resetpassword "
                Return Api.ResetPassword(body)
            Case "admin ADDRECORD"
                Api.Records.Add(Fields(q))
                Return q("ID")
            Case "admin ACTIVITIES"
                Return Listing(Api.Activities)
            Case "admin USERS"
                Return Listing(Api.Users)
            Case "license.exe "
                ' The licence server never grants a licence: the answer does not start with "1".
                Return "0 No licence for this serial number"
            Case "admin ADDUSER"
                Api.Users.Add(Fields(q))
                Return q("USER")
            Case "admin ADDTASK"
                If q("MODIFIED") Is Nothing Then q("MODIFIED") = OutlookControl.Stamp(Now)
                Return Add(Tasks, q)
            Case "admin ADDSCRIPT"
                Return Add(Scripts, q)
            Case "admin SCRIPTS"
                Return Listing(Scripts)
            Case "admin TASKS"
                Return Listing(Tasks)
            Case "admin ROLLUPS"
                Return Listing(OutlookControl.Rollups)
            Case "admin REQUESTS"
                Return String.Join(vbLf, Requests)
        End Select
        Return Nothing
    End Function

    ' Records as admin listings them: one a line, as form fields.
    Private Function Listing(ByVal records As List(Of Specialized.NameValueCollection)) As String
        Return String.Join(vbLf, records.Select(Function(t) String.Join("&", t.AllKeys.Select(Function(k) k & "=" & HttpUtility.UrlEncode(t(k))))))
    End Function

    ' Deflates into a zlib stream at a level, or inflates one at level -1.
    Private Function ThroughZlib(ByVal data() As Byte, ByVal level As Integer) As Byte()
        Dim out As New MemoryStream
        Dim z As New zlib.ZOutputStream(out, level)
        z.Write(data, 0, data.Length)
        z.Close()
        Return out.ToArray()
    End Function

    Private Function Find(ByVal id As String) As Specialized.NameValueCollection
        Return Tasks.FirstOrDefault(Function(t) t("ID") = id)
    End Function

    ' The user's tasks that are due, as TASK1..TASKn tags, and in MINS the minutes until the next
    ' one falls due (at most 10).
    Private Function DueTasks(ByVal user As String, ByVal db As String) As String
        Dim mine = Tasks.Where(Function(t) String.Equals(t("USER"), user, StringComparison.OrdinalIgnoreCase) AndAlso t("DB") = db).ToList()
        Dim due = mine.Where(Function(t) Date.Parse(t("DUE")) <= Now).Take(50).ToList()
        Dim mins As Integer = 10
        For Each t In mine.Except(due)
            mins = Math.Max(1, Math.Min(mins, CInt(Math.Ceiling((Date.Parse(t("DUE")) - Now).TotalMinutes))))
        Next
        Dim out As New StringBuilder("<MINS>" & mins & "</MINS>")
        For i As Integer = 0 To due.Count - 1
            Dim t = due(i), at As Date = Date.Parse(t("DUE"))
            out.Append("<TASK" & (i + 1) & "><ID>" & t("ID") & "</ID><DATE>" & at.ToString("M/d/yyyy", US) & "</DATE><T1>" & at.ToString("h:mm tt", US) & "</T1><T2>" & t("T2") & "</T2><DUR>" & t("DUR") & "</DUR>")
            out.Append("<BODY>" & Convert.ToBase64String(Encoding.UTF8.GetBytes(t("BODY") & "")) & "</BODY><SUB>" & Convert.ToBase64String(Encoding.UTF8.GetBytes(t("SUB") & "")) & "</SUB>")
            out.Append("<CD>" & t("CD") & "</CD><JMP>" & t("JMP") & "</JMP><ROLLTYPE>" & t("ROLLTYPE") & "</ROLLTYPE><ROLLNAME>" & t("ROLLNAME") & "</ROLLNAME></TASK" & (i + 1) & ">")
        Next
        Return out.ToString()
    End Function
End Module
