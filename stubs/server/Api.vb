' Stand-in for the recruiting server's SOAP service pcrbin/API.exe that the Outlook add-in calls:
' SOAP 1.1, each message gzip-compressed both ways, the operation in SOAPAction "urn:<Op>", the
' messages wrapped in <Op>/<Op>Response with no namespace. Users (admin ADDUSER), sessions and
' configurations are kept in memory; a failed call answers a SOAP fault "<code>: <reason>".
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports System.Xml.Linq

Module Api
    ''' <summary>A user: DB, USER, PASSWORD; SECURITY and PREFERENCES as Name=Value;... lists.</summary>
    Friend ReadOnly Users As New List(Of Specialized.NameValueCollection)
    ''' <summary>Records (admin ADDRECORD): TYPE (RECORD_TYPE_CANDIDATES, ...), ID, EMAIL, NAME.</summary>
    Friend ReadOnly Records As New List(Of Specialized.NameValueCollection)
    ''' <summary>Activities and campaign analytics written (admin ACTIVITIES): DB, TYPE, ID, SUBJECT, ...</summary>
    Friend ReadOnly Activities As New List(Of Specialized.NameValueCollection)
    ''' <summary>The open sessions by their id: the user's record.</summary>
    Private ReadOnly Sessions As New Dictionary(Of String, Specialized.NameValueCollection)
    ''' <summary>Each database's configurations by name ("DB|CONFIGURATION_BASEURL").</summary>
    Private ReadOnly Configurations As New Dictionary(Of String, String)
    Private NextSession As Integer = 1
    Private ReadOnly SoapNs As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

    Sub Serve(ByVal context As HttpListenerContext, ByVal requests As List(Of String))
        Dim action As String = context.Request.Headers("SOAPAction").Trim(""""c)
        Dim body As XElement
        Using gz As New GZipStream(context.Request.InputStream, CompressionMode.Decompress)
            body = XDocument.Load(gz).Descendants(SoapNs + "Body").First().Elements().First()
        End Using
        requests.Add("SOAP " & action & " " & body.ToString(SaveOptions.DisableFormatting))
        Dim reply As XElement
        Try
            reply = New XElement(body.Name.LocalName & "Response", Answer(Mid(action, 5), body))
        Catch ex As Exception
            context.Response.StatusCode = 500
            reply = New XElement(SoapNs + "Fault", New XElement("faultcode", "s:Server"), New XElement("faultstring", ex.Message))
        End Try
        Dim envelope() As Byte = Encoding.UTF8.GetBytes(New XElement(SoapNs + "Envelope", New XAttribute(XNamespace.Xmlns + "s", SoapNs), New XElement(SoapNs + "Body", reply)).ToString(SaveOptions.DisableFormatting))
        ' Compressed whole first, so the reply goes with its length rather than chunked, and on a
        ' connection of its own: a kept-alive one now and then left the next request unanswered.
        Dim packed As New MemoryStream
        Using gz As New GZipStream(packed, CompressionMode.Compress)
            gz.Write(envelope, 0, envelope.Length)
        End Using
        context.Response.ContentType = "application/x-gzip"
        context.Response.KeepAlive = False
        context.Response.Close(packed.ToArray(), False)
    End Sub

    ' The response's members for one operation.
    Private Function Answer(ByVal op As String, ByVal body As XElement) As Object
        Dim cred As XElement = body.Element("Credentials")
        If op = "Logon" Then Return New XElement("Credentials", Logon(cred))
        If op = "LogonWithPasswordChange" Then
            ' The old password must be right; the user's password is then the new one.
            Dim changed = Users.FirstOrDefault(Function(u) u("USER") = CStr(cred.Element("UserName")) AndAlso u("PASSWORD") = CStr(cred.Element("Password")))
            If changed Is Nothing Then Throw New Exception("100: Invalid username or password")
            changed("PASSWORD") = CStr(body.Element("NewPassword"))
            changed.Remove("EXPIRED")
            cred.Element("Password").Value = changed("PASSWORD")
            Return New XElement("Credentials", Logon(cred))
        End If
        Dim user As Specialized.NameValueCollection = Nothing
        If Not Sessions.TryGetValue(CStr(cred.Element("SessionId")), user) Then Throw New Exception("105: Session not found")
        Dim db As String = user("DB")
        Select Case op
            Case "Logoff"
                Sessions.Remove(CStr(cred.Element("SessionId")))
                Return New XElement("Return", "true")
            Case "GetConfigurations"
                Return New XElement("Configurations", body.Elements().ElementAt(1).Elements().Select(Function(c) New XElement("item", Lookup(db & "|" & c.Value))))
            Case "SetConfigurations"
                Dim names = body.Elements().ElementAt(1).Elements().ToList(), values = body.Elements().ElementAt(2).Elements().ToList()
                For i As Integer = 0 To Math.Min(names.Count, values.Count) - 1
                    Configurations(db & "|" & names(i).Value) = values(i).Value
                Next
                ' The contract's result is an Integer: the number of configurations written.
                Return New XElement("Return", Math.Min(names.Count, values.Count))
            Case "CreateEmailActivities"
                ' One activity on the record named, or else on each record whose address is among
                ' the mail's addresses; the count written.
                Dim addresses As String = LCase(String.Join(",", {"FromAddress", "ToAddresses", "CCAddresses", "BCCAddresses"}.Select(Function(n) CStr(body.Element(n)))))
                Dim targets = If(CStr(body.Element("RecordId")) <> "", {New Specialized.NameValueCollection From {{"TYPE", CStr(body.Element("RecordType"))}, {"ID", CStr(body.Element("RecordId"))}}}.ToList(),
                                 Records.Where(Function(r) r("EMAIL") <> "" AndAlso addresses.Contains(LCase(r("EMAIL")))).ToList())
                For Each r In targets
                    Activities.Add(New Specialized.NameValueCollection From {{"DB", db}, {"KIND", "EMAIL"}, {"TYPE", r("TYPE")}, {"ID", r("ID")}, {"SUBJECT", CStr(body.Element("Subject"))}, {"OUTGOING", CStr(body.Element("DirectionOutgoing"))}, {"BODY", CStr(body.Element("Body"))}})
                Next
                Return New XElement("Return", targets.Count)
            Case "CreateCampaignAnalytic"
                Activities.Add(New Specialized.NameValueCollection From {{"DB", db}, {"KIND", "CAMPAIGN"}, {"ID", CStr(body.Element("CampaignId"))}, {"SUBJECT", CStr(body.Element("Subject"))}})
                Return New XElement("Return", 1)
            Case "SearchCandidateRecords", "SearchCompanyRecords", "SearchPositionRecords"
                Return New XElement("RecordId", Found(RecordType(op), CStr(body.Element("Query"))).Select(Function(r) New XElement("item", r("ID"))))
            Case "SearchCandidateRecordsEx"
                ' The count found, and the records of the page asked for, each with the fields of
                ' the request's record filled in.
                Dim matches = Found("RECORD_TYPE_CANDIDATES", CStr(body.Element("Query")))
                Dim size As Integer = CInt(body.Element("ItemsPerPage")), template As XElement = body.Element("CandidateRecords")?.Elements().FirstOrDefault()
                Return {New XElement("TotalFound", matches.Count), New XElement("CandidateRecords", matches.Skip((Math.Max(1, CInt(body.Element("Page"))) - 1) * size).Take(size).Select(Function(r) Filled(r, If(template, New XElement("CandidateRecord")), "Candidate_Id")))}
            Case "CreateCandidateRecord", "CreateCompanyRecord"
                ' The record that Candidate_Id (Company_Id) names, or else a new one, takes the
                ' fields sent (UNDEFINED ones are left as they are), each by its name; EMAIL is
                ' Email_Address, NAME Company_Name or the first and last name.
                Dim fields = body.Descendants().Where(Function(e) e.Element("FieldName") IsNot Nothing AndAlso CStr(e.Element("FieldName")) <> "UNDEFINED").ToList()
                Dim field = Function(name As String) CStr(fields.FirstOrDefault(Function(e) CStr(e.Element("FieldName")) = name)?.Element("FieldValue"))
                Dim type As String = If(op = "CreateCandidateRecord", "RECORD_TYPE_CANDIDATES", "RECORD_TYPE_COMPANIES")
                Dim record = Records.FirstOrDefault(Function(r) r("TYPE") = type AndAlso r("ID") = field(Mid(op, 7, op.Length - 12) & "_Id"))
                If record Is Nothing Then
                    record = New Specialized.NameValueCollection From {{"TYPE", type}, {"ID", CStr(1000 + Records.Count)}}
                    Records.Add(record)
                End If
                For Each f In fields.Where(Function(e) Not CStr(e.Element("FieldName")).EndsWith("_Id"))
                    record(CStr(f.Element("FieldName"))) = CStr(f.Element("FieldValue"))
                Next
                Dim names() As String = Split(record("NAME") & " ", " ", 2)
                record("EMAIL") = If(field("Email_Address"), record("EMAIL"))
                record("NAME") = If(op = "CreateCandidateRecord", Trim(If(field("First_Name"), names(0)) & " " & If(field("Last_Name"), Trim(names(1)))), If(field("Company_Name"), record("NAME")))
                Return New XElement("RecordId", record("ID"))
            Case "CreateCandidateActivitiesWithMerge"
                Dim ids As New List(Of XElement)
                For Each a In body.Descendants("CandidateActivityWithMerge")
                    Activities.Add(New Specialized.NameValueCollection From {{"DB", db}, {"KIND", CStr(a.Element("ActivityType"))}, {"TYPE", "RECORD_TYPE_CANDIDATES"}, {"ID", CStr(a.Element("Id"))}, {"SUBJECT", CStr(a.Element("ActivityText"))}})
                    ids.Add(New XElement("item", Activities.Count))
                Next
                Return New XElement("ActivityId", ids)
            Case "InhaleDocument"
                ' The document becomes a new name record, named after its file, noting its folder.
                Dim record As New Specialized.NameValueCollection From {{"TYPE", "RECORD_TYPE_CANDIDATES"}, {"ID", CStr(1000 + Records.Count)},
                    {"NAME", CStr(body.Element("File").Element("FileName"))}, {"FOLDER", CStr(body.Element("EmailFolderName"))}}
                Records.Add(record)
                Return {New XElement("InhaleResult", "SUCCESS"), New XElement("CandidateId", record("ID"))}
            Case "CreateCandidateAttachment", "CreateCompanyAttachment", "CreatePositionAttachment", "CreateGlobalAttachment"
                ' The file is kept as an attachment record (TYPE ATTACHMENT: NAME, DATA as base64,
                ' the record's type and id, none for a global one), noted as an activity on it.
                Dim file As XElement = body.Element("File")
                Dim type As String = If(op = "CreateGlobalAttachment", "", RecordType(op))
                Dim attachment As New Specialized.NameValueCollection From {{"TYPE", "ATTACHMENT"}, {"ID", CStr(1000 + Records.Count)}, {"NAME", CStr(file.Element("FileName"))}, {"DATA", CStr(file.Element("FileData"))},
                    {"DESCRIPTION", CStr(file.Element("FileDescription"))}, {"RECORDTYPE", type}, {"RECORDID", CStr(body.Element("RecordId"))}}
                Records.Add(attachment)
                Activities.Add(New Specialized.NameValueCollection From {{"DB", db}, {"KIND", "ATTACHMENT"}, {"TYPE", type}, {"ID", CStr(body.Element("RecordId"))}, {"SUBJECT", attachment("NAME")}})
                Return New XElement("AttachmentId", attachment("ID"))
            Case "GetAttachment"
                Dim attachment = Records.First(Function(r) r("TYPE") = "ATTACHMENT" AndAlso r("ID") = CStr(body.Element("AttachmentId")))
                Return New XElement("File", New XElement("FileName", attachment("NAME")), New XElement("FileData", attachment("DATA")), New XElement("FileDescription", attachment("DESCRIPTION")))
            Case "CreateResume"
                ' The file's text becomes the name record's resume (GetResume's), noted as an
                ' activity on it.
                Dim record = Records.FirstOrDefault(Function(r) r("TYPE") = "RECORD_TYPE_CANDIDATES" AndAlso r("ID") = CStr(body.Element("CandidateId")))
                If record Is Nothing Then Return {New XElement("Return", False), New XElement("ResultInfo", "No name record " & CStr(body.Element("CandidateId")))}
                record("RESUME") = Encoding.UTF8.GetString(Convert.FromBase64String(CStr(body.Element("File").Element("FileData"))))
                Activities.Add(New Specialized.NameValueCollection From {{"DB", db}, {"KIND", "RESUME"}, {"TYPE", record("TYPE")}, {"ID", record("ID")}, {"SUBJECT", CStr(body.Element("File").Element("FileName"))}})
                Return {New XElement("Return", True), New XElement("ResultInfo", "Success")}
            Case "AddHeaderFooter"
                ' The document between the BODY of the TEMPLATE records Header and Footer, each
                ' as asked.
                Dim part = Function(id As String, asked As String) If(CStr(body.Element(asked)) = "true", Records.FirstOrDefault(Function(r) r("TYPE") = "TEMPLATE" AndAlso r("ID") = id)?("BODY"), "") & ""
                Dim document As String = Encoding.UTF8.GetString(Convert.FromBase64String(CStr(body.Element("DocumentData"))))
                Return New XElement("Return", Convert.ToBase64String(Encoding.UTF8.GetBytes(part("Header", "AddHeader") & document & part("Footer", "AddFooter"))))
            Case "CreateConfidentialId"
                ' The name record's confidential id, made once and kept on it.
                Dim record = Records.First(Function(r) r("TYPE") = "RECORD_TYPE_CANDIDATES" AndAlso r("ID") = CStr(body.Element("CandidateId")))
                If record("CONFIDENTIALID") = "" Then record("CONFIDENTIALID") = "C" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper()
                Return New XElement("Return", record("CONFIDENTIALID"))
            Case "GetResume"
                ' The name record's RESUME text as a file named after the record.
                Dim record = Records.First(Function(r) r("ID") = CStr(body.Element("CandidateId")))
                Return New XElement("File", New XElement("FileName", record("NAME") & " Resume.txt"), New XElement("FileData", Convert.ToBase64String(Encoding.UTF8.GetBytes(record("RESUME") & ""))), New XElement("FileDescription", "Resume"))
            Case "GetSendoutTemplate", "GetPositionTemplate", "GetResumeRoutingTemplate", "GetFormLetter"
                ' The template record (TYPE TEMPLATE) with the id asked for, else the one named
                ' after the kind (SendoutTemplate, ...); {NAME} and {EMAIL} in its SUBJECT and BODY
                ' take those of the first record of the id set.
                Dim kind As String = Mid(op, 4)
                Dim id As String = If(CStr(body.Element("FormLetterId")), CStr(body.Element("TemplateId")))
                Dim template = Records.First(Function(r) r("TYPE") = "TEMPLATE" AndAlso r("ID") = If(id = "", kind, id))
                Dim ids As XElement = body.Element("IdSet")
                Dim target = Records.FirstOrDefault(Function(r) r("TYPE") <> "TEMPLATE" AndAlso {"CandidateId", "PositionId", "CompanyId", "SendoutId"}.Select(Function(n) CStr(ids.Element(n))).FirstOrDefault(Function(v) v <> "") = r("ID"))
                Dim merge = Function(text As String) (text & "").Replace("{NAME}", target?("NAME")).Replace("{EMAIL}", target?("EMAIL"))
                Return New XElement(kind, New XElement("Subject", merge(template("SUBJECT"))), New XElement("HtmlBody", merge(template("BODY"))), New XElement("Images"))
            Case "OpenCandidateRecord", "OpenCompanyRecord"
                ' The record asked for, its fields named in the request filled in from the record:
                ' the ID, EMAIL, NAME (and first and last name from it), or a value of that name.
                Dim record = Records.FirstOrDefault(Function(r) r("ID") = CStr(body.Element("RecordId")))
                Return {New XElement("Return", record IsNot Nothing), Filled(record, body.Elements().ElementAt(2), Mid(op, 5, op.Length - 10) & "_Id")}
            Case "CreateCandidateActivities", "CreateCompanyActivities", "CreatePositionActivities"
                ' Each activity on its record of that type, one named by an address (IdType
                ' EMAIL_ADDRESS) on each record with that address; their ids.
                Dim type As String = RecordType(op)
                Dim ids As New List(Of XElement)
                For Each a In body.Elements().ElementAt(1).Elements()
                    Dim targets = If(CStr(a.Element("IdType")) = "EMAIL_ADDRESS", Records.Where(Function(r) r("TYPE") = type AndAlso String.Equals(r("EMAIL"), CStr(a.Element("Id")), StringComparison.OrdinalIgnoreCase)).Select(Function(r) r("ID")).ToList(), {CStr(a.Element("Id"))}.ToList())
                    For Each id In targets
                        Activities.Add(New Specialized.NameValueCollection From {{"DB", db}, {"KIND", CStr(a.Element("ActivityType"))}, {"TYPE", type}, {"ID", id}, {"SUBJECT", CStr(a.Element("ActivityText"))}})
                        ids.Add(New XElement("item", Activities.Count))
                    Next
                Next
                Return New XElement("ActivityId", ids)
            Case "CreateInterviewRecord"
                ' An interview record of the fields sent, each by its name.
                Dim record As New Specialized.NameValueCollection From {{"TYPE", "RECORD_TYPE_INTERVIEWS"}, {"ID", CStr(1000 + Records.Count)}}
                For Each f In body.Descendants().Where(Function(e) e.Element("FieldName") IsNot Nothing)
                    record(CStr(f.Element("FieldName"))) = CStr(f.Element("FieldValue"))
                Next
                Records.Add(record)
                Return New XElement("RecordId", record("ID"))
            Case "AddCandidateRollupRecords"
                ' The names join the rollup list (TYPE ROLLUP, ID its code, MEMBERS its names), one
                ' made only when asked; the number that joined, and the list's code.
                Dim code As String = CStr(body.Element("RollupCode"))
                Dim rollup = Records.FirstOrDefault(Function(r) r("TYPE") = "ROLLUP" AndAlso r("ID") = code)
                If rollup Is Nothing AndAlso CStr(body.Element("CreateIfNotExists")) = "true" Then
                    code = If(code = "", CStr(1000 + Records.Count), code)
                    rollup = New Specialized.NameValueCollection From {{"TYPE", "ROLLUP"}, {"ID", code}, {"NAME", CStr(body.Element("RollupDescription"))}}
                    Records.Add(rollup)
                End If
                If rollup Is Nothing Then Throw New Exception("404: No rollup list " & code)
                Dim members As New List(Of String)(Split(rollup("MEMBERS") & "", ",").Where(Function(m) m <> ""))
                Dim joined = body.Element("RecordId").Elements().Select(Function(e) e.Value).Where(Function(id) Not members.Contains(id)).Distinct().ToList()
                rollup("MEMBERS") = String.Join(",", members.Concat(joined))
                Return {New XElement("Return", joined.Count), New XElement("RollupCode", code)}
            Case "GetUserSecurities", "GetUserSecuritiesV2"
                Return New XElement("UserSecurities", Pairs(user("SECURITY"), "UserSecurity"))
            Case "GetUserPreferences"
                Return New XElement("UserPreferences", Pairs(user("PREFERENCES"), "UserPreference"))
        End Select
        Throw New Exception("501: " & op & " is not supported")
    End Function

    ' The user's credentials with a new session, or a fault for a wrong database, name or password.
    Private Function Logon(ByVal cred As XElement) As IEnumerable(Of XElement)
        Dim user = Users.FirstOrDefault(Function(u) String.Equals(u("DB"), CStr(cred.Element("DatabaseId")), StringComparison.OrdinalIgnoreCase) AndAlso
                                            String.Equals(u("USER"), CStr(cred.Element("UserName")), StringComparison.OrdinalIgnoreCase))
        If user Is Nothing OrElse user("PASSWORD") <> CStr(cred.Element("Password")) Then Throw New Exception("100: Invalid username or password")
        ' A user with a two-factor code must send it; one whose password expired gets a reset token.
        If user("TWOFACTOR") <> "" AndAlso CStr(cred.Element("TwoFactorCode")) <> user("TWOFACTOR") Then Throw New Exception("612: Two-factor code required")
        If user("EXPIRED") = "1" Then
            user("TOKEN") = Guid.NewGuid().ToString("N")
            Throw New Exception("101: Password expired <tokenpwreset>" & user("TOKEN") & "</tokenpwreset>")
        End If
        Dim id As String = "S" & NextSession
        NextSession += 1
        Sessions(id) = user
        ' The members sent with the new session and, as a current server answers, version 9; in
        ' the contract's order, without the password.
        cred.SetElementValue("SessionId", id)
        cred.SetElementValue("TALVINORVersion", "9")
        Dim order() As String = {"UserName", "DatabaseId", "Usage", "LanguageId", "SessionId", "LogonTime", "PasswordExpiresInDays", "TALVINORVersion", "ControlsVersion", "ControlsVersion46", "TwoFactorMethod", "TwoFactorCode"}
        Return order.Select(Function(n) cred.Element(n)).Where(Function(e) e IsNot Nothing)
    End Function

    ''' <summary>
    ''' The REST password reset (rest/uiapi/access-token/resetpassword): root/OldPassword, tokenpwreset
    ''' and Password; the user the token was given to gets the new password.
    ''' </summary>
    Function ResetPassword(ByVal body As String) As String
        Dim root As XElement = XElement.Parse(body)
        Dim user = Users.FirstOrDefault(Function(u) u("TOKEN") <> "" AndAlso u("TOKEN") = CStr(root.Element("tokenpwreset")))
        If user Is Nothing OrElse user("PASSWORD") <> CStr(root.Element("OldPassword")) Then Return "<root><success>false</success><error>Invalid reset token or password</error></root>"
        user("PASSWORD") = CStr(root.Element("Password"))
        user.Remove("TOKEN")
        user.Remove("EXPIRED")
        Return "<root><success>true</success></root>"
    End Function

    ' The record type an operation names (SearchCompanyRecords, CreateCompanyAttachment: RECORD_TYPE_COMPANIES).
    Private Function RecordType(ByVal op As String) As String
        Return "RECORD_TYPE_" & UCase(RegularExpressions.Regex.Match(op, "Candidate|Company|Position").Value).Replace("COMPANY", "COMPANIE") & "S"
    End Function

    ' The records of that type whose fields the query names hold the quoted values
    ' (Email_Address and FText are the record's EMAIL, Company_Name its NAME).
    Private Function Found(ByVal type As String, ByVal query As String) As List(Of Specialized.NameValueCollection)
        Dim wanted = RegularExpressions.Regex.Matches(query & "", "(\w+)\s*=\s*'((?:[^']|'')*)'").Cast(Of RegularExpressions.Match)() _
            .Select(Function(m) (Field:=If(m.Groups(1).Value = "Company_Name", "NAME", "EMAIL"), Value:=m.Groups(2).Value.Replace("''", "'"))).ToList()
        Return Records.Where(Function(r) r("TYPE") = type AndAlso wanted.Any(Function(w) String.Equals(r(w.Field), w.Value, StringComparison.OrdinalIgnoreCase))).ToList()
    End Function

    ' A copy of a record element of the request with its fields filled in from the record: the
    ' ID (idField), EMAIL, NAME (and first and last name from it), or a value of that name.
    Private Function Filled(ByVal record As Specialized.NameValueCollection, ByVal fields As XElement, ByVal idField As String) As XElement
        Dim copy As New XElement(fields)
        Dim names() As String = Split(record?("NAME") & " ", " ", 2)
        For Each f In copy.Descendants().Where(Function(e) e.Element("FieldName") IsNot Nothing)
            Select Case CStr(f.Element("FieldName"))
                Case idField : f.SetElementValue("FieldValue", record?("ID") & "")
                Case "Email_Address" : f.SetElementValue("FieldValue", record?("EMAIL") & "")
                Case "Company_Name" : f.SetElementValue("FieldValue", record?("NAME") & "")
                Case "First_Name" : f.SetElementValue("FieldValue", names(0))
                Case "Last_Name" : f.SetElementValue("FieldValue", Trim(names(1)))
                Case Else : f.SetElementValue("FieldValue", record?(CStr(f.Element("FieldName"))) & "")
            End Select
        Next
        Return copy
    End Function

    Private Function Lookup(ByVal key As String) As String
        Dim value As String = Nothing
        Return If(Configurations.TryGetValue(key, value), value, "")
    End Function

    ' "Name=Value;..." as <element><Name>..</Name><Value>..</Value></element> items.
    Private Function Pairs(ByVal list As String, ByVal element As String) As IEnumerable(Of XElement)
        Return Split(list & "", ";").Where(Function(p) p.Contains("=")).Select(Function(p) New XElement(element, New XElement("Name", Split(p, "=")(0)), New XElement("Value", Split(p, "=")(1))))
    End Function
End Module
