Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

' 011's start, events and jobs from Outlook's example host (examples/OutlookHost) against the server
' stand-in (stubs/server, SOAP service pcrbin/API.exe): the host stores the connection it is given
' (HKCU\Software\TELNEREX, pointed at 127.0.0.1), creates the add-in over the Outlook stand-in,
' raises start-up, then one event a line, printing "<event>: <windows, Login/Logout, database>".
<Collection("UI")>
Public Class OutlookHostTests
    Implements IDisposable

    Private ReadOnly server As New ServerStandIn
    ' A home of its own: the stored connections, the add-in's folder and its scan marks.
    Private ReadOnly home As String = Path.Combine(Path.GetTempPath(), "outlookhost-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        server.AddUser("DB=TESTDB&USER=tester&PASSWORD=secret&SECURITY=Data_Transfer%3D2")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
        If Directory.Exists(home) Then Directory.Delete(home, True)
    End Sub

    ' Runs the host as its user does, one event a line, and returns the line it printed for each.
    ' Each logon is "database user password" on the server stand-in.
    Private Function Host(ByVal logons() As String, ByVal ParamArray events() As String) As Dictionary(Of String, String)
        Return Host(logons, Nothing, events)
    End Function

    ' As above; Outlook runs on after the events until done holds (or two minutes pass).
    Private Function Host(ByVal logons() As String, ByVal done As Func(Of Boolean), ByVal ParamArray events() As String) As Dictionary(Of String, String)
        Dim dir As String = Path.GetDirectoryName(New Uri(GetType(OutlookHostTests).Assembly.CodeBase).LocalPath)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(dir, "OutlookHost.exe") & """ " & String.Join(" ", logons.Select(Function(l) server.Root & " " & l))) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .WorkingDirectory = dir}
        Directory.CreateDirectory(home)
        psi.EnvironmentVariables("HOME") = home
        ' The licence host the add-in names is reached through the server stand-in as its proxy.
        psi.EnvironmentVariables("http_proxy") = server.Root
        psi.EnvironmentVariables("no_proxy") = "127.0.0.1"
        Dim printed As New Dictionary(Of String, String)
        Using p As Process = Process.Start(psi)
            ' The helper programs the add-in starts share the output, so reading stops at Quit.
            Dim reading As Task = Task.Run(Sub()
                                               Dim line As String = p.StandardOutput.ReadLine()
                                               Do While line IsNot Nothing
                                                   Dim colon As Integer = line.IndexOf(": ")
                                                   If colon > 0 AndAlso Not printed.ContainsKey(line.Substring(0, colon)) Then printed(line.Substring(0, colon)) = line.Substring(colon + 2)
                                                   If line.StartsWith("Quit: ") Then Exit Do
                                                   line = p.StandardOutput.ReadLine()
                                               Loop
                                           End Sub)
            For Each e As String In events
                p.StandardInput.WriteLine(e)
            Next
            If done IsNot Nothing Then WaitFor(done, 120)
            p.StandardInput.Close()
            reading.Wait(180000)
            ' Outlook's process ends after Quit, whatever windows the add-in keeps open.
            Dim ended As Boolean = p.WaitForExit(60000)
            If Not ended Then p.Kill()
            Assert.True(ended, "Outlook's host did not end after Quit")
        End Using
        Return printed
    End Function

    Private Function Soap(ByVal action As String) As String()
        Return server.Requests().Where(Function(r) r.StartsWith("SOAP urn:" & action & " ")).ToArray()
    End Function

    ' How often a window's browser asked the server for that page (its path and query's start).
    Private Function Requested(ByVal page As String) As Integer
        Return server.Requests().Count(Function(r) r.StartsWith("GET /pcrbin/" & page))
    End Function

    <Fact>
    Public Sub StartUpLogsOnEachConnectionAndQuitLogsOff()
        server.AddUser("DB=SECONDDB&USER=other&PASSWORD=secret")
        Dim r = Host({"TESTDB tester secret", "SECONDDB other secret"}, "AdxCommandBarDropDownDatabase 2", "AdxRibbonDropDown_Database 0", "Toolbar_Config", "AdxRibbonButton_Config",
                     "answer frmConfiguration btnTestConnection", "answer MessageBoxForm", "answer frmConfiguration btnLookupDB", "wait 2", "answer frmTALVINOR_DB_Selector btnCancel",
                     "answer frmConfiguration btnClose")
        Assert.EndsWith("Logout button, database TESTDB", r("started"))
        Assert.Contains({"tester", "other"}, Function(u) Soap("Logon").Any(Function(s) s.Contains("<UserName>" & u & "</UserName>")))
        ' A pick in either database list makes that database current.
        Assert.EndsWith("database SECONDDB", r("AdxCommandBarDropDownDatabase 2"))
        Assert.EndsWith("database TESTDB", r("AdxRibbonDropDown_Database 0"))
        ' Config opens the options form, and once only.
        Assert.Contains("Portal"", frmConfiguration ", r("Toolbar_Config"))
        Assert.Equal(r("Toolbar_Config"), r("AdxRibbonButton_Config"))
        ' Its test logs on with what it holds and says how that went; Close saves and closes it.
        Assert.Contains("MessageBoxForm", r("answer frmConfiguration btnTestConnection"))
        ' Its database picker loads the connection's database list.
        Assert.Contains("frmTALVINOR_DB_Selector", r("answer frmConfiguration btnLookupDB"))
        Assert.Contains("GET /pcrbin/list.exe?uid=TESTDB", server.Requests())
        Assert.Contains("Portal""], Logout button", r("answer frmConfiguration btnClose"))
        ' The server base URL is written back, as the server had none.
        Assert.Contains("<item>" & server.Root & "/pcrbin</item>", Soap("SetConfigurations").First())
        ' Quit logs off every session but the options form's test logon.
        Assert.Contains("Login button", r("Quit"))
        Assert.Single(Soap("Logon"), Function(q) q.Contains("<Usage>TEST</Usage>"))
        Assert.Equal(Soap("Logon").Length - 1, Soap("Logoff").Length)
    End Sub

    ' OK in the database picker on a page without its database, user and password fields (the
    ' stand-in browser runs no script, so it finds none) leaves the connection as it was.
    <Fact>
    Public Sub DatabasePickerWithoutItsFieldsKeepsTheConnection()
        Dim r = Host({"TESTDB tester secret"}, "Toolbar_Config", "answer frmConfiguration btnLookupDB", "wait 2", "answer frmTALVINOR_DB_Selector btnOK",
                     "answer frmConfiguration btnClose", "wait 3")
        Assert.EndsWith("Portal""], Logout button, database TESTDB", r("wait 3"))
    End Sub

    ' A connection whose user is changed in the options logs the old user's sessions off first.
    <Fact>
    Public Sub ChangingTheConnectionsUserLogsTheOldSessionsOff()
        server.AddUser("DB=TESTDB&USER=other&PASSWORD=secret")
        Host({"TESTDB tester secret"}, "Toolbar_Config", "answer frmConfiguration tbUser=other btnClose", "wait 3")
        Assert.Equal(2, Soap("Logoff").Count(Function(s) s.Contains("<UserName>tester</UserName>")))
        Assert.Contains(Soap("Logon"), Function(s) s.Contains("<UserName>other</UserName>"))
    End Sub

    <Fact>
    Public Sub TwoFactorLogonAsksForTheCode()
        server.AddUser("DB=TESTDB&USER=coder&PASSWORD=pw&TWOFACTOR=424242")
        Dim r = Host({"TESTDB coder pw"}, "answer frm2fa tbCode=424242 btnOK", "Toolbar_Logout")
        Assert.Contains("frm2fa ""Two-Factor Verification""", r("started"))
        Assert.Contains("<TwoFactorCode>424242</TwoFactorCode>", Soap("Logon").Last())
        Assert.EndsWith("Logout button, database TESTDB", r("Toolbar_Logout"))
    End Sub

    ' After a password that failed too, closing the prompt cancels the logon: the prompt shown again
    ' starts with its flags reset, so the close is not taken for a logon that asks once more.
    <Fact>
    Public Sub ClosingThePasswordPromptAfterAFailedTryCancelsTheLogon()
        Dim r = Host({"TESTDB tester wrong"}, "answer frmPassword tbPass=bad btnLogon", "wait 5", "answer frmPassword", "wait 2")
        Assert.Contains("frmPassword", r("started"))
        Assert.DoesNotContain("frmPassword", r("Quit"))
    End Sub

    <Fact>
    Public Sub ExpiredPasswordIsResetThroughRest()
        server.AddUser("DB=TESTDB&USER=old&PASSWORD=pw&EXPIRED=1")
        Dim r = Host({"TESTDB old pw"}, "answer frmChangePassword tbCurrentPassword=pw tbNewPassword=pw2 tbNewPasswordConfirm=pw2 btnChange")
        Assert.Contains("frmChangePassword", r("started"))
        Assert.Equal("pw2", server.Users().Single(Function(u) u("USER") = "old")("PASSWORD"))
        Assert.Contains(server.Requests(), Function(s) s.Contains("resetpassword"))
    End Sub

    ' Mail from and to a record's address becomes e-mail activities on it: the new-mail timer sends
    ' the inbox and sent-items crawlers scanning, the mail is tagged and queued, the writer thread
    ' sends it.
    <Fact>
    Public Sub MailFromAndToARecordBecomesItsActivities()
        server.AddRecord("TYPE=RECORD_TYPE_CANDIDATES&ID=7&EMAIL=ann@example.com")
        Host({"TESTDB tester secret"}, Function() server.Activities().Count >= 2, "newmail ann@example.com Offer letter", "sendmail ann@example.com Your interview")
        Dim activities = server.Activities().OrderBy(Function(a) a("OUTGOING")).Select(Function(a) a("ID") & " " & a("SUBJECT") & " " & a("OUTGOING"))
        Assert.Equal({"7 Offer letter false", "7 Your interview true"}, activities)
    End Sub

    ' The selected mail: its sender is looked up (a known address opens its name record, another a
    ' new one), and its body goes to resume parsing, that is to the PCRecruiter Loader.
    <Fact>
    Public Sub SelectedMailIsLookedUpAndParsed()
        server.AddRecord("TYPE=RECORD_TYPE_CANDIDATES&ID=7&EMAIL=ann@example.com")
        Dim r = Host({"TESTDB tester secret"}, Function() Requested("editna.exe?i=&nameGUID=7&") > 0, "newmail ann@example.com Hello", "select Inbox Hello", "Toolbar_Indicator",
                     "newmail bob@example.com Hi", "select Inbox Hi", "AdxRibbonButton_Indicator", "AdxCommandBarButton_ADDREmailText", "answer MessageBoxForm OK")
        Assert.Contains("Portal"", frmDropdown ""Name Record""]", r("Toolbar_Indicator"))
        Assert.Equal(1, Requested("editna.exe?i=&nameGUID=7&"))
        Assert.Contains("frmDropdown ""Create Name Record""", r("AdxRibbonButton_Indicator"))
        ' A current server (version 9) has the PCRecruiter Loader parse it, which is not installed
        ' here: the add-in says so rather than opening an empty window.
        Assert.EndsWith("MessageBoxForm ""SollaNix""], Logout button, database TESTDB", r("AdxCommandBarButton_ADDREmailText"))
        Assert.DoesNotContain("Parse Resume", r("AdxCommandBarButton_ADDREmailText"))
    End Sub

    ' The calendar sync brings the user's task into Outlook; the calendar buttons open its record,
    ' its candidate, its rollup, its activities and a new activity.
    <Fact>
    Public Sub CalendarButtonsOpenTheSyncedTasksRecords()
        server.AddTask("USER=tester&DB=TESTDB&DUE=2026-12-16T10:00:00&DUR=30&SUB=Interview+Ann&BODY=Room+2&CD=N&JMP=7&CAID=7&ROLLTYPE=NAMES&ROLLNAME=Shortlist")
        Dim pages() As String = {"editna.exe?i=&nameGUID=7&", "hot.exe?i1=", "nameact.exe?i=&i=7&i=&i=NAME&", "nameact.exe?i=&i=7&i=&i=&i=&i=NEWACT&"}
        Dim r = Host({"TESTDB tester secret"}, Function() Requested(pages(0)) >= 2 AndAlso pages.All(Function(p) Requested(p) > 0), "select Calendar Interview Ann", "AdxCommandBarCalendarJumpToRecord1", "AdxCommandBarCalendarJumpToRecord2",
                     "AdxCommandBarCalendarJumpToRollup", "AdxCommandBarCalendarViewActivities", "AdxRibbonButton_CalendarCreateActivity")
        Assert.Contains(server.Requests(), Function(q) q.StartsWith("POST /pcrbin/osync.exe"))
        Dim pickers = Function(e As String) Regex.Matches(r(e), "frmDropdown """).Count
        Assert.EndsWith("Portal"", frmDropdown ""Name Record""], Logout button, database TESTDB", r("AdxCommandBarCalendarJumpToRecord1"))
        Assert.Equal({2, 3}, {pickers("AdxCommandBarCalendarJumpToRecord2"), pickers("AdxCommandBarCalendarJumpToRollup")})
        Assert.Contains("frmDropdown ""View Activities""]", r("AdxCommandBarCalendarViewActivities"))
        Assert.Contains("frmDropdown ""Create Activity""]", r("AdxRibbonButton_CalendarCreateActivity"))
        ' Each window asked the server for its page.
        Assert.Equal({2, 1, 1, 1}, pages.Select(Function(p) Requested(p)))
    End Sub

    ' Synchronizing contacts the server does not know creates their name records, named as the
    ' contacts, and the activity thread notes each sync on its record.
    <Fact>
    Public Sub ContactSyncCreatesTheNameRecords()
        server.AddUser("DB=TESTDB&USER=writer&PASSWORD=pw&SECURITY=Data_Transfer%3D1")
        Dim names() As String = {"Bob Brown", "Cy Cole", "Di Dunn"}
        Host({"TESTDB writer pw"}, Function() server.Activities().Count >= 3,
             names.SelectMany(Function(n) {"newcontact " & n.Split(" "c)(0) & "@example.com " & n, "select Contacts " & n, "AdxCommandBar_ContactsSynchronize"}).ToArray())
        Dim created = Soap("CreateCandidateRecord")
        Assert.Contains("<FieldName>Email_Address</FieldName><FieldValue>Bob@example.com</FieldValue>", created(0))
        Assert.Contains("<FieldName>First_Name</FieldName><FieldValue>Bob</FieldValue>", created(0))
        Assert.Contains("<FieldName>Last_Name</FieldName><FieldValue>Brown</FieldValue>", created(0))
        Assert.Equal({"PORTALSYNC 1000", "PORTALSYNC 1001", "PORTALSYNC 1002"}, server.Activities().Select(Function(a) a("KIND") & " " & a("ID")).OrderBy(Function(a) a))
    End Sub

    ' With the pane shown at start-up, Help and Learning Center open their windows, as Notices does,
    ' each once; Quit closes the pane.
    <Fact>
    Public Sub HelpNoticesAndLearningCenterOpenTheirWindows()
        Dim r = Host({"TESTDB tester secret"}, "wait 5", "Toolbar_Help", "AdxRibbonButton_LearningCenter", "AdxRibbonButton_Notices", "AdxRibbonButton_Help")
        Assert.Contains("frmPCRecruiter ""PCRecruiter Portal""", r("started"))
        Assert.EndsWith("frmDropdown ""PCRecruiter Help""], Logout button, database TESTDB", r("Toolbar_Help"))
        Assert.EndsWith("frmDropdown ""New Features""], Logout button, database TESTDB", r("AdxRibbonButton_LearningCenter"))
        Assert.EndsWith("frmDropdown ""PCRecruiter Notices""], Logout button, database TESTDB", r("AdxRibbonButton_Notices"))
        Assert.Equal(r("AdxRibbonButton_Notices"), r("AdxRibbonButton_Help"))
        Assert.DoesNotContain("frmPCRecruiter", r("Quit"))
        ' Their pages are on their own sites, none on the server.
        Assert.DoesNotContain(server.Requests(), Function(q) q.Contains("vendor.example"))
    End Sub

    ' The pane opens on the start page; Logout shows the header image and logs off, and a module
    ' button logs on again before it changes the pane's page.
    <Fact>
    Public Sub ToolbarNavigatesThePaneAndLogsOutAndIn()
        Dim r = Host({"TESTDB tester secret"}, "wait 5", "Toolbar_Logout", "Toolbar_Company")
        Assert.Contains(server.Requests(), Function(q) q.StartsWith("GET /pcrbin/Outlook.asp?user=tester&l=%2fpcrbin%2fwelcome.exe"))
        Assert.Contains("GET /pcrimg/header.gif", server.Requests())
        Assert.EndsWith("Login button, database *LOGGED OUT* - TESTDB", r("Toolbar_Logout"))
        Assert.EndsWith("Logout button, database TESTDB", r("Toolbar_Company"))
        Assert.Equal(2, Soap("Logon").Count(Function(q) q.Contains("<Usage>WEB_OUTLOOK</Usage>")))
    End Sub

    ' The selected mail's attachments, right-clicked: Inhale makes a name record of each and opens
    ' it, Parse Resume sends each to resume parsing (the PCRecruiter Loader, not here), Import
    ' Attachment asks for the name record.
    <Fact>
    Public Sub AttachmentButtonsTakeTheRightClickedAttachments()
        Dim cv As String = Path.Combine(Path.GetTempPath(), "cv-" & Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllText(cv, "Ann Alder, recruiter")
        Dim r = Host({"TESTDB tester secret"}, Function() Requested("dropdown.exe?action=NAM&") > 0, "newmail ann@example.com CV", "select Inbox CV", "attach " & cv, "attachments",
                     "AdxCommandBar_AttachmentsInhale", "AdxCommandBar_AttachmentsADDR", "answer MessageBoxForm OK", "AdxRibbonButton_AttachmentsAdd")
        File.Delete(cv)
        Dim inhale As String = Soap("InhaleDocument").Single()
        Assert.Contains("<FileName>" & Path.GetFileName(cv) & "</FileName>", inhale)
        Assert.Contains("<EmailFolderName>Inbox</EmailFolderName>", inhale)
        Assert.EndsWith("Portal"", frmDropdown ""Name Record""], Logout button, database TESTDB", r("AdxCommandBar_AttachmentsInhale"))
        Assert.EndsWith("MessageBoxForm ""SollaNix""], Logout button, database TESTDB", r("AdxCommandBar_AttachmentsADDR"))
        Assert.Contains("frmDropdown ""Select Name""]", r("AdxRibbonButton_AttachmentsAdd"))
        Assert.Equal({1, 1}, {Requested("editna.exe?i=&nameGUID="), Requested("dropdown.exe?action=NAM&")})
    End Sub

    ' A campaign's reply (its token in References) is also written as the campaign's analytic; the
    ' campaign's own mail (the same token in its Message-Id) is not.
    <Fact>
    Public Sub CampaignReplyBecomesItsAnalytic()
        server.AddRecord("TYPE=RECORD_TYPE_CANDIDATES&ID=7&EMAIL=ann@example.com")
        Dim written As Func(Of Boolean) = Function() server.Activities().Where(Function(a) a("KIND") = "EMAIL").Count() >= 2 AndAlso server.Activities().Any(Function(a) a("KIND") = "CAMPAIGN")
        Host({"TESTDB tester secret"}, written, "header References: <c42@campaignkey>", "newmail ann@example.com Re: Our offer",
             "header Message-Id: <c43@campaignkey>", "header References: <c43@campaignkey>", "newmail ann@example.com Our newsletter")
        Assert.Equal(2, server.Activities().Where(Function(a) a("KIND") = "EMAIL").Count())
        Dim analytic = Assert.Single(server.Activities(), Function(a) a("KIND") = "CAMPAIGN")
        Assert.Equal({"c42", "Re: Our offer"}, {analytic("ID"), analytic("SUBJECT")})
    End Sub

    ' Requests of the pane's page: a form letter merged for its candidate with the resume, a
    ' position's mail from its template with the attachment picker in it, then picked recipients
    ' and resumes into the open mail.
    <Fact>
    Public Sub PageRequestsComposeMailFromLettersTemplatesAndResumes()
        server.AddRecord("TYPE=RECORD_TYPE_CANDIDATES&ID=7&EMAIL=ann@example.com&NAME=Ann Alder&RESUME=Engineer")
        server.AddRecord("TYPE=RECORD_TYPE_POSITIONS&ID=30&NAME=Engineer")
        server.AddRecord("TYPE=TEMPLATE&ID=FL1&SUBJECT=Hello {NAME}&BODY=<html>Dear {NAME}</html>")
        server.AddRecord("TYPE=TEMPLATE&ID=PositionTemplate&SUBJECT=Opening {NAME}&BODY=<html>Hiring</html>")
        Dim letter = "packet <action>MAIL</action><caid>7</caid><email>ann@example.com</email><name>Ann Alder</name><form_letter candidate_id=""7"">FL1</form_letter><attachment1 filename=""RESUME"">[GET]</attachment1>"
        Dim posting = "packet <action>POSMAIL</action><joid>30</joid>"
        Dim recipients = "packet <action>INSERTRECIPIENTS</action><selected>CANDIDATE|7[]Ann Alder[]ann@example.com</selected>"
        Dim resumes = "packet <action>INSERTATTACHMENTS</action><selected>RESUME|7</selected>"
        Dim r = Host({"TESTDB tester secret"}, letter, posting, recipients, resumes)
        Assert.Contains("mail ""Hello Ann Alder"" to Ann Alder <ann@example.com> with [Ann_Alder_Resume.txt] bulk [] <html>Dear Ann Alder</html>]", r(letter))
        Assert.Contains("Portal"", frmEmbeddedDropdown ""Contact Attach List"", mail ""Opening Engineer"" to  with [] bulk [] <html>Hiring</html>]", r(posting))
        Assert.Contains("with [] bulk [7|Ann Alder <ann@example.com>]", r(recipients))
        Assert.Contains("with [Ann_Alder_Resume.txt] bulk [7|Ann Alder <ann@example.com>]", r(resumes))
    End Sub

    ' The page shows a record whose address an Outlook contact without a record has: the user picks
    ' the direction, the record's fields go into that contact, which is shown tied to the record,
    ' and the sync is noted on the record.
    <Fact>
    Public Sub PageContactMergesWithTheContactOfItsAddress()
        server.AddRecord("TYPE=RECORD_TYPE_CANDIDATES&ID=7&EMAIL=ann@example.com&NAME=Ann Alder")
        Dim contact = "packet <action>CONTACT</action><record_id>7</record_id><email>ann@example.com</email><name>Ann Alder</name>"
        Dim r = Host({"TESTDB tester secret"}, Function() server.Activities().Any(), "newcontact ann@example.com Ann Outlook", contact, "answer frmMergeRecord btnCopyTALVINORToOutlook", "wait 15")
        Assert.Contains("frmMergeRecord ""Record Conflict Resolution""", r(contact))
        Assert.Contains("contact ""Ann Alder"" ann@example.com record 7", r("wait 15"))
        Dim activity = Assert.Single(server.Activities())
        Assert.Equal({"PORTALSYNC", "7"}, {activity("KIND"), activity("ID")})
        Assert.Contains("Last Name New value=""Alder""", activity("SUBJECT"))
    End Sub

    ' The other way, the Outlook contact's fields are written into the record of its address (not
    ' into a new record), and the sync is noted on that record.
    <Fact>
    Public Sub PageContactCopiedToItsRecordWritesThatRecord()
        server.AddUser("DB=TESTDB&USER=admin&PASSWORD=pw&SECURITY=Data_Transfer%3D2%3BAdministrator%3D1")
        server.AddRecord("TYPE=RECORD_TYPE_CANDIDATES&ID=7&EMAIL=ann@example.com&NAME=Ann Alder")
        Host({"TESTDB admin pw"}, Function() server.Activities().Count > 0, "newcontact ann@example.com Ann Outlook",
             "packet <action>CONTACT</action><record_id>7</record_id><email>ann@example.com</email><name>Ann Alder</name>", "answer frmMergeRecord btnCopyOutlookToTALVINOR")
        Dim written As String = Soap("CreateCandidateRecord").Single()
        Assert.Contains("<FieldName>Candidate_Id</FieldName><FieldValue>7</FieldValue>", written)
        Assert.Contains("<FieldName>Last_Name</FieldName><FieldValue>Outlook</FieldValue>", written)
        Dim activity = Assert.Single(server.Activities())
        Assert.Equal({"PORTALSYNC", "7"}, {activity("KIND"), activity("ID")})
    End Sub

    ' The page's mails that take parts from the server: a sendout's mail from its template with the
    ' sendout's attachment picker; a summary with the header added; a blinded mail with its
    ' confidential id and blinded resume; then a profile attachment picked into it.
    <Fact>
    Public Sub PageMailsTakeTheirPartsFromTheServer()
        server.AddRecord("TYPE=RECORD_TYPE_CANDIDATES&ID=7&EMAIL=ann@example.com&NAME=Ann Alder&RESUME=Engineer")
        server.AddRecord("TYPE=RECORD_TYPE_SENDOUTS&ID=50&NAME=Ann Alder")
        server.AddRecord("TYPE=TEMPLATE&ID=SendoutTemplate&SUBJECT=Sendout {NAME}&BODY=<html>Meet {NAME}</html>")
        server.AddRecord("TYPE=TEMPLATE&ID=Header&BODY=ACME ")
        server.AddRecord("TYPE=ATTACHMENT&ID=55&NAME=Profile.txt&DATA=" & Uri.EscapeDataString(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("Ann's profile"))))
        Dim sendout = "packet <action>SMAIL</action><caid>7</caid><seid>50</seid><email>ann@example.com</email><name>Ann Alder</name>"
        Dim summary = "packet <action>MAIL</action><caid>7</caid><email>ann@example.com</email><subject>Summary</subject><headerfooter>HF</headerfooter><attachment1 filename=""Summary.txt"">Ann Alder, engineer</attachment1>"
        Dim blinded = "packet <action>MAIL</action><caid>7</caid><email>ann@example.com</email><subject>Blinded</subject><type>BLINDED</type><attachment1 filename=""RESUME"">[GET]</attachment1>"
        Dim profile = "packet <action>INSERTATTACHMENTS</action><selected>PROFILE|55</selected>"
        Dim r = Host({"TESTDB tester secret"}, sendout, summary, blinded, profile)
        Assert.Contains("Portal"", frmEmbeddedDropdown ""Candidate Attach List"", mail ""Sendout Ann Alder"" to Ann Alder <ann@example.com> with [] bulk [] <html>Meet Ann Alder</html>]", r(sendout))
        Assert.Contains("<DocumentData>" & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("Ann Alder, engineer")) & "</DocumentData><AddHeader>true</AddHeader>", Soap("AddHeaderFooter").Single())
        Assert.Contains("mail ""Summary"" to ann@example.com with [Summary.txt]", r(summary))
        Dim id As String = Regex.Match(r(blinded), "Confidential Id: (\w+)\]").Groups(1).Value
        Assert.Contains("mail ""Blinded"" to ann@example.com with [Ann_Alder_Resume.txt] bulk [] Confidential Id: " & id & "]", r(blinded))
        Assert.Contains("<Blinded>true</Blinded>", Soap("GetResume").Single())
        Assert.Contains("with [Ann_Alder_Resume.txt Profile.txt] bulk [] Confidential Id: " & id & "]", r(profile))
    End Sub

    ' Each mail window the page opens gets its own attachment picker, which loads its own list.
    <Fact>
    Public Sub EachPageMailWindowLoadsItsOwnAttachmentPicker()
        server.AddRecord("TYPE=RECORD_TYPE_CANDIDATES&ID=7&EMAIL=ann@example.com&NAME=Ann Alder")
        server.AddRecord("TYPE=RECORD_TYPE_SENDOUTS&ID=50&NAME=Ann Alder")
        server.AddRecord("TYPE=RECORD_TYPE_POSITIONS&ID=30&NAME=Engineer")
        For Each template As String In {"SendoutTemplate", "PositionTemplate", "ResumeRoutingTemplate"}
            server.AddRecord("TYPE=TEMPLATE&ID=" & template & "&SUBJECT=" & template & "&BODY=<html>{NAME}</html>")
        Next
        Dim pickers As Func(Of String, Integer) = Function(mailtype) Requested("bulkres.exe?action=OUTLOOKATTACHLIST&mailtype=" & mailtype & "&")
        Dim routing As String = "<joid>30</joid><recordset>SENDPAGE</recordset><GUIDS>7,</GUIDS>"
        Dim r = Host({"TESTDB tester secret"}, Function() pickers("BULKRES") >= 2, "packet <action>SMAIL</action><caid>7</caid><seid>50</seid>",
                     "packet <action>POSMAIL</action><joid>30</joid>", "packet <action>EMLROUTING</action>" & routing, "packet <action>BULKRES</action>" & routing)
        Assert.Equal({1, 1, 2}, {pickers("SMAIL"), pickers("POSMAIL"), pickers("BULKRES")})
        Assert.Equal(4, Regex.Matches(r("packet <action>BULKRES</action>" & routing), "frmEmbeddedDropdown").Count)
    End Sub

    ' A name saved in the options form just before Quit is stored, though a picker stays open
    ' (Quit still ends Outlook); the next start logs on to it.
    <Fact>
    Public Sub OptionsSavedJustBeforeQuitAreThereAtTheNextStart()
        Host({"TESTDB tester secret"}, "wait 5", "Toolbar_Help", "Toolbar_Config", "answer frmConfiguration tbName=MainDB btnClose")
        Assert.EndsWith("Logout button, database MainDB", Host({})("started"))
    End Sub

    ' A serial number typed in the options form goes to the licence server, which refuses it; the
    ' add-in then says the licence has expired.
    <Fact>
    Public Sub LicenceServerRefusesTheSerialNumber()
        Dim r = Host({"TESTDB tester secret"}, "Toolbar_Config", "doubleclick frmConfiguration tbCustomerId", "answer MessageBoxForm Yes",
                     "answer Form TextBox=SN-1234 OK", "wait 3", "answer MessageBoxForm OK", "answer frmConfiguration btnClose")
        Assert.Contains(server.Requests(), Function(q) q.StartsWith("GET /PCRBIN/LICENSE.EXE?CID=SN-1234&LICTYPE=4&SEED="))
        Assert.Contains("MessageBoxForm ""ERROR""", r("wait 3"))
    End Sub
End Class
