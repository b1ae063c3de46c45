' Stand-in for the server's pages the Outlook control (012) calls, over the server's tasks:
' osync.exe, the calendar sync both ways (also the add-in's), keeps the ITEMn entries posted (new,
' changed and deleted items by their ids) and answers with the user's tasks; outlook1.exe keeps the
' contacts WRITE posts in their rollup, lists a rollup (ROLLUP) and a record of it (ROLLUPITEM),
' and lists a user's tasks between BegDate and EndDate. The clients read tags as plain text, so
' values go out unescaped. Admin reads the rollups' records back (ROLLUPS).
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Module OutlookControl
    ''' <summary>Rollups' records: DB, ROLLUP, ID and the ROLLUPITEM tags; R1…, A1… the attachments as posted.</summary>
    Friend ReadOnly Rollups As New List(Of Specialized.NameValueCollection)
    Private NextId As Integer = 1
    Private ReadOnly US As New CultureInfo("en-US")
    ' The ROLLUPITEM tag of each contact field WRITE posts, by the number of its S tag.
    Private ReadOnly ContactTags As New Dictionary(Of Integer, String) From {
        {0, "COMPANYNAME"}, {1, "FIRSTNAME"}, {2, "LASTNAME"}, {3, "MIDDLEINIT"}, {4, "SALUTE"}, {5, "EMAILADDRESS"}, {6, "TITLE"}, {7, "ADDRESS"},
        {8, "CITY"}, {9, "STATE"}, {10, "ZIP"}, {11, "HOMEPHONE"}, {12, "FAX"}, {13, "CELLPHONE"}, {14, "COADDRESS1"}, {15, "COCITY"}, {16, "COSTATE"},
        {17, "COZIP"}, {18, "WORKPHONE"}, {19, "COPHONE"}, {20, "COFAX"}, {23, "NOTES"}, {87, "PAGER"}}

    ' A tag's text, "" when it is missing (case-insensitive, as the clients read it).
    Private Function Tag(ByVal xml As String, ByVal name As String) As String
        Dim m As Match = Regex.Match(xml, "<" & name & ">(.*?)</" & name & ">", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Return If(m.Success, m.Groups(1).Value, "")
    End Function

    ' A task's id as the clients key their items: in brackets.
    Private Function Key(ByVal task As Specialized.NameValueCollection) As String
        Return If(task("ID").StartsWith("["), task("ID"), "[" & task("ID") & "]")
    End Function

    ''' <summary>A change time as MODIFIED carries it, to the millisecond.</summary>
    Friend Function Stamp(ByVal at As Date) As String
        Return at.ToString("yyyy/MM/dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' osync.exe: each posted ITEMn (D deletes the task of its ID; M changes it, or adds a task of
    ''' that ID for the user), then, unless IMPORT is NO, the user's tasks in that database as M items.
    ''' </summary>
    Function Sync(ByVal body As String, ByVal tasks As List(Of Specialized.NameValueCollection)) As String
        Dim user As String = Tag(body, "UserName"), db As String = Tag(body, "DatabaseId")
        For Each m As Match In Regex.Matches(body, "<ITEM(\d+)>(.*?)</ITEM\1>", RegexOptions.Singleline)
            Dim item As String = m.Groups(2).Value
            Dim task = tasks.FirstOrDefault(Function(t) Key(t) = Tag(item, "ID"))
            If Tag(item, "ACTION") = "D" Then
                If task IsNot Nothing Then tasks.Remove(task)
            ElseIf Tag(item, "ACTION") = "M" Then
                If task Is Nothing Then
                    task = New Specialized.NameValueCollection From {{"ID", Tag(item, "ID")}, {"USER", user}, {"DB", db}}
                    tasks.Add(task)
                End If
                Dim beg, fin, modified As Date
                If Date.TryParse(Tag(item, "BEG"), CultureInfo.InvariantCulture, DateTimeStyles.None, beg) Then task("DUE") = beg.ToString("s")
                If Date.TryParse(Tag(item, "END"), CultureInfo.InvariantCulture, DateTimeStyles.None, fin) Then task("T2") = fin.ToString("h:mm tt", US)
                task("DUR") = Tag(item, "DUR")
                task("SUB") = Tag(item, "SUBJECT")
                task("BODY") = Tag(item, "BODY")
                ' Outlook's reminder (-1), Completed (C) and Attempted (A) as the server's alarm codes.
                Dim alarm As String = Tag(item, "ALARM")
                task("ALARMS") = If(alarm = "-1", "Y", If(alarm = "C", "*", If(alarm = "A", "+", "")))
                task("MODIFIED") = Stamp(If(Date.TryParse(Tag(item, "MODIFIED"), CultureInfo.InvariantCulture, DateTimeStyles.None, modified), modified, Now))
            End If
        Next
        Dim out As New StringBuilder
        Dim n As Integer = 0
        If Tag(body, "IMPORT") <> "NO" Then
            For Each t In tasks.Where(Function(x) x("USER") = user AndAlso x("DB") = db)
                Dim due As Date = Date.Parse(t("DUE"), CultureInfo.InvariantCulture)
                n += 1
                out.Append("<ITEM" & n & "><ACTION>M</ACTION><ID>" & Key(t) & "</ID><MODIFIED>" & t("MODIFIED") & "</MODIFIED><SUBJECT>" & t("SUB") & "</SUBJECT><BODY>" & t("BODY") &
                           "</BODY><DATE>" & due.ToString("yyyy/M/d", CultureInfo.InvariantCulture) & "</DATE><BEG>" & due.ToString("HH:mm:ss", CultureInfo.InvariantCulture) & "</BEG><DUR>" & t("DUR") & "</DUR><ALARM>" & t("ALARMS") &
                           "</ALARM><JUMPCODE>" & t("CD") & "</JUMPCODE><JUMPID>" & t("JMP") & "</JUMPID><JUMPCAID>" & t("CAID") & "</JUMPCAID><ROLLTYPE>" & t("ROLLTYPE") & "</ROLLTYPE><ROLLCODE>" & t("ROLLNAME") & "</ROLLCODE></ITEM" & n & ">")
            Next
        End If
        Return "<RESULT>200</RESULT><RETURNCOUNT>" & n & "</RETURNCOUNT>" & out.ToString()
    End Function

    ''' <summary>outlook1.exe: WRITE (posted), ROLLUP, ROLLUPITEM, else the tasks between BegDate and EndDate.</summary>
    Function Outlook1(ByVal q As Specialized.NameValueCollection, ByVal body As String, ByVal tasks As List(Of Specialized.NameValueCollection)) As String
        Select Case UCase(If(q("action"), Tag(body, "ACTION")))
            Case "WRITE"
                ' A contact becomes a record of the rollup: its S fields by their tags, its attachments as posted.
                Dim record As New Specialized.NameValueCollection From {{"DB", Tag(body, "TALVINOR-ID")}, {"ROLLUP", Tag(body, "ROLLUP")}, {"ID", CStr(NextId)}}
                NextId += 1
                For Each m As Match In Regex.Matches(Tag(body, "PAYLOAD"), "<([SRA])(\d+)>(.*?)</\1\2>", RegexOptions.Singleline)
                    If m.Groups(1).Value <> "S" Then
                        record(m.Groups(1).Value & m.Groups(2).Value) = m.Groups(3).Value
                    ElseIf ContactTags.ContainsKey(CInt(m.Groups(2).Value)) Then
                        record(ContactTags(CInt(m.Groups(2).Value))) = m.Groups(3).Value
                    End If
                Next
                Rollups.Add(record)
                Return "<RESULT>200</RESULT>"
            Case "ROLLUP"
                Dim ids = Rollups.Where(Function(r) r("DB") = q("uid") AndAlso r("ROLLUP") = q("rollup")).Select(Function(r) r("ID")).ToList()
                Return "<RECORDCOUNT>" & ids.Count & "</RECORDCOUNT>" & String.Concat(ids.Select(Function(id, i) "<Candidate" & (i + 1) & ">" & id & "</Candidate" & (i + 1) & ">"))
            Case "ROLLUPITEM"
                Dim record = Rollups.FirstOrDefault(Function(r) r("DB") = q("uid") AndAlso r("ID") = q("id"))
                If record Is Nothing Then Return Nothing
                Return "<CANDIDATEID>" & record("ID") & "</CANDIDATEID>" & String.Concat(ContactTags.Values.Select(Function(t) "<" & t & ">" & record(t) & "</" & t & ">"))
        End Select
        If q("BegDate") Is Nothing Then Return Nothing
        ' The user's tasks due from BegDate's day through EndDate's.
        Dim first As Date = Date.Parse(q("BegDate"), CultureInfo.InvariantCulture).Date, last As Date = Date.Parse(q("EndDate"), CultureInfo.InvariantCulture).Date
        Dim mine = tasks.Where(Function(t) String.Equals(t("USER"), q("User"), StringComparison.OrdinalIgnoreCase) AndAlso t("DB") = q("uid")).
            Where(Function(t) Date.Parse(t("DUE"), CultureInfo.InvariantCulture).Date >= first AndAlso Date.Parse(t("DUE"), CultureInfo.InvariantCulture).Date <= last).ToList()
        Dim out As New StringBuilder("<TASKCOUNT>" & mine.Count & "</TASKCOUNT>")
        For i As Integer = 1 To mine.Count
            Dim t = mine(i - 1), due As Date = Date.Parse(t("DUE"), CultureInfo.InvariantCulture)
            out.Append("<TASK" & i & "><TASKID>" & Key(t) & "</TASKID><DATE>" & due.ToString("M/d/yyyy", US) & "</DATE><TIME>" & due.ToString("h:mm tt", US) & "</TIME><DURATION>" & t("DUR") &
                       "</DURATION><NOTES>" & t("BODY") & "</NOTES><SUBJECT>" & t("SUB") & "</SUBJECT><ALARMS>" & t("ALARMS") & "</ALARMS></TASK" & i & ">")
        Next
        Return out.ToString()
    End Function
End Module
