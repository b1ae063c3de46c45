' Stand-in for the QuickBooks Request Processor (COM ProgId QBXMLRP2.RequestProcessor), through which
' a program opens a session with the company file open in QuickBooks and sends it qbXML requests.
' QuickBooks is a host program not to be had here. This one keeps one company in memory: each list
' entry and transaction added through it, stored as the ...Ret element QuickBooks answers with, and
' answers queries from them. Only the members and request kinds RENVIREL (013) sends: HostQuery;
' Query and Add of Customer (a job is a customer with a ParentRef), Employee, Vendor, ItemService and
' PayrollItemWage; EmployeeMod; TimeTrackingQuery and Add; InvoiceAdd.
Imports System.Runtime.InteropServices
Imports System.Xml

<ProgId("QBXMLRP2.RequestProcessor")>
Public Class RequestProcessor
    ' The company file: one <...Ret> element per entry, in the order added.
    Friend Shared ReadOnly Company As New XmlDocument With {.InnerXml = "<Company/>"}
    Private Shared lastId As Integer
    Private connected As Boolean
    Private ticket As String

    ' The lists a reference may point into; a ParentRef points into the entry's own list.
    Private Shared ReadOnly RefLists As New Dictionary(Of String, String()) From {
        {"CustomerRef", {"Customer"}}, {"EntityRef", {"Employee", "Vendor"}}, {"ItemServiceRef", {"ItemService"}},
        {"ItemRef", {"ItemService"}}, {"PayrollItemWageRef", {"PayrollItemWage"}}}

    Public Sub OpenConnection(ByVal appID As String, ByVal appName As String)
        connected = True
    End Sub

    Public Function BeginSession(ByVal qbFile As String, ByVal openMode As Object) As String
        If Not connected Then Throw New COMException("BeginSession needs an open connection")
        ticket = Guid.NewGuid().ToString("B")
        Return ticket
    End Function

    Public Sub EndSession(ByVal ticket As String)
        Me.ticket = Nothing
    End Sub

    Public Sub CloseConnection()
        connected = False
    End Sub

    ' Answers each request of the message set in turn.
    Public Function ProcessRequest(ByVal ticket As String, ByVal inputRequest As String) As String
        If ticket Is Nothing OrElse ticket <> Me.ticket Then Throw New COMException("The ticket is not that of an open session")
        Dim rq As New XmlDocument
        rq.LoadXml(inputRequest)
        Dim msgs As XmlElement = rq.SelectSingleNode("/QBXML/QBXMLMsgsRq")
        Dim rs As New XmlDocument
        Dim rsMsgs As XmlNode = rs.AppendChild(rs.CreateElement("QBXML")).AppendChild(rs.CreateElement("QBXMLMsgsRs"))
        For Each request As XmlElement In msgs.SelectNodes("*")
            Dim kind As String = request.Name.Substring(0, request.Name.Length - 2)
            Dim answer As XmlElement = rsMsgs.AppendChild(rs.CreateElement(kind & "Rs"))
            Try
                For Each ret As XmlElement In Run(kind, request)
                    answer.AppendChild(rs.ImportNode(ret, True))
                Next
                If answer.HasChildNodes Then
                    Status(answer, 0, "Info", "Status OK")
                Else
                    Status(answer, 1, "Info", "A query request did not find a matching object in QuickBooks")
                End If
            Catch ex As QBError
                Status(answer, ex.Code, "Error", ex.Message)
            End Try
        Next
        Return "<?xml version=""1.0"" ?>" & rs.OuterXml
    End Function

    Private Function Run(ByVal kind As String, ByVal request As XmlElement) As List(Of XmlElement)
        If kind = "HostQuery" Then
            Dim host As XmlElement = Company.CreateElement("HostRet")
            host.InnerXml = "<ProductName>QuickBooks stand-in</ProductName><SupportedQBXMLVersion>2.0</SupportedQBXMLVersion>"
            Return New List(Of XmlElement) From {host}
        ElseIf kind.EndsWith("Query") Then
            Return Find(kind.Substring(0, kind.Length - 5), request)
        ElseIf kind.EndsWith("Add") Then
            Return New List(Of XmlElement) From {Add(kind.Substring(0, kind.Length - 3), request.FirstChild)}
        ElseIf kind.EndsWith("Mod") Then
            Return New List(Of XmlElement) From {Modify(kind.Substring(0, kind.Length - 3), request.FirstChild)}
        End If
        Throw New QBError(3250, "This feature is not enabled or not available in this version of QuickBooks: " & kind)
    End Function

    Private Shared Function Find(ByVal type As String, ByVal filter As XmlElement) As List(Of XmlElement)
        Return Company.DocumentElement.SelectNodes(type & "Ret").Cast(Of XmlElement).Where(Function(e) Fits(e, filter)).ToList()
    End Function

    ' A query's filters: any one of its FullName or ListID values, a TxnDate range, the entity's ListID.
    Private Shared Function Fits(ByVal e As XmlElement, ByVal filter As XmlElement) As Boolean
        Dim names As XmlNodeList = filter.SelectNodes("FullName|ListID")
        If names.Count > 0 AndAlso Not names.Cast(Of XmlNode).Any(Function(n) Same(e(n.Name), n.InnerText)) Then Return False
        Dim fromDate As XmlNode = filter.SelectSingleNode("TxnDateRangeFilter/FromTxnDate")
        If fromDate IsNot Nothing AndAlso String.CompareOrdinal(e("TxnDate").InnerText, fromDate.InnerText) < 0 Then Return False
        Dim toDate As XmlNode = filter.SelectSingleNode("TxnDateRangeFilter/ToTxnDate")
        If toDate IsNot Nothing AndAlso String.CompareOrdinal(e("TxnDate").InnerText, toDate.InnerText) > 0 Then Return False
        Dim entity As XmlNode = filter.SelectSingleNode("TimeTrackingEntityFilter/ListID")
        Return entity Is Nothing OrElse e.SelectSingleNode("EntityRef/ListID").InnerText = entity.InnerText
    End Function

    ' QuickBooks matches names without regard to case.
    Private Shared Function Same(ByVal field As XmlElement, ByVal value As String) As Boolean
        Return field IsNot Nothing AndAlso String.Equals(field.InnerText, value, StringComparison.OrdinalIgnoreCase)
    End Function

    ' Stores a new entry: its fields as sent (an InvoiceLineAdd as an InvoiceLineRet), references
    ' resolved, a new ListID (TxnID for a transaction) and EditSequence, and for a list entry a
    ' FullName ("Customer:Job" for a job) that no other entry of its list has.
    Private Function Add(ByVal type As String, ByVal fields As XmlElement) As XmlElement
        Dim ret As XmlElement = Company.CreateElement(type & "Ret")
        Dim isTxn As Boolean = type = "TimeTracking" OrElse type = "Invoice"
        AddText(ret, If(isTxn, "TxnID", "ListID"), NewId())
        AddText(ret, "EditSequence", NewId())
        For Each field As XmlElement In fields.SelectNodes("*")
            Dim copy As XmlElement = ret.AppendChild(Company.CreateElement(field.Name.Replace("LineAdd", "LineRet")))
            copy.InnerXml = field.InnerXml
            If copy.Name.EndsWith("LineRet") Then copy.PrependChild(Company.CreateElement("TxnLineID")).InnerText = NewId()
        Next
        For Each ref As XmlElement In ret.SelectNodes(".//*").Cast(Of XmlElement).Where(Function(e) e.Name.EndsWith("Ref")).ToList()
            Resolve(type, ref)
        Next
        If Not isTxn Then
            ' An employee is named by the parts of his name.
            If ret("Name") Is Nothing Then AddText(ret, "Name", String.Join(" ", {"FirstName", "MiddleName", "LastName"}.Select(Function(n) ret(n)?.InnerText).Where(Function(s) Not String.IsNullOrEmpty(s))))
            Dim parent As XmlNode = ret.SelectSingleNode("ParentRef/FullName")
            Dim fullName As String = If(parent Is Nothing, "", parent.InnerText & ":") & ret("Name").InnerText
            If Find(type, Company.CreateElement("Filter")).Any(Function(e) Same(e("FullName"), fullName)) Then Throw New QBError(3100, "The name """ & fullName & """ of the list element is already in use.")
            AddText(ret, "FullName", fullName)
        End If
        Return Company.DocumentElement.AppendChild(ret)
    End Function

    ' Points a reference at the entry it names by ListID or FullName and gives both. References
    ' into lists this company does not keep (accounts, terms, vendor types) stay as sent.
    Private Shared Sub Resolve(ByVal type As String, ByVal ref As XmlElement)
        Dim lists() As String = If(ref.Name = "ParentRef", {type}, Nothing)
        If lists Is Nothing AndAlso Not RefLists.TryGetValue(ref.Name, lists) Then Return
        Dim target As XmlElement = lists.SelectMany(Function(l) Find(l, ref)).FirstOrDefault()
        If target Is Nothing Then Throw New QBError(3140, "There is an invalid reference to QuickBooks " & ref.Name & " """ & ref.InnerText & """ in the " & type & ".")
        ref.InnerXml = target("ListID").OuterXml & target("FullName").OuterXml
    End Sub

    ' Changes the entry named by ListID if the EditSequence sent is its current one: each field or
    ' ...Mod aggregate sent replaces the entry's field or aggregate of that name.
    Private Function Modify(ByVal type As String, ByVal fields As XmlElement) As XmlElement
        Dim ret As XmlElement = Find(type, fields).FirstOrDefault()
        If ret Is Nothing Then Throw New QBError(3120, "Object """ & fields("ListID").InnerText & """ specified in the request cannot be found.")
        If ret("EditSequence").InnerText <> fields("EditSequence").InnerText Then Throw New QBError(3200, "The provided edit sequence """ & fields("EditSequence").InnerText & """ is out-of-date.")
        For Each field As XmlElement In fields.SelectNodes("*[not(self::ListID or self::EditSequence)]")
            Dim name As String = If(field.Name.EndsWith("Mod"), field.Name.Substring(0, field.Name.Length - 3), field.Name)
            Dim copy As XmlElement = Company.CreateElement(name)
            copy.InnerXml = field.InnerXml
            If ret(name) Is Nothing Then ret.AppendChild(copy) Else ret.ReplaceChild(copy, ret(name))
        Next
        ret("EditSequence").InnerText = NewId()
        Return ret
    End Function

    Private Shared Sub AddText(ByVal parent As XmlElement, ByVal name As String, ByVal value As String)
        parent.AppendChild(parent.OwnerDocument.CreateElement(name)).InnerText = value
    End Sub

    Private Shared Sub Status(ByVal answer As XmlElement, ByVal code As Integer, ByVal severity As String, ByVal message As String)
        answer.SetAttribute("statusCode", CStr(code))
        answer.SetAttribute("statusSeverity", severity)
        answer.SetAttribute("statusMessage", message)
    End Sub

    Private Shared Function NewId() As String
        lastId += 1
        Return Hex(&H80000000L + lastId)
    End Function

    Private Class QBError
        Inherits Exception
        Public ReadOnly Code As Integer

        Public Sub New(ByVal code As Integer, ByVal message As String)
            MyBase.New(message)
            Me.Code = code
        End Sub
    End Class
End Class
