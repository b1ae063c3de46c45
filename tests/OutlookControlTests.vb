Imports System.Net
Imports System.Threading
Imports Xunit
Imports PCROEXP

' 012's Outlook control (PCROEXP.OUTLOOK) hosted in a form as PCRCTLSVR hosts it, over the Outlook
' and Word stand-ins, talking to a tiny recruiting server on 127.0.0.1 that records each request
' and answers with Reply.
<Collection("UI")>
Public Class OutlookControlTests
    Implements IDisposable

    Private ReadOnly listener As New HttpListener
    Private ReadOnly baseUrl As String
    Private ReadOnly seen As New List(Of String)
    Private Reply As Func(Of String, String) = Function(r) ""
    Private ReadOnly host As New Form
    Private ReadOnly ctl As New OUTLOOK
    Private ReadOnly mapi As Object = CreateObject("Outlook.Application").GetNamespace("MAPI")
    Private ReadOnly tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)

    Public Sub New()
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        baseUrl = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        listener.Prefixes.Add(baseUrl & "/")
        listener.Start()
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
        host.Controls.Add(ctl)
        host.Show()
        Send("SETBASEURL", baseUrl)
        Send("DATABASEID", "DB1")
    End Sub

    ' Each request is kept as "METHOD /path?query body".
    Private Sub Serve()
        While listener.IsListening
            Dim c As HttpListenerContext
            Try
                c = listener.GetContext()
            Catch
                Return
            End Try
            Dim line As String = c.Request.HttpMethod & " " & WebUtility.UrlDecode(c.Request.RawUrl) & " " & New IO.StreamReader(c.Request.InputStream).ReadToEnd()
            SyncLock seen
                seen.Add(line)
            End SyncLock
            Dim b() As Byte = Text.Encoding.UTF8.GetBytes(Reply(line))
            c.Response.OutputStream.Write(b, 0, b.Length)
            c.Response.Close()
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
        host.Dispose()
    End Sub

    Private Sub Send(ByVal action As String, ByVal arg As String)
        ctl.Dispatch_Message(New SerialObject With {.h_action = action, .data_arg1 = arg})
    End Sub

    Private Function Requests(ByVal contains As String) As List(Of String)
        SyncLock seen
            Return seen.FindAll(Function(r) r.Contains(contains))
        End SyncLock
    End Function

    ' Clicks a button, answering OK to the message boxes it shows.
    Private Sub ClickAnsweringOk(ByVal b As Button)
        Dim answer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If f.GetType().Name.Contains("MessageBox") Then f.DialogResult = DialogResult.OK
                                    Next
                                End Sub
        answer.Start()
        b.PerformClick()
        answer.Dispose()
    End Sub

    Private Function Folder(ByVal n As Integer) As Object
        Return mapi.GetDefaultFolder(n)
    End Function

    Private Function NewAppointment(ByVal subject As String, ByVal pcrid As String) As Object
        Dim a As Object = CreateObject("Outlook.Application").CreateItem(1)
        a.Subject = subject
        a.Start = #1/5/2027 9:00:00 AM#
        a.Duration = 30
        If pcrid IsNot Nothing Then
            a.UserProperties.Add("PCRID", 1, True)
            a.UserProperties("PCRID").Value = pcrid
        End If
        a.Save()
        Return a
    End Function

    Private Function FindAppointment(ByVal pcrid As String) As Object
        Return Folder(9).Items.Find("[PCRID] = '" & pcrid & "'")
    End Function

    <Fact>
    Public Sub HostSetupPicksThePanelAndDestroySavesTheSyncType()
        Send("USERNAME", "jdoe")
        Assert.Equal(baseUrl, ctl.BaseURL)
        Assert.Equal("DB1", ctl.DatabaseId)
        Assert.Equal(0, ctl.OutlookSyncPanel.Left)
        Assert.False(ctl.Text1.Visible)
        Assert.False(ctl.OultlookImportPanel.Visible)

        Send("USERNAME", "!!jdoe - boss")
        Assert.Equal("jdoe", ctl.UserName)

        Send("USERNAME", "ZOUTLOOKZ$$Hot Leads")
        Assert.True(ctl.OultlookImportPanel.Visible)

        ctl.oCombo1.Text = "Export Changes"
        Send("DESTROY", Nothing)
        Assert.True(ctl.IsDisposed)
        Assert.Equal("Export Changes", GetSetting("PCRecruiter", "Thin", "SyncType", ""))
    End Sub

    <Fact>
    Public Sub SyncNowMovesAChangedAppointmentEachWay()
        Dim local As Object = NewAppointment("Lunch " & tag, Nothing)
        NewAppointment("Call " & tag, "[b-" & tag & "]")
        Dim later As String = Now.AddHours(1).ToString("yyyy/MM/dd HH:mm:ss")
        Reply = Function(r) "<RESULT>200</RESULT><RETURNCOUNT>2</RETURNCOUNT>" &
            "<ITEM1><ACTION>M</ACTION><ID>[b-" & tag & "]</ID><MODIFIED>" & later & "</MODIFIED><DATE>2027/01/06</DATE><BEG>10:30</BEG><DUR>45</DUR><SUBJECT>Moved " & tag & "</SUBJECT><BODY>new time</BODY><ALARM>Y</ALARM></ITEM1>" &
            "<ITEM2><ACTION>M</ACTION><ID>[c-" & tag & "]</ID><MODIFIED>" & later & "</MODIFIED><DATE>2027/01/07</DATE><BEG>14:00</BEG><DUR>60</DUR><SUBJECT>Interview " & tag & "</SUBJECT><BODY></BODY><ALARM>*</ALARM></ITEM2>"
        Send("USERNAME", "jdoe")
        ctl.oText1.Text = Now.AddDays(-1).ToString()
        ctl.oCombo1.Text = "Import/Export Changes"

        ' Sync Now runs the sync on its own thread and enables the button again when done.
        ctl.btnSyncNow.PerformClick()
        Dim deadline As Date = Now.AddSeconds(90)
        Do While Not ctl.btnSyncNow.Enabled AndAlso Now < deadline
            Application.DoEvents()
        Loop

        Dim post As String = Requests("POST /osync.exe").Single()
        Assert.Contains("<DatabaseId>DB1</DatabaseId><VER>", post)
        Assert.Contains("<UserName>jdoe</UserName>", post)
        Assert.Contains("<ACTION>M</ACTION><ID>" & local.UserProperties("PCRID").Value & "</ID>", post)
        Assert.Contains("<SUBJECT>Lunch " & tag & "</SUBJECT>", post)
        Dim moved As Object = FindAppointment("[b-" & tag & "]")
        Assert.Equal("Moved " & tag, moved.Subject)
        Assert.Equal(#1/6/2027 10:30:00 AM#, moved.Start)
        Assert.Equal(45, CInt(moved.Duration))
        Assert.True(moved.ReminderSet)
        Dim created As Object = FindAppointment("[c-" & tag & "]")
        Assert.Equal("Completed", created.Location)
        Assert.Contains("Synchronization Complete", ctl.SyncStatus1.Items.Cast(Of String))
        Assert.True(IsDate(GetSetting("PCRecruiter", "Thin", "LastSync", "")))
    End Sub

    <Fact>
    Public Sub SyncSendsLocalDeletionsAndAppliesTheServers()
        NewAppointment("Gone " & tag, "[d-" & tag & "]").Delete()
        NewAppointment("Dropped " & tag, "[e-" & tag & "]")
        Reply = Function(r) "<RESULT>200</RESULT><RETURNCOUNT>1</RETURNCOUNT><ITEM1><ACTION>D</ACTION><ID>[e-" & tag & "]</ID></ITEM1>"
        Send("USERNAME", "jdoe")
        ctl.oText1.Text = Now.AddDays(-1).ToString()
        ctl.oCombo1.Text = "Import Changes"

        ctl.BG_Sync()

        Dim post As String = Requests("POST /osync.exe").Single()
        Assert.Contains("<IMPORT>NO</IMPORT>", post)
        Assert.Contains("<ACTION>D</ACTION><ID>[d-" & tag & "]</ID>", post)
        Assert.Null(FindAppointment("[e-" & tag & "]"))
    End Sub

    <Fact>
    Public Sub TaskSyncSendsTasksAndCreatesTheServers()
        Dim local As Object = CreateObject("Outlook.Application").CreateItem(3)
        local.Subject = "Follow up " & tag
        local.DueDate = #1/9/2027#
        local.Save()
        Reply = Function(r) "<RESULT>200</RESULT><RETURNCOUNT>1</RETURNCOUNT><ITEM1><ACTION>M</ACTION><ID>[t-" & tag & "]</ID><BEG>2027/01/04</BEG><DUEDATE>2027/01/11</DUEDATE><STATUS>1</STATUS><PRIORITY>2</PRIORITY><SUBJECT>Send offer " & tag & "</SUBJECT><BODY></BODY><ALARM>Y</ALARM></ITEM1>"
        Send("USERNAME", "jdoe")
        ctl.isTask = True
        ctl.oText1.Text = Now.AddDays(-1).ToString()
        ctl.oCombo1.Text = "Import/Export Changes"

        ctl.BG_Sync()

        Dim post As String = Requests("POST /osync.exe").Single()
        Assert.Contains("<IsTask>true</IsTask>", post)
        Assert.Contains("<ID>" & local.UserProperties("PCRID").Value & "</ID><MODIFIED>", post)
        Assert.Contains("<DUEDATE>2027/01/09 00:00:00</DUEDATE><BODY></BODY><SUBJECT>Follow up " & tag & "</SUBJECT>", post)
        Dim created As Object = Folder(13).Items.Find("[PCRID] = '[t-" & tag & "]'")
        Assert.Equal("Send offer " & tag, created.Subject)
        Assert.Equal(#1/11/2027#, created.DueDate)
        Assert.Equal(2, CInt(created.Importance))
        Assert.True(created.ReminderSet)
    End Sub

    <Fact>
    Public Sub SyncAppliesNothingUnlessTheServerSays200()
        NewAppointment("Kept " & tag, "[f-" & tag & "]")
        Reply = Function(r) "<RESULT>500</RESULT><ITEM1><ACTION>D</ACTION><ID>[f-" & tag & "]</ID></ITEM1>"
        Send("USERNAME", "jdoe")
        ctl.oText1.Text = "1/1/2020 10:00:00 AM"

        ctl.BG_Sync()

        Assert.NotNull(FindAppointment("[f-" & tag & "]"))
        Assert.Contains("Connection error- incomplete data transfer", ctl.SyncStatus1.Items.Cast(Of String))
        Assert.Equal("1/1/2020 10:00:00 AM", ctl.oText1.Text)
    End Sub

    <Fact>
    Public Sub RollupOfTwoCandidatesLandsAsTwoContacts()
        Reply = Function(r)
                    If r.Contains("action=ROLLUP&") Then Return "<RECORDCOUNT>2</RECORDCOUNT><Candidate1>1" & tag & "</Candidate1><Candidate2>2" & tag & "</Candidate2>"
                    Dim id As String = r.Substring(r.IndexOf("&id=") + 4).Split(" "c)(0)
                    Return "<CANDIDATEID>" & id & "</CANDIDATEID><COMPANYNAME>Acme</COMPANYNAME><FIRSTNAME>Jane" & id & "</FIRSTNAME><LASTNAME>Smith</LASTNAME><EMAILADDRESS>jane@acme.test</EMAILADDRESS><COCITY>Akron</COCITY><CELLPHONE>555-0100</CELLPHONE>"
                End Function
        Send("USERNAME", "ZOUTLOOKZ$$Hot Leads")
        ClickAnsweringOk(ctl.btnExportNow)
        ctl.TreeView1.SelectedNode = FindNode(ctl.TreeView1.Nodes, Folder(10).Name)
        ClickAnsweringOk(ctl.btnExportNow)

        Assert.Single(Requests("action=ROLLUP&rollup=Hot Leads"))
        For Each id As String In {"1" & tag, "2" & tag}
            Dim c As Object = Folder(10).Items.Find("[CustomerId] = '" & id & "'")
            Assert.Equal("Smith, Jane" & id, c.FileAs)
            Assert.Equal("Akron", c.BusinessAddressCity)
            Assert.Equal("555-0100", c.MobileTelephoneNumber)
        Next
        Assert.Equal("Finished 2 records exported.", ctl.txtOLExpStatus.Text)
    End Sub

    Private Shared Function FindNode(ByVal nodes As TreeNodeCollection, ByVal name As String) As TreeNode
        For Each n As TreeNode In nodes
            If n.Text = name Then Return n
            Dim found As TreeNode = FindNode(n.Nodes, name)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub ContactsFolderImportsIntoTheRollupWithTheResumeThroughWord()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "oexp-" & tag)
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "resume.doc"), "Jane Smith" & vbCrLf & "Engineer")
        IO.File.WriteAllText(IO.Path.Combine(dir, "notes.txt"), "met at the fair")
        Dim c As Object = CreateObject("Outlook.Application").CreateItem(2)
        c.FirstName = "Jane" & tag
        c.LastName = "Smith"
        c.Attachments.Add(IO.Path.Combine(dir, "resume.doc"))
        c.Attachments.Add(IO.Path.Combine(dir, "notes.txt"))
        c.Save()
        Send("USERNAME", "ZOUTLOOKZ$$Hot Leads")
        ctl.btnImportNow.PerformClick()
        ctl.TreeView1.SelectedNode = FindNode(ctl.TreeView1.Nodes, Folder(10).Name)
        ClickAnsweringOk(ctl.btnImportNow)

        Dim post As String = Requests("<S1>Jane" & tag & "</S1>").Single()
        Assert.StartsWith("POST /outlook1.exe <TALVINOR-ID>DB1</TALVINOR-ID><ACTION>WRITE</ACTION><ROLLUP>Hot Leads</ROLLUP><VERSION>3</VERSION><PAYLOAD>", post)
        Dim resumeTape As String = modShared.ParseXML("value", modShared.ParseXML("R1", post))
        Assert.StartsWith("||BR||", resumeTape)
        Dim parts() As String = Split(Mid(resumeTape, 7), "#!#!#!")
        Assert.StartsWith("{\rtf", modShared.DecompressString(modShared.DecodeBase64(parts(0))))
        Assert.Equal("Jane Smith" & vbLf & "Engineer", parts(1).Replace(vbCr, ""))
        Dim other As String = modShared.ParseXML("value", modShared.ParseXML("A1", post))
        Assert.Equal("met at the fair", modShared.DecompressString(modShared.DecodeBase64(Split(Mid(other, 7), "#!#!#!")(0))))
        Assert.EndsWith("#!#!#!notes.txt", other)
    End Sub

    <Fact>
    Public Sub TasksForADateRangeLoadIntoTheCalendar()
        Reply = Function(r) "<TASKCOUNT>2</TASKCOUNT>" &
            "<TASK1><TASKID>t1-" & tag & "</TASKID><DATE>1/5/2027</DATE><TIME>3:15 PM</TIME><DURATION>20</DURATION><NOTES>bring CV</NOTES><SUBJECT>Screen " & tag & "</SUBJECT><ALARMS>+</ALARMS></TASK1>" &
            "<TASK2><TASKID>t2-" & tag & "</TASKID><DATE>1/5/2027</DATE><TIME>4:00 PM</TIME><SUBJECT>Hidden</SUBJECT><ALARMS>H</ALARMS></TASK2>"
        Send("USERNAME", "ZOUTLOOKZ")
        ctl.Text1.Text = "jdoe"
        ctl.Text2.Text = "1/5/2027"
        ctl.Text3.Text = "1/6/2027"
        ctl.btnExportNow.PerformClick()

        Assert.Single(Requests("GET /outlook1.exe?uid=DB1&User=jdoe&BegDate=2027/01/05 00:00:00&EndDate=2027/01/06 00:00:00"))
        Dim a As Object = FindAppointment("t1-" & tag)
        Assert.Equal("Screen " & tag & " (Attempted)", a.Subject)
        Assert.Equal(#1/5/2027 3:15:00 PM#, a.Start)
        Assert.Equal(20, CInt(a.Duration))
        Assert.False(a.ReminderSet)
        Assert.Null(FindAppointment("t2-" & tag))
    End Sub

    <Fact>
    Public Sub AppointmentIsCreatedMovedUnalarmedAndDeleted()
        Send("CREATEAPPOINTMENT", "<TASKID>p-" & tag & "</TASKID><TASKDATE>1/8/2027</TASKDATE><TASKTIME>9:15 AM</TASKTIME><TASKDURATION>30</TASKDURATION><TASKNOTES>call back</TASKNOTES><TASKALARMS>Y</TASKALARMS><TASKALARMDELAY>10</TASKALARMDELAY><TASKSUBJECT>Call " & tag & "</TASKSUBJECT>")
        Dim a As Object = FindAppointment("p-" & tag)
        Assert.Equal("Call " & tag, a.Subject)
        Assert.Equal(#1/8/2027 9:15:00 AM#, a.Start)
        Assert.True(a.ReminderSet)
        Assert.Equal(10, CInt(a.ReminderMinutesBeforeStart))

        Send("MOVEAPPOINTMENT", "<TASKID>p-" & tag & "</TASKID><TASKDATE>1/9/2027</TASKDATE><TASKTIME></TASKTIME><TASKDURATION>50</TASKDURATION>")
        Assert.Equal(#1/9/2027 9:15:00 AM#, FindAppointment("p-" & tag).Start)
        Assert.Equal(50, CInt(FindAppointment("p-" & tag).Duration))

        Send("REMOVEALARM", "<TASKID>p-" & tag & "</TASKID>")
        Assert.False(FindAppointment("p-" & tag).ReminderSet)

        Send("DELETEAPPOINTMENT", "<TASKID>p-" & tag & "</TASKID>")
        Assert.Null(FindAppointment("p-" & tag))
    End Sub

    <Fact>
    Public Sub AlarmCodesMarkTheSubjectOrDefaultTheReminder()
        Send("CREATEAPPOINTMENT", "<TASKID>q-" & tag & "</TASKID><TASKDATE>1/8/2027</TASKDATE><TASKTIME>1:00 PM</TASKTIME><TASKNOTES>" & New String("n"c, 60) & "</TASKNOTES><TASKALARMS>*</TASKALARMS>")
        Assert.Equal(New String("n"c, 50) & "... (Completed)", FindAppointment("q-" & tag).Subject)
        Assert.False(FindAppointment("q-" & tag).ReminderSet)

        Send("CREATEAPPOINTMENT", "<TASKID>q-" & tag & "</TASKID><TASKDATE>1/8/2027</TASKDATE><TASKTIME>1:00 PM</TASKTIME><TASKALARMS>Y</TASKALARMS><TASKALARMDELAY>0</TASKALARMDELAY><TASKSUBJECT>Again</TASKSUBJECT>")
        Assert.Equal("Again", FindAppointment("q-" & tag).Subject)
        Assert.Equal(15, CInt(FindAppointment("q-" & tag).ReminderMinutesBeforeStart))
    End Sub

    <Fact>
    Public Sub ContactIsCreatedUpdatedAndDeleted()
        Dim xml As String = "<CUSTOMERID>k-" & tag & "</CUSTOMERID><COMPANYNAME>Acme</COMPANYNAME><FIRSTNAME>Ann</FIRSTNAME><LASTNAME>Lee</LASTNAME><BUSINESSADDRESS1>1 Main St</BUSINESSADDRESS1><BUSINESSCITY>Akron</BUSINESSCITY><BUSINESSFAX>555-0199</BUSINESSFAX>"
        Send("CREATECONTACT", xml)
        Send("CREATECONTACT", "<CUSTOMERID>k-" & tag & "</CUSTOMERID><JOBTITLE>Buyer</JOBTITLE>")
        Dim c As Object = Folder(10).Items.Find("[PCRID] = 'k-" & tag & "'")
        Assert.Equal("Lee, Ann", c.FileAs)
        Assert.Equal("Acme", c.CompanyName)
        Assert.Equal("Akron", c.BusinessAddressCity)
        Assert.Equal("1 Main St ", c.BusinessAddressStreet)
        Assert.Equal("Buyer", c.JobTitle)

        Send("DELETECONTACT", "<CUSTOMERID>k-" & tag & "</CUSTOMERID>")
        Assert.Null(Folder(10).Items.Find("[PCRID] = 'k-" & tag & "'"))
    End Sub
End Class
