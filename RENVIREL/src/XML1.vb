Imports System.Xml
Imports RENVIREL.modShared

''' <summary>
''' The QuickBooks control PCRCTLSVR (005) hosts for "QBXML"; no file held it, so it is written from
''' its callers. The controller (009) sends InitTimesheets(xml) and Create_Invoice(xml). Both run in
''' one session with the QuickBooks Request Processor, opened on first use and ended by Destroy. The
''' list shows each request and response (Timesheets1.status).
''' </summary>
Public Class XML1
    Inherits UserControl
    Public opener As Object
    Private ReadOnly StatusList As New ListBox With {.Dock = DockStyle.Fill}

    Public Sub New()
        Controls.Add(StatusList)
        status = StatusList
    End Sub

    Public Function Dispatch_Message(ByVal tempobj As SerialObject) As Object
        Dispatch_Message = Nothing
        Try
            Select Case UCase(tempobj.h_action)
                Case "INITTIMESHEETS"
                    InitTimesheets(CStr(tempobj.data_arg1))
                Case "CREATE_INVOICE"
                    Dispatch_Message = Create_Invoice(CStr(tempobj.data_arg1))
                Case "DESTROY"
                    Destroy()
            End Select
        Catch ex As Exception
            Update_Status("Error " & tempobj.h_action, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Pushes one timesheet: the wage items first (Sync_Payroll_Item also reads which QuickBooks
    ''' this is into QBversion), then Sync_Timesheet.
    ''' </summary>
    Public Sub InitTimesheets(ByVal xmldata As String)
        Open_Session()
        Sync_Payroll_Item("Standard")
        Sync_Timesheet(xmldata)
    End Sub

    ''' <summary>
    ''' Invoices the job the timesheet names (CUSTOMERNAME, ASSIGNMENT, ASSIGNMENTID, as
    ''' Sync_Timesheet names it) for the billable time QuickBooks holds for it on the timesheet's days
    ''' (HOURS1..HOURS31 DATE): one line per time entry. Returns the invoice's TxnID, or "" when there
    ''' is nothing to bill or QuickBooks refuses the invoice.
    ''' </summary>
    Public Function Create_Invoice(ByVal xmldata As String) As String
        Dim qbjobname, dte, lines As String
        Open_Session()
        qbjobname = ParseXML("CUSTOMERNAME", xmldata, "", "") & ":" & Strings.Left(ParseXML("ASSIGNMENT", xmldata, "", ""), 25) & " (" & ParseXML("ASSIGNMENTID", xmldata, "", "") & ")"
        lines = ""
        For i As Integer = 1 To 31
            dte = ParseXML("DATE", ParseXML("HOURS" & CStr(i), xmldata, "", ""), "", "")
            If Len(dte) = 0 Then Continue For
            dte = CVDate(dte).ToString("yyyy-MM-dd")
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><TimeTrackingQueryRq><TxnDateRangeFilter><FromTxnDate>" & dte & "</FromTxnDate><ToTxnDate>" & dte & "</ToTxnDate></TxnDateRangeFilter></TimeTrackingQueryRq></QBXMLMsgsRq></QBXML>"
            Update_Status("REQ: Create_Invoice", requestXML)
            responsexml = qbXMLRP.ProcessRequest(sessionid, requestXML)
            Update_Status("RESP Create_Invoice", responsexml)
            Dim doc As New XmlDocument
            doc.LoadXml(responsexml)
            For Each entry As XmlElement In doc.SelectNodes("//TimeTrackingRet")
                If entry.SelectSingleNode("CustomerRef/FullName").InnerText = qbjobname AndAlso CBool(entry("IsBillable").InnerText) Then
                    lines = lines & "<InvoiceLineAdd><ItemRef><FullName>" & HtmlEncode(entry.SelectSingleNode("ItemServiceRef/FullName").InnerText) & "</FullName></ItemRef><Desc>" & HtmlEncode(entry("Notes").InnerText) _
                        & "</Desc><Quantity>" & GetQBTimeFormat(entry("Duration").InnerText) & "</Quantity><Rate>" & HtmlEncode(entry("Rate").InnerText) & "</Rate></InvoiceLineAdd>"
                End If
            Next
        Next
        If Len(lines) = 0 Then Return ""
        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><InvoiceAddRq><InvoiceAdd><CustomerRef><FullName>" & HtmlEncode(qbjobname) & "</FullName></CustomerRef>" & lines & "</InvoiceAdd></InvoiceAddRq></QBXMLMsgsRq></QBXML>"
        Update_Status("REQ: Create_Invoice", requestXML)
        responsexml = qbXMLRP.ProcessRequest(sessionid, requestXML)
        Update_Status("RESP Create_Invoice", responsexml)
        Return ParseXML("TxnID", responsexml, "", "")
    End Function

    ''' <summary>
    ''' Opens the session on first use: the request processor, connected as this application, with
    ''' whichever company file QuickBooks has open ("" and 2 = qbFileOpenDoNotCare).
    ''' </summary>
    Private Sub Open_Session()
        If Len(sessionid) > 0 Then Exit Sub
        qbXMLRP = CreateObject("QBXMLRP2.RequestProcessor")
        qbXMLRP.OpenConnection(cAppID, cAppName)
        sessionid = qbXMLRP.BeginSession("", 2)
    End Sub

    Public Sub Destroy(Optional ByVal bgthread As Boolean = False)
        If Len(sessionid) = 0 Then Exit Sub
        qbXMLRP.EndSession(sessionid)
        qbXMLRP.CloseConnection()
        sessionid = ""
    End Sub
End Class
