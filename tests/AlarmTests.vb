Imports System.IO
Imports Xunit

' 002's alarm control ALARM1 and its popup Almpop1 against the server stand-in: held by the
' controller (Controlname ALARM) in a shown form as a page holds it, or, as PCRCTLSVR (005) holds
' it for MONITORALARM, in a window of its own and driven through Dispatch_Message.
<Collection("UI")>
Public Class AlarmTests
    Implements IDisposable

    Private ReadOnly server As New ServerStandIn
    Private ReadOnly page As New Form
    Private ReadOnly logged As New List(Of String)
    Private alarm As PCRALM.ALARM1
    Private ReadOnly taskId As String

    Public Sub New()
        page.Show()
        taskId = server.AddTask("USER=bob&DB=7&DUE=" & Now.AddMinutes(-5).ToString("s") & "&T2=11:30+PM&DUR=30&SUB=Call+Ann&BODY=About+the+offer&CD=C&JMP=42")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.OfType(Of PCRALM.Almpop1).ToList()
            f.Dispose()
        Next
        page.Dispose()
        server.Dispose()
    End Sub

    ' The control's log (its opener's Error_Log).
    Public Sub Error_Log(ByVal message As String)
        logged.Add(message)
    End Sub

    Private Shared Function Popup() As PCRALM.Almpop1
        Return Application.OpenForms.OfType(Of PCRALM.Almpop1).FirstOrDefault(Function(f) f.Visible)
    End Function

    Private Sub Send(ByVal action As String, Optional ByVal arg As String = Nothing)
        alarm.Dispatch_Message(New SerialObject With {.h_action = action, .data_arg1 = arg})
    End Sub

    ' The control as PCRCTLSVR holds it, signed in as bob to database 7; its first poll is made
    ' soon rather than after the designer's 10 seconds.
    Private Sub Monitor()
        alarm = New PCRALM.ALARM1 With {.Opener = Me}
        page.Controls.Add(alarm)
        alarm.Timer2.Interval = 100
        Send("USERNAME", "bob")
        Send("DATABASEID", "7")
        Send("SETBASEURL", server.Root & "/pcrbin")
    End Sub

    Private Function Shown() As PCRALM.Almpop1
        Monitor()
        Assert.True(WaitFor(Function() Popup() IsNot Nothing, 20), String.Join(vbLf, logged))
        Return Popup()
    End Function

    <Fact>
    Public Sub DueTaskPopsUpThroughTheController()
        server.AddTask("USER=bob&DB=7&DUE=" & Now.AddMinutes(-1).ToString("s") & "&T2=11:45+PM&DUR=15&SUB=Second&BODY=&CD=N&JMP=9")
        server.AddTask("USER=bob&DB=7&DUE=" & Now.AddHours(3).ToString("s") & "&T2=11:45+PM&DUR=15&SUB=Later&BODY=&CD=N&JMP=9")
        Dim controller As New TALVINORController
        page.Controls.Add(controller)
        controller.Controlname = "ALARM"
        controller.Username = "bob"
        controller.DatabaseId = "7"
        controller.BaseURL = server.Root & "/pcrbin"
        Assert.True(WaitFor(Function() Popup() IsNot Nothing, 20))
        Dim pop As PCRALM.Almpop1 = Popup()
        Assert.Equal("Call Ann", pop.tbSubject.Text)
        Assert.Equal("About the offer", pop.tbMessage.Text)
        Assert.Equal("11:30 PM", pop.tbEndTime.Text)
        Assert.Equal("ALARM (bob) 1 of 2", pop.Text)
        Assert.Equal(2, pop.cboSelector.Items.Count)
        Assert.Contains("GET /pcrbin/alarm.exe?uid=bob&db=7&action=ALARM&BASE64=1", server.Requests())
    End Sub

    <Fact>
    Public Sub NextAndPrevBrowseTheDueTasks()
        server.AddTask("USER=bob&DB=7&DUE=" & Now.AddMinutes(-1).ToString("s") & "&T2=11:45+PM&DUR=15&SUB=Second&BODY=&CD=N&JMP=9")
        Dim pop As PCRALM.Almpop1 = Shown()
        Assert.False(pop.cmdPrev.Enabled)
        pop.cmdNext.PerformClick()
        Assert.Equal("Second", pop.tbSubject.Text)
        Assert.False(pop.cmdNext.Enabled)
        pop.cmdPrev.PerformClick()
        Assert.Equal("Call Ann", pop.tbSubject.Text)
    End Sub

    <Fact>
    Public Sub SaveEditsTheTaskOnTheServer()
        Dim pop As PCRALM.Almpop1 = Shown()
        pop.tbSubject.Text = "Call Ann back"
        pop.tbMessage.Text = "She accepted"
        pop.tbBeginTime.Text = "2:00 PM"
        pop.btnSave.PerformClick()
        Dim task = server.Task(taskId)
        Assert.Equal("Call Ann back", task("SUB"))
        Assert.Equal("She accepted", task("BODY"))
        Assert.Equal("14:00", CDate(task("DUE")).ToString("HH:mm"))
        Assert.Equal("2:30 PM", task("T2"))
        Assert.Equal("Changes Were Saved.", pop.Confirm2txt.Text)
    End Sub

    ' Next with unsaved edits, Yes to saving them while the server cannot be reached: the next
    ' task shows and the failure stays in view below it.
    <Fact>
    Public Sub SaveOnNextThatFailsStaysInView()
        server.AddTask("USER=bob&DB=7&DUE=" & Now.AddMinutes(-1).ToString("s") & "&T2=11:45+PM&DUR=15&SUB=Second&BODY=&CD=N&JMP=9")
        Dim pop As PCRALM.Almpop1 = Shown()
        pop.tbSubject.Text = "Call Ann back"
        Send("SETBASEURL", "http://127.0.0.1:1/pcrbin")
        pop.cmdNext.PerformClick()
        pop.cmdYes.PerformClick()
        Assert.Equal("Second", pop.tbSubject.Text)
        Assert.Contains("Could not contact database.", pop.Confirm2txt.Text)
        Assert.True(pop.Confirm2.Visible AndAlso pop.Confirm2.Bottom <= pop.ClientSize.Height, pop.Confirm2.Bottom & " > " & pop.ClientSize.Height)
    End Sub

    <Fact>
    Public Sub RemoveDropsTheTaskOnTheServer()
        Dim pop As PCRALM.Almpop1 = Shown()
        pop.btnRemove.PerformClick()
        Assert.Null(server.Task(taskId))
        Assert.Equal("Alarm Removed", pop.txtAction.Text)
        Assert.False(pop.btnRemove.Enabled)
    End Sub

    <Fact>
    Public Sub RemovingATaskTheServerNoLongerHasShowsItsAnswer()
        Dim pop As PCRALM.Almpop1 = Shown()
        Using web As New Net.WebClient
            web.DownloadString(server.Root & "/pcrbin/alarm.exe?action=KILLALARM&id=" & taskId)
        End Using
        pop.btnRemove.PerformClick()
        Assert.Contains("404 Not Found", pop.Confirm2txt.Text)
        Assert.True(pop.btnRemove.Enabled)
    End Sub

    <Fact>
    Public Sub SnoozeMovesTheTaskOnTheServer()
        Dim pop As PCRALM.Almpop1 = Shown()
        pop.cbSnoozeTime.SelectedIndex = 2
        pop.cmdSnoozeAll.PerformClick()
        Dim due As Date = CDate(server.Task(taskId)("DUE"))
        Assert.InRange((due - Now).TotalMinutes, 28, 31)
        Assert.Equal("Snoozed for 30 Minutes", pop.txtAction.Text)
    End Sub

    <Fact>
    Public Sub SnoozeAllClosesThePopupAndPollsAgainInTenMinutes()
        Dim pop As PCRALM.Almpop1 = Shown()
        pop.cbSnoozeTime.SelectedIndex = 0
        pop.cmdSnoozeAll.PerformClick()
        Assert.True(WaitFor(Function() pop.IsDisposed OrElse Not pop.Visible, 10))
        Assert.Equal(600000, alarm.Timer2.Interval)
        Assert.True(alarm.Timer2.Enabled)
        Assert.DoesNotContain(server.Requests(), Function(r) r.Contains("UPDATESNOOZE"))
    End Sub

    <Fact>
    Public Sub DoneClosesThePopup()
        Dim pop As PCRALM.Almpop1 = Shown()
        pop.cmdOK.PerformClick()
        Assert.True(WaitFor(Function() pop.IsDisposed OrElse Not pop.Visible, 10))
        Assert.True(alarm.Timer2.Enabled)
    End Sub

    <Fact>
    Public Sub JumpToOpensTheRecordsPage()
        Dim log As String = Opened()
        Dim pop As PCRALM.Almpop1 = Shown()
        pop.btnJumpTo.PerformClick()
        Assert.True(WaitFor(Function() File.Exists(log), 10))
        Assert.StartsWith(server.Root & "/pcrbin/editco.exe?i=bob&i=42&i=Edit&i=", File.ReadAllLines(log).Last())
        Assert.EndsWith("&talvinor-id=7", File.ReadAllLines(log).Last())
    End Sub

    <Fact>
    Public Sub RollupTaskJumpsToItsList()
        Dim log As String = Opened()
        Dim id As String = server.AddTask("USER=bob&DB=7&DUE=" & Now.AddMinutes(-1).ToString("s") & "&T2=11:45+PM&DUR=15&SUB=Rollup&CD=C&BODY=" & Web.HttpUtility.UrlEncode("Look <Rollup/[[Leads][7][NAMES]]>"))
        Dim pop As PCRALM.Almpop1 = Shown()
        pop.cmdNext.PerformClick()
        Assert.Equal("Look", pop.tbMessage.Text)
        pop.btnJumpTo.PerformClick()
        Assert.True(WaitFor(Function() File.Exists(log), 10))
        Dim url As String = File.ReadAllLines(log).Last()
        Assert.StartsWith(server.Root & "/pcrbin/hot.exe?I1=bob&", url)
        Assert.Contains("&I5=LIST&I6=Leads%24%247&I7=NAMES&I8=FRAMES&I9=&taskid=" & id & "&talvinor-id=7", url)
    End Sub

    <Fact>
    Public Sub WithNoTaskDuePollsAgainWhenTheNextFallsDue()
        Using web As New Net.WebClient
            web.DownloadString(server.Root & "/pcrbin/alarm.exe?action=KILLALARM&id=" & taskId)
        End Using
        server.AddTask("USER=bob&DB=7&DUE=" & Now.AddMinutes(3).ToString("s") & "&T2=11:45+PM&DUR=15&SUB=Later")
        Monitor()
        Assert.True(WaitFor(Function() alarm.Timer2.Interval = 3 * 60000, 10))
        Assert.Null(Popup())
    End Sub

    <Fact>
    Public Sub LanguageTranslatesThePopup()
        Monitor()
        Send("SETLANGUAGE", EncodeBase64(System.Text.Encoding.UTF8.GetBytes("<Done>Fertig</Done><(1) of (2)>(1) von (2)</(1) of (2)><ALARM>Wecker</ALARM>")))
        Assert.Contains("<Done>Fertig</Done>", alarm.GetLanguage())
        Assert.True(WaitFor(Function() Popup() IsNot Nothing, 20))
        Assert.Equal("Fertig", Popup().cmdOK.Text)
        Assert.Equal("Wecker (bob) 1 von 1", Popup().Text)
    End Sub

    <Fact>
    Public Sub MailIconShowsAndHidesTheTrayIcon()
        Using controller As New TALVINORController
            controller.Controlname = "ALARM"
            Dim tray As NotifyIcon = CType(GetType(TALVINORController).GetField("alarmcontrol", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(controller), PCRALM.ALARM1).NotifyIcon1
            Assert.True(controller.MailIcon("1"))
            Assert.True(tray.Visible)
            Assert.NotNull(tray.Icon)
            controller.MailIcon("0")
            Assert.False(tray.Visible)
        End Using
    End Sub

    Private Shared Function Dialed(ByVal dialinfo As String, ByVal number As String) As String
        File.Delete(Tapi32.LogFile)
        Using controller As New TALVINORController
            controller.Controlname = "ALARM"
            controller.DialInfo = dialinfo
            controller.DialOut(number, "Ann")
        End Using
        Return File.ReadAllText(Tapi32.LogFile)
    End Function

    <Fact>
    Public Sub DialOutDropsTheLocalAreaCodeAndDialsTheOutsideLine()
        Assert.StartsWith("91234567,,,89|", Dialed("<TAPI1>555</TAPI1><TAPI2>9</TAPI2><TAPI5>3</TAPI5>", "(555) 123-4567 x89"))
    End Sub

    <Fact>
    Public Sub DialOutKeepsAllElevenDigitsOfANumberWithALeadingOne()
        Assert.StartsWith("915551234567,,,89|", Dialed("<TAPI2>9</TAPI2><TAPI5>3</TAPI5>", "1 (555) 123-4567 x89"))
    End Sub

    <Fact>
    Public Sub DialOutInInternationalFormat()
        Assert.EndsWith("|Ann|" & vbLf, Dialed("<TAPI6>1</TAPI6>", "(555) 123-4567"))
        Assert.StartsWith("+1 (555) 1234567|", Dialed("<TAPI6>1</TAPI6>", "(555) 123-4567"))
    End Sub

    <Fact>
    Public Sub SettingsAreKeptPerUser()
        Using controller As New TALVINORController
            controller.SaveRegistry("AlarmTest", "Zoë")
            Assert.Equal("Zoë", controller.OpenRegistry("AlarmTest"))
        End Using
    End Sub

    <Fact>
    Public Sub DestroyEndsTheSession()
        Monitor()
        Send("DESTROY")
        Assert.Contains("GET /pcrbin/login.exe?uid=endsessionclose&talvinor-id=7", server.Requests())
    End Sub
End Class
