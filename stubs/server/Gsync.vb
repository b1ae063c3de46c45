' Stand-in for the server's gsync.exe, the page 001 (TALVINORGoogle) syncs a Google account with:
' the user's contacts and events as the server holds them, the links to the Google contact group
' and calendar, and the last sync times. What Google sends becomes or changes server records.
' Admin adds contacts and events and reads all of it back (GSYNC, as JSON).
Imports System.Xml.Linq
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module Gsync
    ''' <summary>Contacts: user, candidateId, googleLink, lastModified ("s", UTC), phone, cellPhone, fax, workPhone, email, firstName, lastName.</summary>
    Private ReadOnly Contacts As New JArray
    ''' <summary>Events: user, talvinorId, googleId, title, description, location, startDate, endDate, lastModified, alarm, attendees.</summary>
    Private ReadOnly Events As New JArray
    ''' <summary>By "user name": contactLink, calId, syncStart, and lastsync with "contact" or "event" (and the rollup).</summary>
    Private ReadOnly Links As New JObject
    Private NextId As Integer = 1

    Function Serve(ByVal page As String, ByVal q As Specialized.NameValueCollection) As String
        Dim user As String = q("username")
        Dim stamp As String = Date.UtcNow.ToString("s")
        Select Case page & " " & LCase(q("action"))
            Case "gsync.exe retrievecontacts"
                Return Changed(Contacts, user, q("initial"), "lastsync contact " & q("rollup")).ToString(Formatting.None)
            Case "gsync.exe retrieveevents"
                Return New JObject(New JProperty("update", Changed(Events, user, q("initial"), "lastsync event"))).ToString(Formatting.None)
            Case "gsync.exe savecontactlink"
                Links(user & " contactLink " & q("rollup")) = q("contactLink")
            Case "gsync.exe savecalendarid"
                Links(user & " calId") = q("calId")
                Links(user & " syncStart") = q("syncStart")
            Case "gsync.exe setlastsync"
                Links(user & " lastsync " & If(q("contact") = "true", "contact " & q("rollup"), "event")) = stamp
            Case "gsync.exe savegooglecontactid"
                For Each c As XElement In XElement.Parse(q("xml")).Elements("contact")
                    Dim record = Find(Contacts, user, "candidateId", c.Element("candidateid").Value)
                    If record IsNot Nothing Then record("googleLink") = c.Element("googleid").Value
                Next
            Case "gsync.exe savegoogleid"
                For Each e As XElement In XElement.Parse(q("xml")).Elements("event")
                    Dim record = Find(Events, user, "talvinorId", e.Element("pcrid").Value)
                    If record IsNot Nothing Then record("googleId") = e.Element("googleid").Value
                Next
            Case "gsync.exe docontactsyncfromgoogle"
                ' A Google contact changes the record it is linked to, else it becomes a new one.
                For Each c As XElement In XElement.Parse(q("xml")).Descendants("contact")
                    Dim record = Linked(Contacts, user, "candidateId", c.Element("candidate_id").Value, "googleLink", c.Element("google_id").Value)
                    If record Is Nothing Then record = NewRecord(Contacts, user, "candidateId", "googleLink", c.Element("google_id").Value) : record("workPhone") = ""
                    record("firstName") = c.Element("first_name").Value
                    record("lastName") = c.Element("last_name").Value
                    record("email") = c.Element("email").Value
                    record("phone") = c.Element("home_phone").Value
                    record("cellPhone") = c.Element("cell_phone").Value
                    record("fax") = c.Element("fax").Value
                    record("lastModified") = stamp
                Next
            Case "gsync.exe dosyncfromgoogle"
                For Each e As XElement In XElement.Parse(q("xml")).Descendants("event")
                    Dim record = Linked(Events, user, "talvinorId", e.Element("talvinor_id").Value, "googleId", e.Element("google_id").Value)
                    If record Is Nothing Then record = NewRecord(Events, user, "talvinorId", "googleId", e.Element("google_id").Value)
                    record("title") = e.Element("title").Value
                    record("description") = e.Element("description").Value
                    record("location") = e.Element("location").Value
                    record("startDate") = e.Element("start_date").Value
                    record("endDate") = e.Element("end_date").Value
                    Dim alarm As XElement = e.Element("alarm")
                    If alarm IsNot Nothing Then record("alarm") = New JObject(New JProperty("days", CInt(alarm.Element("days").Value)), New JProperty("hours", CInt(alarm.Element("hours").Value)), New JProperty("minutes", CInt(alarm.Element("minutes").Value)))
                    record("attendees") = New JArray(e.Element("attendees").Elements("person").Select(Function(p) New JObject(New JProperty("name", p.Element("name").Value), New JProperty("email", p.Element("email").Value), New JProperty("status", If(p.Element("status") Is Nothing, "", p.Element("status").Value)))))
                    record("lastModified") = stamp
                Next
            Case "admin addcontact"
                Dim record = NewRecord(Contacts, q("user"), "candidateId", "googleLink", "")
                For Each key As String In {"phone", "cellPhone", "fax", "workPhone", "email", "firstName", "lastName"}
                    record(key) = If(q(key), "")
                Next
                record("lastModified") = stamp
                Return record.Value(Of String)("candidateId")
            Case "admin addevent"
                Dim record = NewRecord(Events, q("user"), "talvinorId", "googleId", If(q("googleId"), ""))
                For Each key As String In {"title", "description", "location", "startDate", "endDate"}
                    record(key) = If(q(key), "")
                Next
                record("lastModified") = If(q("lastModified"), stamp)
                Return record.Value(Of String)("talvinorId")
            Case "admin gsync"
                Return New JObject(New JProperty("contacts", Contacts), New JProperty("events", Events), New JProperty("links", Links)).ToString(Formatting.None)
            Case Else
                Return Nothing
        End Select
        Return "OK"
    End Function

    ' The user's records changed since the last sync of this kind; every one on an initial sync.
    Private Function Changed(ByVal records As JArray, ByVal user As String, ByVal initial As String, ByVal lastsync As String) As JArray
        Dim since As String = If(initial = "True", Nothing, Links.Value(Of String)(user & " " & lastsync))
        Return New JArray(records.Where(Function(r) r.Value(Of String)("user") = user AndAlso (since Is Nothing OrElse String.CompareOrdinal(r.Value(Of String)("lastModified"), since) > 0)))
    End Function

    Private Function Find(ByVal records As JArray, ByVal user As String, ByVal key As String, ByVal value As String) As JObject
        If value = "" Then Return Nothing
        Return records.Cast(Of JObject).FirstOrDefault(Function(r) r.Value(Of String)("user") = user AndAlso r.Value(Of String)(key) = value)
    End Function

    ' The record a Google entry names by server id, or else the one linked to its Google id.
    Private Function Linked(ByVal records As JArray, ByVal user As String, ByVal idKey As String, ByVal id As String, ByVal googleKey As String, ByVal googleId As String) As JObject
        Return If(Find(records, user, idKey, id), Find(records, user, googleKey, googleId))
    End Function

    Private Function NewRecord(ByVal records As JArray, ByVal user As String, ByVal idKey As String, ByVal googleKey As String, ByVal googleId As String) As JObject
        Dim record As New JObject(New JProperty("user", user), New JProperty(idKey, CStr(NextId)), New JProperty(googleKey, googleId))
        NextId += 1
        records.Add(record)
        Return record
    End Function
End Module
