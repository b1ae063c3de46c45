Imports System.Net
Imports Xunit
Imports PCROEXP

' 012's Outlook control (PCROEXP.OUTLOOK) hosted in a form as PCRCTLSVR hosts it, over the Outlook
' and Word stand-ins, talking to the server stand-in (stubs/server).
<Collection("UI")>
Public Class OutlookControlTests
    Implements IDisposable

    Private ReadOnly server As New ServerStandIn
    Private ReadOnly host As New Form
    Private ReadOnly ctl As New OUTLOOK
    Private ReadOnly mapi As Object = CreateObject("Outlook.Application").GetNamespace("MAPI")
    Private ReadOnly tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)

    Public Sub New()
        ' The Outlook store is this process's and server ids start again with each server, so each
        ' test starts with an empty calendar and Deleted Items.
        For Each n As Integer In {9, 3}
            Dim items As IEnumerable = Folder(n).Items
            For Each item As Object In items.Cast(Of Object)().ToArray()
                item.Delete()
            Next
        Next
        host.Controls.Add(ctl)
        host.Show()
        Send("SETBASEURL", server.Root)
        Send("DATABASEID", "DB1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
        host.Dispose()
    End Sub

    Private Sub Send(ByVal action As String, ByVal arg As String)
        ctl.Dispatch_Message(New SerialObject With {.h_action = action, .data_arg1 = arg})
    End Sub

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
        Assert.Equal(server.Root, ctl.BaseURL)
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

    Private Function Appointments(ByVal subject As String) As Object
        Return Folder(9).Items.Restrict("[Subject] = '" & subject & "'")
    End Function

    ' Clicks Sync Now, which syncs on a thread of its own and enables the button again when done.
    Private Sub SyncNow()
        ctl.btnSyncNow.PerformClick()
        Assert.True(WaitFor(Function() ctl.btnSyncNow.Enabled, 90))
    End Sub

    <Fact>
    Public Sub SyncNowKeepsEachServerTaskOnceAndCarriesChangesBothWays()
        Dim ann As String = server.AddTask("USER=jdoe&DB=DB1&DUE=2027-01-05T09:00:00&DUR=30&SUB=Ann+" & tag & "&ALARMS=Y")
        Dim bob As String = server.AddTask("USER=jdoe&DB=DB1&DUE=2027-01-06T14:00:00&DUR=60&SUB=Bob+" & tag)
        Send("USERNAME", "jdoe")
        ctl.oText1.Text = Now.AddDays(-1).ToString()
        ctl.oCombo1.Text = "Import/Export Changes"

        SyncNow() : SyncNow() : SyncNow()

        Assert.Equal({1, 1}, {Appointments("Ann " & tag).Count, Appointments("Bob " & tag).Count})
        Assert.True(FindAppointment("[" & ann & "]").ReminderSet)
        Assert.Contains(server.Tasks().Count & " Record(s) To Sync From Server", ctl.SyncStatus1.Items.Cast(Of String))

        ' Changed on the server, a task comes back changed; changed in Outlook, it changes the server's.
        Using web As New WebClient
            web.DownloadString(server.Root & "/sched.exe?action=ALARMEDIT&taskid=" & ann & "&date=1/5/2027&time1=11:00 AM&time2=11:45 AM&memo=&subject=" & Uri.EscapeDataString(Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("Call Ann " & tag))))
        End Using
        Dim moved As Object = FindAppointment("[" & bob & "]")
        ' An appointment saved within a second of its creation counts as never edited.
        WaitFor(Function() Now > CDate(moved.CreationTime).AddSeconds(2.5), 5)
        moved.Start = #1/7/2027 4:00:00 PM#
        moved.Save()
        SyncNow()

        Assert.Equal(#1/5/2027 11:00:00 AM#, Appointments("Call Ann " & tag)(1).Start)
        Assert.Equal("2027-01-07T16:00:00", server.Task(bob)("DUE"))
    End Sub

    <Fact>
    Public Sub SyncKeepsOutlooksNewAndDeletedAppointmentsOnTheServer()
        Dim lunch As Object = NewAppointment("Lunch " & tag, Nothing)
        Send("USERNAME", "jdoe")
        ctl.oText1.Text = Now.AddDays(-1).ToString()
        ctl.oCombo1.Text = "Import Changes"

        SyncNow()
        Dim id As String = lunch.UserProperties("PCRID").Value
        Assert.Equal("2027-01-05T09:00:00", server.Tasks().Single(Function(t) t("SUB") = "Lunch " & tag AndAlso t("ID") = id)("DUE"))

        lunch.Delete()
        SyncNow()
        Assert.DoesNotContain(server.Tasks(), Function(t) t("ID") = id)
    End Sub

    <Fact>
    Public Sub SyncAppliesNothingUnlessTheServerSays200()
        Dim closed As New Sockets.TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        closed.Stop()
        Send("SETBASEURL", "http://127.0.0.1:" & CType(closed.LocalEndpoint, IPEndPoint).Port)
        Send("USERNAME", "jdoe")
        ctl.oText1.Text = "1/1/2020 10:00:00 AM"

        ctl.BG_Sync()

        Assert.Contains("Connection error- incomplete data transfer", ctl.SyncStatus1.Items.Cast(Of String))
        Assert.Equal("1/1/2020 10:00:00 AM", ctl.oText1.Text)
    End Sub

    <Fact>
    Public Sub ContactsImportedIntoARollupComeBackAsContactsOnExport()
        Dim leads As Object = Folder(10).Folders.Add("Leads " & tag)
        For Each first As String In {"Jane", "Raj"}
            Dim c As Object = leads.Items.Add(2)
            c.FirstName = first & tag
            c.LastName = "Smith"
            c.BusinessAddressCity = "Akron"
            c.Save()
        Next
        Dim back As Object = Folder(10).Folders.Add("Back " & tag)
        Send("USERNAME", "ZOUTLOOKZ$$Hot Leads")
        ctl.btnImportNow.PerformClick()
        ctl.TreeView1.SelectedNode = FindNode(ctl.TreeView1.Nodes, leads.Name)
        ClickAnsweringOk(ctl.btnImportNow)
        Assert.Equal({"Jane" & tag, "Raj" & tag}, server.Rollups().Select(Function(r) r("FIRSTNAME")))

        ClickAnsweringOk(ctl.btnExportNow)
        ctl.TreeView1.SelectedNode = FindNode(ctl.TreeView1.Nodes, back.Name)
        ClickAnsweringOk(ctl.btnExportNow)

        For Each r In server.Rollups()
            Dim c As Object = back.Items.Find("[CustomerId] = '" & r("ID") & "'")
            Assert.Equal("Smith, " & r("FIRSTNAME"), c.FileAs)
            Assert.Equal("Akron", c.BusinessAddressCity)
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

    ' A .doc resume goes through Word; a .txt one is its own text.
    <Theory>
    <InlineData("resume.doc")>
    <InlineData("resume.txt")>
    Public Sub ContactsFolderImportsIntoTheRollupWithTheResume(ByVal file As String)
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "oexp-" & tag)
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, file), "Jane Smith" & vbCrLf & "Engineer")
        IO.File.WriteAllText(IO.Path.Combine(dir, "notes.txt"), "met at the fair")
        Dim c As Object = CreateObject("Outlook.Application").CreateItem(2)
        c.FirstName = "Jane" & tag
        c.LastName = "Smith"
        c.Attachments.Add(IO.Path.Combine(dir, file))
        c.Attachments.Add(IO.Path.Combine(dir, "notes.txt"))
        c.Save()
        Send("USERNAME", "ZOUTLOOKZ$$Hot Leads")
        ctl.btnImportNow.PerformClick()
        ctl.TreeView1.SelectedNode = FindNode(ctl.TreeView1.Nodes, Folder(10).Name)
        ClickAnsweringOk(ctl.btnImportNow)

        Dim kept = server.Rollups().Single(Function(r) r("FIRSTNAME") = "Jane" & tag)
        Assert.Equal({"DB1", "Hot Leads", "Smith"}, {kept("DB"), kept("ROLLUP"), kept("LASTNAME")})
        Dim resumeTape As String = modShared.ParseXML("value", kept("R1"))
        Assert.StartsWith("||BR||", resumeTape)
        Dim parts() As String = Split(Mid(resumeTape, 7), "#!#!#!")
        Assert.StartsWith("{\rtf", modShared.DecompressString(modShared.DecodeBase64(parts(0))))
        Assert.Equal("Jane Smith" & vbLf & "Engineer", parts(1).Replace(vbCr, ""))
        Dim other As String = modShared.ParseXML("value", kept("A1"))
        Assert.Equal("met at the fair", modShared.DecompressString(modShared.DecodeBase64(Split(Mid(other, 7), "#!#!#!")(0))))
        Assert.EndsWith("#!#!#!notes.txt", other)
    End Sub

    <Fact>
    Public Sub TasksForADateRangeLoadIntoTheCalendar()
        server.AddTask("USER=jdoe&DB=DB1&DUE=2027-01-05T15:15:00&DUR=20&BODY=bring+CV&SUB=Screen+" & tag & "&ALARMS=%2B")
        server.AddTask("USER=jdoe&DB=DB1&DUE=2027-01-05T16:00:00&DUR=20&SUB=Hidden+" & tag & "&ALARMS=H")
        server.AddTask("USER=jdoe&DB=DB1&DUE=2027-01-08T09:00:00&DUR=20&SUB=Later+" & tag)
        Send("USERNAME", "ZOUTLOOKZ")
        ctl.Text1.Text = "jdoe"
        ctl.Text2.Text = "1/5/2027"
        ctl.Text3.Text = "1/6/2027"
        ctl.btnExportNow.PerformClick()

        Dim a As Object = Appointments("Screen " & tag & " (Attempted)")(1)
        Assert.Equal(#1/5/2027 3:15:00 PM#, a.Start)
        Assert.Equal(20, CInt(a.Duration))
        Assert.Equal("bring CV", a.Body)
        Assert.False(a.ReminderSet)
        Assert.Equal({0, 0}, {Appointments("Hidden " & tag).Count, Appointments("Later " & tag).Count})
    End Sub

    ' The page moves an appointment it pushed: PCRCTLSVR's control moves it in Outlook, and Sync Now
    ' (clicked as its user does) hands it to the server where it now lies.
    <Fact>
    Public Sub PageMovesThePushedAppointment()
        SaveSetting("PCRecruiter", "Thin", "SyncType", "Import/Export Changes")
        Dim dir As String = IO.Path.GetDirectoryName(New Uri(GetType(OutlookControlTests).Assembly.CodeBase).LocalPath)
        Using page As Process = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(dir, "PageHost.exe") & """ OUTLOOK") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .WorkingDirectory = dir})
            For Each c As String In {"BaseURL=" & server.Root, "DatabaseId=DB1", "Username=jdoe", "Create_Appointment|m-" & tag & "|1/8/2027|9:15 AM|30|call back|N|0|Call " & tag, "Move_Appointment|m-" & tag & "|1/9/2027|2:30 PM|50"}
                page.StandardInput.WriteLine(c)
                page.StandardOutput.ReadLine()
            Next
            ' Only the helper's Sync Now is to be seen.
            host.Hide()
            Application.DoEvents()
            Process.Start("xdotool", "search --sync --onlyvisible --name ""^Sync Now$"" mousemove --window %@ 8 8 click 1").WaitForExit()
            Assert.True(WaitFor(Function() server.Tasks().Any(Function(t) t("SUB") = "Call " & tag), 90))
            page.StandardInput.WriteLine("Destroy")
            page.StandardInput.Close()
            page.WaitForExit(30000)
        End Using
        Dim moved = server.Tasks().Single(Function(t) t("SUB") = "Call " & tag)
        Assert.Equal({"2027-01-09T14:30:00", "50"}, {moved("DUE"), moved("DUR")})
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
    Public Sub WeeklyAppointmentIsCreatedRecurring()
        Send("CREATEAPPOINTMENT", "<TASKID>w-" & tag & "</TASKID><TASKDATE>1/8/2027</TASKDATE><TASKTIME>9:00 AM</TASKTIME><TASKSUBJECT>Standup</TASKSUBJECT><RECURINTERVAL>W</RECURINTERVAL><RECURNUMBER>4</RECURNUMBER>")
        Dim a As Object = FindAppointment("w-" & tag)
        Assert.True(a.IsRecurring)
        Assert.Equal({1, 4}, {CInt(a.GetRecurrencePattern().RecurrenceType), CInt(a.GetRecurrencePattern().Occurrences)})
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

        ' A contact fetched from a rollup carries its customer id and no PCRID.
        Dim fetched As Object = CreateObject("Outlook.Application").CreateItem(2)
        fetched.CustomerID = "f-" & tag
        fetched.Save()
        Send("DELETECONTACT", "<CUSTOMERID>f-" & tag & "</CUSTOMERID>")
        Assert.Null(Folder(10).Items.Find("[CustomerId] = 'f-" & tag & "'"))
    End Sub
End Class
