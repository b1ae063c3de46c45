Imports System.Net
Imports Google.Contacts
Imports Google.GData.Calendar
Imports Google.GData.Client
Imports Google.GData.Extensions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Xunit

' The controller's Sync_Contacts and Sync_Events from the page's example host: PCRCTLSVR (005)
' hosts 012's OUTLOOKNOUI control, which syncs through 001 between the server stand-in's gsync.exe
' and a Google account (GData stand-in) kept in a file, so PCRCTLSVR signs in to it by its token.
<Collection("UI")>
Public Class GoogleSyncTests
    Implements IDisposable

    Private Const MyContacts As String = "http://www.google.com/m8/feeds/groups/default/base/6"
    Private ReadOnly token As String = Guid.NewGuid().ToString("N")
    Private ReadOnly account As New GoogleAccount(token)
    Private ReadOnly server As New ServerStandIn
    ' The titles of the message boxes the sync showed, in order.
    Private ReadOnly boxes As New List(Of String)

    Public Sub New()
        account.Groups.Add(New Group With {.Id = MyContacts, .Title = "System Group: My Contacts"})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
        IO.File.Delete(IO.Path.Combine(IO.Path.GetTempPath(), "gdata-standin", token))
    End Sub

    Private Shared Function Xdotool(ByVal args As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim out As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return out
        End Using
    End Function

    ' Runs the page host on OUTLOOKNOUI with the calls and Destroy, as the page ends, pressing
    ' Enter on each message box 012 shows, as its user does; returns the calls' results.
    Private Function Sync(ByVal ParamArray calls() As String) As String()
        account.Keep()
        Dim running As Boolean = True
        Dim user As New Threading.Thread(Sub()
                                             Dim pressed As New HashSet(Of String)
                                             While running
                                                 For Each w As String In Split(Xdotool("search --name ^(PCRecruiter|PCROEXP)$"), vbLf).Where(Function(x) x <> "" AndAlso pressed.Add(x))
                                                     boxes.Add(Xdotool("getwindowname " & w).Trim())
                                                     Xdotool("windowfocus --sync " & w & " key Return")
                                                 Next
                                                 Threading.Thread.Sleep(200)
                                             End While
                                         End Sub)
        user.Start()
        Try
            Return ControllerTests.RunHost("OUTLOOKNOUI", calls.Concat({"Destroy"}).ToArray()).Take(calls.Length).ToArray()
        Finally
            running = False
            user.Join()
        End Try
    End Function

    Private Function Admin(ByVal action As String, Optional ByVal fields As String = "") As String
        Using web As New WebClient
            Return web.UploadString(server.Root & "/admin?action=" & action, fields)
        End Using
    End Function

    ' What gsync.exe holds: contacts, events and links, dates as the text it keeps.
    Private Function Held(ByVal part As String) As JToken
        Return JsonConvert.DeserializeObject(Of JObject)(Admin("GSYNC"), New JsonSerializerSettings With {.DateParseHandling = DateParseHandling.None})(part)
    End Function

    Private Function Record(ByVal part As String, ByVal key As String, ByVal value As String) As JObject
        Return Held(part).Children(Of JObject)().Single(Function(r) r.Value(Of String)(key) = value)
    End Function

    <Fact>
    Public Sub SyncContactsMovesAServerContactToGoogleAndOneAddedThereToTheServer()
        Const PcrGroup As String = "http://www.google.com/m8/feeds/groups/default/base/pcr"
        account.Groups.Add(New Group With {.Id = PcrGroup, .Title = "PCRecruiter"})
        Dim kim As New Contact With {.Id = "http://www.google.com/m8/feeds/contacts/default/full/kim", .Updated = Now}
        kim.Name.GivenName = "Kim"
        kim.Phonenumbers.Add(New PhoneNumber With {.Rel = "http://schemas.google.com/g/2005#mobile", .Value = "555-1"})
        kim.GroupMembership.Add(New GroupMembership With {.HRef = PcrGroup})
        account.Contacts.Add(kim)
        Dim bob As String = Admin("ADDCONTACT", "user=jo&firstName=Bob&lastName=Lee&email=bob@example.com&phone=222")

        Assert.Equal({"True"}, Sync("Sync_Contacts|" & PcrGroup & "||R1|R1|jo|42|" & server.Root & "|" & token))
        Assert.Equal({"PCRecruiter"}, boxes)

        Dim bobThere As Contact = GoogleAccount.Kept(token).Contacts.Single(Function(c) c.Name.GivenName = "Bob")
        Assert.Equal(bob, bobThere.ExtendedProperties.Single(Function(p) p.Name = "talvinor").Value)
        Assert.Equal({PcrGroup, MyContacts}, bobThere.GroupMembership.Select(Function(g) g.HRef))
        Assert.Equal("222", bobThere.Phonenumbers.Single().Value)
        Assert.Equal(bobThere.Id, Record("contacts", "candidateId", bob).Value(Of String)("googleLink"))
        Dim kimHere As JObject = Record("contacts", "firstName", "Kim")
        Assert.Equal(kim.Id, kimHere.Value(Of String)("googleLink"))
        Assert.Equal("555-1", kimHere.Value(Of String)("cellPhone"))
        Assert.NotNull(Held("links")("jo lastsync contact R1"))
    End Sub

    <Fact>
    Public Sub SyncEventsMovesAServerEventToGoogleAndOneChangedThereToTheServer()
        account.Calendars.Add(New CalendarEntry With {.Id = New AtomId("http://www.google.com/calendar/feeds/default/owncalendars/full/cal1")})
        Dim moved As New EventEntry With {.Id = New AtomId("http://www.google.com/calendar/feeds/cal1/private/full/ev1"), .Updated = Now}
        Dim callBob As String = Admin("ADDEVENT", "user=jo&title=Call+Bob&startDate=2027-01-05T09:00:00&endDate=2027-01-05T09:30:00&lastModified=2026-01-01T00:00:00&googleId=" & Uri.EscapeDataString(moved.Id.AbsoluteUri))
        ' Moved a day later in Google.
        moved.Title.Text = "Call Bob"
        moved.Times.Add(New [When](#1/6/2027 9:00:00 AM#, #1/6/2027 9:30:00 AM#))
        moved.ExtensionElements.Add(New ExtendedProperty(callBob, "pcrid"))
        account.Events.Add("cal1", New List(Of EventEntry) From {moved})
        Dim interview As String = Admin("ADDEVENT", "user=jo&title=Interview+Ann&location=Room+1&startDate=2027-01-07T10:00:00&endDate=2027-01-07T11:00:00")

        Assert.Equal({"True"}, Sync("Sync_Events|cal1||UTC|Office|Interviews|jo|42|" & server.Root & "|" & token))
        Assert.Equal({"PCRecruiter"}, boxes)

        Dim there As EventEntry = GoogleAccount.Kept(token).Events("cal1").Single(Function(e) e.Title.Text = "Interview Ann")
        Assert.Equal("Room 1", there.Locations.Single().ValueString)
        Assert.Equal(#1/7/2027 10:00:00 AM#, there.Times.Single().StartTime)
        Assert.Equal(there.Id.AbsoluteUri, Record("events", "talvinorId", interview).Value(Of String)("googleId"))
        Assert.Equal("2027-01-06T09:00:00.000", Record("events", "talvinorId", callBob).Value(Of String)("startDate"))
        Assert.NotNull(Held("links")("jo lastsync event"))
    End Sub

    <Fact>
    Public Sub FirstSyncsMakeTheGroupAndCalendarAndTheServerKeepsTheirLinks()
        Dim r() As String = Sync("Sync_Contacts|||R1|R1|jo|42|" & server.Root & "|" & token, "Sync_Events|||UTC|Office|Interviews|jo|42|" & server.Root & "|" & token)
        Assert.Equal({"True", "True"}, r)
        Assert.Equal({"PCRecruiter", "PCRecruiter"}, boxes)

        Dim google As GoogleAccount = GoogleAccount.Kept(token)
        Dim links As JToken = Held("links")
        Assert.Equal(google.Groups.Single(Function(g) g.Id <> MyContacts).Id, links.Value(Of String)("jo contactLink R1"))
        Dim calendar As CalendarEntry = google.Calendars.Single()
        Assert.Equal({"UTC", "Office", "Interviews"}, {calendar.TimeZone, calendar.Location.ValueString, calendar.Summary.Text})
        Assert.Equal(calendar.Id.AbsoluteUri.Split("/"c).Last(), links.Value(Of String)("jo calId"))
        ' Without a group the server is asked for all its contacts.
        Assert.Contains(server.Requests(), Function(q) q.Contains("action=retrievecontacts&initial=True"))
    End Sub

    <Fact>
    Public Sub SyncEventsWithAnUnknownTokenAsksForAuthorizationAndSyncsNothing()
        Assert.Equal({"True"}, Sync("Sync_Events|cal1||UTC|Office|Interviews|jo|42|" & server.Root & "|not-a-token"))
        Assert.Equal({"PCROEXP"}, boxes)
        Assert.DoesNotContain(server.Requests(), Function(q) q.Contains("gsync.exe"))
    End Sub

    <Fact>
    Public Sub SyncContactsWithAnUnknownTokenAsksForAuthorizationAndSyncsNothing()
        Assert.Equal({"True"}, Sync("Sync_Contacts|||R1|R1|jo|42|" & server.Root & "|not-a-token"))
        Assert.Equal({"PCROEXP"}, boxes)
        Assert.DoesNotContain(server.Requests(), Function(q) q.Contains("gsync.exe"))
    End Sub
End Class
