' Pushes one placement's timesheet data into an accounting host as qbXML requests. The data
' arrives as an XML string of named fields, and the requests go through the late-bound qbXMLRP
' object. Sync_Timesheet drives the run: it first makes sure the customer and job, the employee or
' vendor, five service items and, for employees, the wage rates exist; it then adds time-tracking
' entries per day block. Each helper it calls queries by name first and adds the record when the
' query finds nothing, except Sync_Wage_Info, which modifies the employee it finds. qbXMLRP and
' sessionid must be set before any Sync_ call, and status must hold a ListBox before Update_Status
' runs, because every request and response is logged there. All helpers share requestXML,
' responsexml and QBnotes as module state, so after any call these hold the last exchange and the
' notes on added records.
Imports System.Runtime.InteropServices
Imports RENVIREL.modShared
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module Timesheets1
    Declare Sub Sleep Lib "kernel32.dll" Alias "Sleep" (ByVal dwMilliseconds As Integer)

    Private Declare Function URLEncode_ll Lib "decode.dll" Alias "URLEncode" (ByVal decoded As String, ByVal decodedsize As Integer, ByVal encoded As String, ByRef encoded_size As Integer) As Integer
    Public XMLstream As String
    ''' <summary>
    ''' Late-bound request processor. Every Sync_ function and Get_Host_Info call its ProcessRequest
    ''' with sessionid and a qbXML string, and they treat the returned string as the response text.
    ''' </summary>
    Public qbXMLRP As Object
    Public Const cAppID As String = "PCRecruiter"
    Public Const cAppName As String = "RENVIRELSYNC"
    Public DatabseId As String
    ''' <summary>
    ''' Module-private. QBnotes collects a " -Kind: name Added" fragment for each add attempted and
    ''' is cleared at the start of Sync_Timesheet. QBnameoncheck is overwritten each time
    ''' Sync_Vendor goes down its add branch.
    ''' </summary>
    Dim QBvendor, QBserviceitem, QBnotes, QBnameoncheck As String
    ''' <summary>
    ''' Passed as the first argument of every ProcessRequest call in this module.
    ''' </summary>
    Public sessionid As String
    ''' <summary>
    ''' Shared scratch for the current exchange: each builder overwrites requestXML and each
    ''' ProcessRequest result lands in responsexml. After Sync_Timesheet calls a helper, both hold
    ''' the helper's last exchange, not the caller's. QBversion is set from the host's ProductName
    ''' by Get_Host_Info and read by Sync_Service_Item.
    ''' </summary>
    Public requestXML, responsexml, QBversion As String
    ''' <summary>
    ''' List box that Update_Status appends every logged request and response to. It must be
    ''' assigned before the first Sync_ call, or the first Update_Status throws on a Nothing
    ''' reference.
    ''' </summary>
    Public status As System.Windows.Forms.ListBox
    Public statdialog As String
    ''' <summary>
    ''' Raw text of each logged step, kept so that index k matches list item k of status.
    ''' Update_Status grows it as items are added.
    ''' </summary>
    Public statholder() As String
    ''' <summary>
    ''' ANSI form of the Windows temp-path call, used by GetTempDir.
    ''' </summary>
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    ''' <summary>
    ''' Ensures both a customer and its job (a sub-customer) exist, and returns the job's ListID.
    ''' The customer lookup must run first because a newly added job needs the customer's ListID as
    ''' its ParentRef. The job is looked up by the colon-joined full name, so customer "Acme" with
    ''' job "Data Entry (881)" is queried as "Acme:Data Entry (881)". Address fields for either add
    ''' come from the COM* elements of pcrxmldata.
    ''' </summary>
    Function Sync_Customer_Job(ByRef qbcustomername As String, ByRef qbjobname As String, Optional ByRef qbaddressinfo As String = "", Optional ByRef pcrxmldata As String = "") As String
        Dim p_id, j_id As String
        Dim dtest As Integer
        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><CustomerQueryRq><FullName>" & HtmlEncode(qbcustomername) & "</FullName></CustomerQueryRq></QBXMLMsgsRq></QBXML>"
        Dim sout, respout As String
        sout = "REQ: Sync Customer"
        Call Update_Status(sout, requestXML)
        ' Update_Status runs before and after each ProcessRequest, so the list box shows the
        ' request even when the call itself throws.
        respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
        responsexml = respout
        sout = "RESP Sync Customer"
        Call Update_Status(sout, responsexml)
        'Check for Empty Set Return
        'ListID
        If InStr(1, responsexml, "statuscode=""0""", vbTextCompare) > 0 Then
            ' Reached when the response contains statuscode="0", matched case-insensitively. Any
            ' other status, such as a query with no match, takes the add branch below.
            p_id = ParseXML("ListId", responsexml, "", "")
        Else
            'Rcd Not Found Lets Addd
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><CustomerAddRq><CustomerAdd><Name>" & HtmlEncode(qbcustomername) & "</Name><CompanyName>" & HtmlEncode(qbcustomername) & "</CompanyName><BillAddress><Addr1>" & HtmlEncode(qbcustomername) & "</Addr1><Addr2>" & Trim(HtmlEncode(ParseXML("COMADDRESS", pcrxmldata, "", "")) & " " & HtmlEncode(ParseXML("COMADDRESS2", pcrxmldata, "", ""))) & "</Addr2><City>" & HtmlEncode(ParseXML("COMCITY", pcrxmldata, "", "")) & "</City><State>" & HtmlEncode(ParseXML("COMSTATE", pcrxmldata, "", "")) & "</State><PostalCode>" & HtmlEncode(ParseXML("COMZIP", pcrxmldata, "", "")) & "</PostalCode></BillAddress></CustomerAdd></CustomerAddRq></QBXMLMsgsRq></QBXML>"
            ' Addr2 joins COMADDRESS and COMADDRESS2 with a space and trims the result, so an
            ' empty second line leaves no trailing space: "12 Main St" and "" give "12 Main St".
            ' The add's response is not checked; the ListId read from it becomes the job's
            ' ParentRef below.
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync Customer"
            Call Update_Status(sout, responsexml)
            p_id = ParseXML("ListId", responsexml, "", "")
            ' QBnotes gains a fragment for each add attempted in this run.
            QBnotes = QBnotes & " -Cust: " & qbcustomername & " Added"
        End If
        'Now Create Job
        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><CustomerQueryRq><FullName>" & HtmlEncode(qbcustomername & ":" & qbjobname) & "</FullName></CustomerQueryRq></QBXMLMsgsRq></QBXML>"
        sout = "REQ: Sync Customer"
        Call Update_Status(sout, requestXML)
        respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
        responsexml = respout
        sout = "RESP Sync Customer"
        Call Update_Status(sout, responsexml)
        'Check for Empty Set Return
        If InStr(1, responsexml, "statuscode=""0""", vbTextCompare) > 0 Then
            ' A job is found only under its full "customer:job" name, so the same job name under a
            ' different customer counts as a separate job.
            j_id = ParseXML("ListId", responsexml, "", "")
        Else
            'Rcd Not Found Lets Addd
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><CustomerAddRq><CustomerAdd><Name>" & HtmlEncode(qbjobname) & "</Name><ParentRef><ListID>" & HtmlEncode(p_id) & "</ListID></ParentRef><CompanyName>" & HtmlEncode(qbcustomername) & "</CompanyName><BillAddress><Addr1>" & HtmlEncode(qbcustomername) & "</Addr1><Addr2>" & Trim(HtmlEncode(ParseXML("COMADDRESS", pcrxmldata, "", "")) & " " & HtmlEncode(ParseXML("COMADDRESS2", pcrxmldata, "", ""))) & "</Addr2><City>" & HtmlEncode(ParseXML("COMCITY", pcrxmldata, "", "")) & "</City><State>" & HtmlEncode(ParseXML("COMSTATE", pcrxmldata, "", "")) & "</State><PostalCode>" & HtmlEncode(ParseXML("COMZIP", pcrxmldata, "", "")) & "</PostalCode></BillAddress></CustomerAdd></CustomerAddRq></QBXMLMsgsRq></QBXML>"
            ' The job add sends only the short job name and ties it to the customer through
            ' ParentRef, using p_id from the first half; the company name and address repeat the
            ' customer's.
            sout = "REQ: Sync Customer"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync Customer"
            Call Update_Status(sout, responsexml)
            j_id = ParseXML("ListId", responsexml, "", "")
            QBnotes = QBnotes & " -Job: " & qbjobname & " Added"
        End If
        ' The job's ListID, which Sync_Timesheet puts in every time entry's CustomerRef.
        Sync_Customer_Job = j_id
    End Function
    ''' <summary>
    ''' Finds an employee by name or adds one, and returns its ListID. qbemployeemiddle is ByRef and
    ''' is rewritten to a space plus its upper-case initial, so "quincy" becomes " Q" in the
    ''' caller's variable too. The query then sends two FullName forms, "Last, First Q" and "First Q
    ''' Last", so either naming style matches. With no middle name the forms are "Last, First" and
    ''' "First Last".
    ''' </summary>
    Function Sync_Employee(ByRef qbemployeefirst As String, ByRef qbemployeelast As String, ByRef qbemployeemiddle As String, Optional ByRef pcrxmldata As String = "") As String
        Dim p_id As String
        Dim dtest As Integer
        If Len(qbemployeemiddle) > 0 Then
            qbemployeemiddle = " " & UCase(Left(qbemployeemiddle, 1))
        End If
        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><EmployeeQueryRq><FullName>" & HtmlEncode(qbemployeelast & ", " & qbemployeefirst & qbemployeemiddle) & "</FullName><FullName>" & HtmlEncode(qbemployeefirst & qbemployeemiddle & " " & qbemployeelast) & "</FullName></EmployeeQueryRq></QBXMLMsgsRq></QBXML>"
        Dim sout, respout As String
        sout = "REQ: Sync_Employee"
        Call Update_Status(sout, requestXML)
        respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
        responsexml = respout
        sout = "RESP Sync_Employee"
        Call Update_Status(sout, responsexml)
        'Check for Empty Set Return
        If Len(ParseXML("EmployeeRet", responsexml, "", "")) > 1 Then
            ' Existence is judged by an EmployeeRet element longer than one character, not by the
            ' status code.
            p_id = ParseXML("ListId", responsexml, "", "")
        Else
            'Rcd Not Found Lets Addd
            Dim tmpaddress, tmpcity, tmpstate, tmpzip As String
            ' Missing address parts get fixed default values, so the add request always carries
            ' every EmployeeAddress element.
            tmpaddress = ParseXML("ADDRESS", pcrxmldata, "", "")
            tmpcity = ParseXML("CITY", pcrxmldata, "", "")
            tmpstate = ParseXML("STATE", pcrxmldata, "", "")
            tmpzip = ParseXML("ZIP", pcrxmldata, "", "")
            If Len(tmpaddress) = 0 Then
                tmpaddress = "(Address)"
            End If
            If Len(tmpcity) = 0 Then
                tmpcity = "(City)"
            End If
            ' A state that Check_State cannot convert to a code is replaced with CA before the
            ' request is built.
            If Len(Check_State(tmpstate)) = 0 Then
                tmpstate = "CA"
            End If
            If Len(tmpzip) = 0 Then
                tmpzip = "11111"
            End If
            ' State goes through Check_State a second time here: a full name such as "Texas"
            ' becomes "TX", and a value already replaced by "CA" passes through the two-letter
            ' branch unchanged. MiddleName is Trim(UCase) of the rewritten middle, so " Q" is sent
            ' as "Q".
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><EmployeeAddRq><EmployeeAdd><FirstName>" & HtmlEncode(qbemployeefirst) & "</FirstName><MiddleName>" & HtmlEncode(Trim(UCase(qbemployeemiddle))) & "</MiddleName><LastName>" & HtmlEncode(qbemployeelast) & "</LastName><EmployeeAddress><Addr1>" & HtmlEncode(tmpaddress) & "</Addr1><City>" & HtmlEncode(tmpcity) & "</City><State>" & HtmlEncode(Check_State(tmpstate)) & "</State><PostalCode>" & HtmlEncode(tmpzip) & "</PostalCode></EmployeeAddress><SSN>123-45-6789</SSN><EmployeeType>Regular</EmployeeType></EmployeeAdd></EmployeeAddRq></QBXMLMsgsRq></QBXML>"
            sout = "REQ: Sync_Employee"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync_Employee"
            Call Update_Status(sout, responsexml)
            p_id = ParseXML("ListId", responsexml, "", "")
            QBnotes = QBnotes & " -EMPL: " & qbemployeelast & "," & qbemployeefirst & " Added"
        End If
        ' Sync_Timesheet stores this as entity_id, the EntityRef of every time entry for an
        ' employee.
        Sync_Employee = p_id
    End Function
    ''' <summary>
    ''' Finds a vendor by full name or adds it, and returns its ListID. This helper has an error
    ''' handler: any runtime error, such as ProcessRequest throwing, is shown in a message box and
    ''' the function returns with its value unset.
    ''' </summary>
    Function Sync_Vendor(ByRef vendor As String, Optional ByRef pcrxmldata As String = "") As String
        Dim p_id As String
        Dim dtest As Integer
        On Error GoTo ErrorHandler
        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><VendorQueryRq><FullName>" & HtmlEncode(vendor) & "</FullName></VendorQueryRq></QBXMLMsgsRq></QBXML>"
        Dim sout, respout As String
        sout = "REQ: Sync_Vendor"
        Call Update_Status(sout, requestXML)
        respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
        responsexml = respout
        sout = "RESP Sync_Vendor"
        Call Update_Status(sout, responsexml)
        'Check for Empty Set Return
        If Len(ParseXML("VendorRet", responsexml, "", "")) > 1 Then
            ' As with employees, presence is judged by a VendorRet element longer than one
            ' character.
            p_id = ParseXML("ListId", responsexml, "", "")
        Else
            'Rcd Not Found Lets Addd
            Dim tmpaddress, tmpcity, tmpstate, tmpzipcode As String
            tmpaddress = ParseXML("ADDRESS", pcrxmldata, "", "")
            tmpcity = ParseXML("CITY", pcrxmldata, "", "")
            tmpstate = ParseXML("STATE", pcrxmldata, "", "")
            tmpzipcode = ParseXML("ZIP", pcrxmldata, "", "")
            ' QBPRINTCHECKAS goes into the module field rather than a local, and becomes
            ' NameOnCheck in the add request.
            QBnameoncheck = ParseXML("QBPRINTCHECKAS", pcrxmldata, "", "")
            If Len(tmpaddress) = 0 Then
                tmpaddress = "(Address)"
            End If
            If Len(tmpcity) = 0 Then
                tmpcity = "(City)"
            End If
            ' Same state rule as Sync_Employee: anything Check_State cannot map becomes CA.
            If Len(Check_State(tmpstate)) = 0 Then
                tmpstate = "CA"
            End If
            If Len(tmpzipcode) = 0 Then
                tmpzipcode = "11111"
            End If

            ' This add uses stopOnError and a requestID. The vendor string fills both Name and
            ' CompanyName, the contact names come from FirstName and LastName in pcrxmldata, and
            ' the vendor type "Consultant" and terms "Due on receipt" are fixed. Country is always
            ' USA.
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError = ""stopOnError""><VendorAddRq requestID=""1""><VendorAdd><Name>" & HtmlEncode(vendor) & "</Name><IsActive>1</IsActive><CompanyName>" & HtmlEncode(vendor) & "</CompanyName><Salutation>Mr</Salutation><FirstName>" & HtmlEncode(ParseXML("FirstName", pcrxmldata, "", "")) & "</FirstName><LastName>" & HtmlEncode(ParseXML("LastName", pcrxmldata, "", "")) & "</LastName><VendorAddress><Addr1>" & HtmlEncode(tmpaddress) & "</Addr1><Addr2></Addr2><City>" & HtmlEncode(tmpcity) & "</City><State>" & HtmlEncode(Check_State(tmpstate)) & "</State><PostalCode>" & HtmlEncode(tmpzipcode) & "</PostalCode><Country>USA</Country></VendorAddress><Phone></Phone><AltPhone></AltPhone><Fax></Fax><Email>" & HtmlEncode(ParseXML("EMAIL", pcrxmldata, "", "")) & "</Email><Contact></Contact><NameOnCheck>" & HtmlEncode(QBnameoncheck) & "</NameOnCheck><AccountNumber></AccountNumber><VendorTypeRef><FullName>Consultant</FullName></VendorTypeRef><TermsRef><FullName>Due on receipt</FullName></TermsRef><CreditLimit></CreditLimit></VendorAdd></VendorAddRq></QBXMLMsgsRq></QBXML>"
            sout = "REQ: Sync_Vendor"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync_Vendor"
            Call Update_Status(sout, responsexml)
            p_id = ParseXML("ListId", responsexml, "", "")
            QBnotes = QBnotes & " -Vendor: " & vendor & " Added"
        End If
        Sync_Vendor = p_id
        ' Exit Function keeps the normal path from falling into the handler.
        Exit Function
ErrorHandler:
        MsgBox(Err.Description)
    End Function
    ''' <summary>
    ''' Finds a service item by name or adds it, and returns its ListID. The add takes its
    ''' description, income account and expense account from QBSERVICEITEMDESC, QBINCOME and
    ''' QBEXPENSE in pcrxmldata, with fixed fallbacks when these are empty. billrate becomes the
    ''' item's Price.
    ''' </summary>
    Function Sync_Service_Item(ByRef qbserviceitemname As String, ByRef pcrxmldata As String, Optional ByRef billrate As String = "", Optional ByRef payrate As String = "", Optional ByRef preferredvendor As String = "") As String
        'Qb Payroll Expenses is Credit
        'Qb Labor Costs is Debit
        'gotta have a service item for each account so you can track each on invoices

        Dim p_id As String
        Dim dtest As Integer
        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><ItemServiceQueryRq><FullName>" & HtmlEncode(qbserviceitemname) & "</FullName></ItemServiceQueryRq></QBXMLMsgsRq></QBXML>"
        Dim sout, respout, qbexpense, qbincome, qbserviceitemdesc As String
        sout = "REQ: Check Sync_Service_Item"
        Call Update_Status(sout, requestXML)
        respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
        responsexml = respout
        sout = "RESP Check Sync_Service_Item"
        Call Update_Status(sout, responsexml)
        'Check for Empty Set Return
        If InStr(1, responsexml, "statuscode=""0""", vbTextCompare) > 0 Then
            ' Same statuscode="0" test as Sync_Customer_Job.
            p_id = ParseXML("ListId", responsexml, "", "")
        Else
            'Rcd Not Found Lets Addd
            qbexpense = ParseXML("QBEXPENSE", pcrxmldata, "", "")
            qbincome = ParseXML("QBINCOME", pcrxmldata, "", "")
            qbserviceitemdesc = ParseXML("QBSERVICEITEMDESC", pcrxmldata, "", "")
            ' Each empty value falls back to a fixed account or description name, which is sent
            ' exactly as written here.
            If Len(qbexpense) = 0 Then
                qbexpense = "Payroll Expenses"
            End If
            If Len(qbincome) = 0 Then
                qbincome = "Uncatagorized Income"
            End If
            If Len(qbserviceitemdesc) = 0 Then
                qbserviceitemdesc = "Contractor Hours"
            End If

            ' Only an item named "Hours" gets the expense-account form with an empty Price. Every
            ' other name gets the income account, the description and billrate.
            If qbserviceitemname = "Hours" Then
                requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><ItemServiceAddRq><ItemServiceAdd><Name>" & HtmlEncode(qbserviceitemname) & "</Name><IsActive>true</IsActive><SalesOrPurchase><Price></Price><AccountRef><FullName>" & HtmlEncode(qbexpense) & "</FullName></AccountRef></SalesOrPurchase></ItemServiceAdd></ItemServiceAddRq></QBXMLMsgsRq></QBXML>"
            Else
                ' QBversion holds the ProductName from Get_Host_Info. When it contains "online" in
                ' any case, AccountRef also carries an empty ListID element. If Get_Host_Info has
                ' not run in this session, QBversion is empty, InStr returns 0 and the first form
                ' is sent.
                If InStr(1, QBversion, "online", vbTextCompare) = 0 Then
                    requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><ItemServiceAddRq><ItemServiceAdd><Name>" & HtmlEncode(qbserviceitemname) & "</Name><IsActive>1</IsActive><SalesOrPurchase><Desc>" & HtmlEncode(qbserviceitemdesc) & "</Desc><Price>" & HtmlEncode(billrate) & "</Price><AccountRef><FullName>" & HtmlEncode(qbincome) & "</FullName></AccountRef></SalesOrPurchase></ItemServiceAdd></ItemServiceAddRq></QBXMLMsgsRq></QBXML>"
                Else
                    requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><ItemServiceAddRq><ItemServiceAdd><Name>" & HtmlEncode(qbserviceitemname) & "</Name><IsActive>1</IsActive><SalesOrPurchase><Desc>" & HtmlEncode(qbserviceitemdesc) & "</Desc><Price>" & HtmlEncode(billrate) & "</Price><AccountRef><ListID></ListID><FullName>" & HtmlEncode(qbincome) & "</FullName></AccountRef></SalesOrPurchase></ItemServiceAdd></ItemServiceAddRq></QBXMLMsgsRq></QBXML>"
                End If
            End If
            sout = "REQ: Add Sync_Service_Item"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Add Sync_Service_Item"
            Call Update_Status(sout, responsexml)
            p_id = ParseXML("ListId", responsexml, "", "")
            QBnotes = QBnotes & " -Serv Item: " & qbserviceitemname & " Added"
        End If
        ' Sync_Timesheet overwrites this value on its next call and refers to the items by full
        ' name in ItemServiceRef.
        Sync_Service_Item = p_id
    End Function
    ''' <summary>
    ''' Makes sure the wage payroll items used by time entries exist. It first calls Get_Host_Info,
    ''' which refreshes QBversion and overwrites requestXML and responsexml. The wage item "Sick" is
    ''' the probe: when its query lacks statuscode="0", all seven items are added in a fixed order
    ''' with Sick last. Once the Sick add has gone through, later calls add nothing.
    ''' qbpayrollitemname only labels the note.
    ''' </summary>
    Sub Sync_Payroll_Item(ByRef qbpayrollitemname As String)
        Call Get_Host_Info()
        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><PayrollItemWageQueryRq><FullName>Sick</FullName></PayrollItemWageQueryRq></QBXMLMsgsRq></QBXML>"
        Dim sout, respout As String
        'Sick, and Holiday should be included in weekly rate - since we pay biweekly, do not automaticllu bill for these
        sout = "REQ: Sync_Payroll_Item"
        Call Update_Status(sout, requestXML)
        respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
        responsexml = respout
        sout = "RESP Sync_Payroll_Item"
        Call Update_Status(sout, responsexml)
        If InStr(1, responsexml, "statuscode=""0""", vbTextCompare) = 0 Then
            ' Add responses are logged but never checked, so a rejected add does not stop the ones
            ' that follow.
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><PayrollItemWageAddRq><PayrollItemWageAdd><Name>Standard</Name><IsActive>true</IsActive><WageType>HourlyRegular</WageType><ExpenseAccountRef><FullName>Payroll Expenses</FullName></ExpenseAccountRef></PayrollItemWageAdd></PayrollItemWageAddRq></QBXMLMsgsRq></QBXML>"
            sout = "REQ: Sync_Payroll_Item"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync_Payroll_Item"
            Call Update_Status(sout, responsexml)
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><PayrollItemWageAddRq><PayrollItemWageAdd><Name>Overtime</Name>" & "<IsActive>true</IsActive><WageType>HourlyRegular</WageType><ExpenseAccountRef><FullName>Payroll Expenses</FullName></ExpenseAccountRef></PayrollItemWageAdd></PayrollItemWageAddRq></QBXMLMsgsRq></QBXML>"
            sout = "REQ: Sync_Payroll_Item"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync_Payroll_Item"
            Call Update_Status(sout, responsexml)
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><PayrollItemWageAddRq><PayrollItemWageAdd><Name>Holiday</Name><IsActive>true</IsActive><WageType>HourlyRegular</WageType><ExpenseAccountRef><FullName>Payroll Expenses</FullName></ExpenseAccountRef></PayrollItemWageAdd></PayrollItemWageAddRq></QBXMLMsgsRq></QBXML>"
            sout = "REQ: Sync_Payroll_Item"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync_Payroll_Item"
            Call Update_Status(sout, responsexml)
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><PayrollItemWageAddRq><PayrollItemWageAdd><Name>Double</Name>" & "<IsActive>true</IsActive><WageType>HourlyRegular</WageType><ExpenseAccountRef><FullName>Payroll Expenses</FullName></ExpenseAccountRef></PayrollItemWageAdd></PayrollItemWageAddRq></QBXMLMsgsRq></QBXML>"
            sout = "REQ: Sync_Payroll_Item"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync_Payroll_Item"
            Call Update_Status(sout, responsexml)
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><PayrollItemWageAddRq><PayrollItemWageAdd><Name>On-Call</Name>" & "<IsActive>true</IsActive><WageType>HourlyRegular</WageType><ExpenseAccountRef><FullName>Payroll Expenses</FullName></ExpenseAccountRef></PayrollItemWageAdd></PayrollItemWageAddRq></QBXMLMsgsRq></QBXML>"
            sout = "REQ: Sync_Payroll_Item"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync_Payroll_Item"
            Call Update_Status(sout, responsexml)
            ' Vacation and Sick use their own wage types, HourlyVacation and HourlySick. Standard,
            ' Overtime, Holiday, Double and On-Call are all HourlyRegular.
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><PayrollItemWageAddRq><PayrollItemWageAdd><Name>Vacation</Name>" & "<IsActive>true</IsActive><WageType>HourlyVacation</WageType><ExpenseAccountRef><FullName>Payroll Expenses</FullName></ExpenseAccountRef></PayrollItemWageAdd></PayrollItemWageAddRq></QBXMLMsgsRq></QBXML>"
            sout = "REQ: Sync_Payroll_Item"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync_Payroll_Item"
            Call Update_Status(sout, responsexml)
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><PayrollItemWageAddRq><PayrollItemWageAdd><Name>Sick</Name>" & "<IsActive>true</IsActive><WageType>HourlySick</WageType><ExpenseAccountRef><FullName>Payroll Expenses</FullName></ExpenseAccountRef></PayrollItemWageAdd></PayrollItemWageAddRq></QBXMLMsgsRq></QBXML>"
            sout = "REQ: Sync_Payroll_Item"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync_Payroll_Item"
            Call Update_Status(sout, responsexml)
            ' One note covers all seven adds.
            QBnotes = QBnotes & " -P/I: " & qbpayrollitemname & " Added"
        End If
    End Sub
    ''' <summary>
    ''' Sets the pay period and the hourly rate of each of the seven wage items on an existing
    ''' employee. When the employee is not found it sends nothing more, and it always returns an
    ''' empty string. The lookup and the ByRef middle-name rewrite match Sync_Employee, so it must
    ''' receive the raw middle name: an already rewritten " Q" would become two spaces and the
    ''' lookup would miss.
    ''' </summary>
    Function Sync_Wage_Info(ByRef qbemployeefirst As String, ByRef qbemployeelast As String, ByRef qbemployeemiddle As String, ByRef pcrxmldata As String) As String
        Dim p_id, payperiod As String
        Dim dtest As Integer
        If Len(qbemployeemiddle) > 0 Then
            qbemployeemiddle = " " & UCase(Left(qbemployeemiddle, 1))
        End If
        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><EmployeeQueryRq><FullName>" & HtmlEncode(qbemployeelast & ", " & qbemployeefirst & qbemployeemiddle) & "</FullName><FullName>" & HtmlEncode(qbemployeefirst & qbemployeemiddle & " " & qbemployeelast) & "</FullName></EmployeeQueryRq></QBXMLMsgsRq></QBXML>"
        Dim sout, respout, edit_seq, rid As String
        sout = "REQ: Sync_Wage_Info"
        Call Update_Status(sout, requestXML)
        respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
        responsexml = respout
        sout = "RESP Sync_Wage_Info"
        Call Update_Status(sout, responsexml)
        'Check for Empty Set Return
        If Len(ParseXML("EmployeeRet", responsexml, "", "")) > 1 Then
            p_id = ParseXML("ListId", responsexml, "", "")
            ' EmployeeMod must quote the record's current EditSequence, so it is read from the
            ' same query response that supplied the ListID.
            edit_seq = ParseXML("EditSequence", responsexml, "", "")
            payperiod = ParseXML("PAYPERIOD", pcrxmldata, "", "")
            ' Maps the PAYPERIOD text to a qbXML pay period by exact match. Both two-week variants
            ' give Biweekly, and any unlisted or empty text gives Weekly; for example "Twice
            ' Monthly (15th and 30th)" gives "Semimonthly".
            Select Case payperiod
                Case "Weekly"
                    rid = "Weekly"
                Case "2 Week (Odd Numbered Weeks)"
                    rid = "Biweekly"
                Case "2 Week (Even Numbered Weeks)"
                    rid = "Biweekly"
                Case "Twice Monthly (15th and 30th)"
                    rid = "Semimonthly"
                Case "Monthly"
                    rid = "Monthly"
                Case Else
                    rid = "Weekly"
            End Select
            ' Rates come from STDPAY, OTPAY, OCPAY, HOPAY and DTPAY, and Vacation and Sick reuse
            ' STDPAY. The seven FullName values are the names Sync_Payroll_Item adds.
            ' IsUsingTimeDataToCreatePaychecks is set to true for the employee.
            requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><EmployeeModRq><EmployeeMod><ListID>" & p_id & "</ListID><EditSequence>" & edit_seq & "</EditSequence><EmployeePayrollInfoMod><PayPeriod>" & rid & "</PayPeriod><Earnings><PayrollItemWageRef><FullName>Standard</FullName></PayrollItemWageRef><Rate>" & ParseXML("STDPAY", pcrxmldata, "", "") & "</Rate></Earnings><Earnings><PayrollItemWageRef><FullName>Overtime</FullName></PayrollItemWageRef><Rate>" & ParseXML("OTPAY", pcrxmldata, "", "") & "</Rate></Earnings><Earnings><PayrollItemWageRef><FullName>On-Call</FullName></PayrollItemWageRef><Rate>" & ParseXML("OCPAY", pcrxmldata, "", "") & "</Rate></Earnings><Earnings><PayrollItemWageRef><FullName>Holiday</FullName></PayrollItemWageRef><Rate>" & ParseXML("HOPAY", pcrxmldata, "", "") & "</Rate></Earnings><Earnings><PayrollItemWageRef><FullName>Double</FullName></PayrollItemWageRef><Rate>" & ParseXML("DTPAY", pcrxmldata, "", "") & "</Rate></Earnings><Earnings><PayrollItemWageRef><FullName>Vacation</FullName></PayrollItemWageRef><Rate>" & ParseXML("STDPAY", pcrxmldata, "", "") & "</Rate></Earnings><Earnings><PayrollItemWageRef><FullName>Sick</FullName></PayrollItemWageRef><Rate>" & ParseXML("STDPAY", pcrxmldata, "", "") & "</Rate></Earnings><IsUsingTimeDataToCreatePaychecks>true</IsUsingTimeDataToCreatePaychecks></EmployeePayrollInfoMod></EmployeeMod></EmployeeModRq></QBXMLMsgsRq></QBXML>"
            sout = "REQ: Sync_Wage_Info"
            Call Update_Status(sout, requestXML)
            respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
            responsexml = respout
            sout = "RESP Sync_Wage_Info"
            Call Update_Status(sout, responsexml)
        End If
        Sync_Wage_Info = ""
    End Function
    ''' <summary>
    ''' Runs the whole sync for one assignment's timesheet and always returns an empty string. Order
    ''' matters: every time entry needs the job ListID, the employee or vendor ListID and existing
    ''' service items, so all of these are ensured before the day loop. Each HOURSn element, for n
    ''' from 1 to 31, is one day block holding DATE and per-type hour counts. A day whose query
    ''' already shows an entry for this job is skipped; otherwise one entry is added for each hour
    ''' type above zero.
    ''' </summary>
    Function Sync_Timesheet(ByRef pcrxmldata As String) As String
        Dim dte, p_id, hrtype, assignment, sfirst, ssecond, sthird, sfourth, sfifth, ssixth, sseventh, semployeername As String
        Dim qbcustomer, vendorname, serviceitem, qbserviceitemno, billrate, qbjobname, payrate, otbillrate, qbname, otpayrate, pcrassignment As String
        Dim i, j, qbRate, tothours As Integer
        Dim ratecurrency As Double
        Dim smiddle, tmprecid, tmpBINdata, entity_id, job_id As String
        ' Cleared so QBnotes reports only the adds made in this run.
        QBnotes = ""
        qbcustomer = ParseXML("CUSTOMERNAME", pcrxmldata, "", "")
        ' The job name is the first 25 characters of the assignment title plus its ID in brackets:
        ' "Data Entry" with ID 881 gives "Data Entry (881)". The day loop rebuilds this name with
        ' the customer as prefix, to recognise entries that already exist.
        qbjobname = Left(ParseXML("Assignment", pcrxmldata, "", ""), 25) & " (" & ParseXML("ASSIGNMENTID", pcrxmldata, "", "") & ")"
        job_id = Sync_Customer_Job(qbcustomer, qbjobname, , pcrxmldata)
        'add assignment from job orders
        sfirst = ParseXML("FirstName", pcrxmldata, "", "")
        ssecond = ParseXML("LastName", pcrxmldata, "", "")
        smiddle = ParseXML("MiddleInit", pcrxmldata, "", "")

        ' "Last, First", used in every entry's note.
        semployeername = ssecond & ", " & sfirst

        'Pick One not both
        'only because i cant get 2 and the time to complete project
        If Len(ParseXML("qbvendor", pcrxmldata, "", "")) = 0 Then
            ' smiddle is passed ByRef and comes back rewritten to a space plus its initial, and
            ' that form flows into the default service item name below.
            entity_id = Sync_Employee(sfirst, ssecond, smiddle, pcrxmldata)
        Else
            vendorname = ParseXML("qbvendor", pcrxmldata, "", "")
            entity_id = Sync_Vendor(vendorname, pcrxmldata)
        End If

        'check assignment for preferred payroll service item
        If Len(ParseXML("qbserviceitem", pcrxmldata, "", "")) = 0 Then
            'use the combined name
            serviceitem = UCase(ssecond) & LCase(Left(sfirst, 1)) & LCase(smiddle) 'pickup from contractor in TALVINOR SHOULD BE A QB INVENTORY SERVICE ITEM
        Else
            serviceitem = ParseXML("qbserviceitem", pcrxmldata, "", "")
        End If

        'use multiple indicator for std, ot, oncall, vacation, sick
        'types used to create/check payroll items that create the timesheet entry
        p_id = Sync_Service_Item(serviceitem, pcrxmldata, ParseXML("STDBILL", pcrxmldata, "", ""), , )
        p_id = Sync_Service_Item(serviceitem & " ot", pcrxmldata, ParseXML("OTBILL", pcrxmldata, "", ""), , )
        p_id = Sync_Service_Item(serviceitem & " oc", pcrxmldata, ParseXML("OCBILL", pcrxmldata, "", ""), , )
        p_id = Sync_Service_Item(serviceitem & " ho", pcrxmldata, ParseXML("HOBILL", pcrxmldata, "", ""), , )
        p_id = Sync_Service_Item(serviceitem & " dt", pcrxmldata, ParseXML("DTBILL", pcrxmldata, "", ""), , )

        If Len(ParseXML("qbvendor", pcrxmldata, "", "")) = 0 Then
            ' Names are re-read from pcrxmldata because Sync_Employee rewrote smiddle. Passing "
            ' Q" on would make Sync_Wage_Info turn it into two spaces and look up a name that does
            ' not exist.
            sfirst = ParseXML("FirstName", pcrxmldata, "", "")
            ssecond = ParseXML("LastName", pcrxmldata, "", "")
            smiddle = ParseXML("MiddleInit", pcrxmldata, "", "")
            p_id = Sync_Wage_Info(sfirst, ssecond, smiddle, pcrxmldata)
        End If

        'lets use Employee List ID for qbRef for now - if employee
        'Assume Vendor is Name on Check

        'Lets just cycle thru the weeks in the array for now
        Dim middle As String
        middle = ParseXML("MiddleInit", pcrxmldata, "", "")
        If Len(middle) > 0 Then
            middle = " " & UCase(Left(middle, 1))
        End If
        For i = 1 To 31 'addressing direct increment issue plus 1/2 hours etc
            ' Cleared at the start of each day, and again at its end, so no response from an
            ' earlier day is read for this one.
            responsexml = ""
            ' Blocks HOURS1 to HOURS31 are read in turn, and absent or empty blocks are skipped,
            ' so the block numbers need not be contiguous.
            tmpBINdata = ParseXML("HOURS" & CStr(i), pcrxmldata, "", "")
            If Len(tmpBINdata) > 0 Then ' no point in setting up blank records to push thru QB
                ' CVDate turns the block's DATE into a Date, formatted yyyy-MM-dd for TxnDate.
                ' Text it cannot parse becomes the default Date value, which is then formatted the
                ' same way.
                dte = CVDate(ParseXML("DATE", tmpBINdata, "", "")).ToString("yyyy-MM-dd")

                qbcustomer = ParseXML("CUSTOMERNAME", pcrxmldata, "", "")

                ' The full "customer:job" name that is matched against each CustomerRef in the
                ' day's entries. It must be built the same way as the job name used in
                ' Sync_Customer_Job.
                qbjobname = ParseXML("CUSTOMERNAME", pcrxmldata, "", "") & ":" & Left(ParseXML("ASSIGNMENT", pcrxmldata, "", ""), 25) & " (" & ParseXML("ASSIGNMENTID", pcrxmldata, "", "") & ")"
                ' Queries every time entry for this employee or vendor on this one day, since the
                ' From and To dates are equal.
                requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><TimeTrackingQueryRq>" _
                & "<TxnDateRangeFilter><FromTxnDate>" & HtmlEncode(dte) & "</FromTxnDate><ToTxnDate>" & dte & "</ToTxnDate></TxnDateRangeFilter>" _
                & "<TimeTrackingEntityFilter><ListID>" & HtmlEncode(entity_id) & "</ListID></TimeTrackingEntityFilter></TimeTrackingQueryRq>" _
                & "</QBXMLMsgsRq></QBXML>"
                sthird = "REQ: Sync_Timesheet"
                Call Update_Status(sthird, requestXML)
                responsexml = qbXMLRP.ProcessRequest(sessionid, requestXML)
                sthird = "RESP Sync_Timesheet"
                Call Update_Status(sthird, responsexml)
                'checking for assignemnt in xml returned - assignment entitiy filter fails
                If InStr(1, responsexml, "statuscode=""0""", vbTextCompare) > 0 AndAlso CheckForAssignment(qbjobname, responsexml) = True Then
                    ' An entry for this job already exists on this day, so none of the day's hours
                    ' are added again; running the sync a second time therefore does not duplicate
                    ' the day's time.
                    p_id = ParseXML("ListId", responsexml, "", "")
                Else
                    'only because of not able to inc days from sat to thursday unless sunday is a start day
                    If Val(ParseXML("STDHOURS", tmpBINdata, "", "")) > 0 Then
                        ' Val of an absent hour field is 0, so only types with positive hours
                        ' produce an entry. Each entry carries TxnDate, EntityRef to the employee
                        ' or vendor, CustomerRef to the job, the matching service item, the rate
                        ' from FormatNo of the *BILL field, and a Duration from SetQBTimeFormat;
                        ' for example, 7.5 hours is sent as PT7H30M0S.
                        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><TimeTrackingAddRq><TimeTrackingAdd><TxnDate>" _
                                                    & HtmlEncode(dte) & "</TxnDate><EntityRef><ListID>" & HtmlEncode(entity_id) & "</ListID></EntityRef><CustomerRef><ListID>" & HtmlEncode(job_id) & "</ListID></CustomerRef>" _
                                                    & "<ItemServiceRef><FullName>" & HtmlEncode(serviceitem) _
                                                    & "</FullName></ItemServiceRef><Rate>" & HtmlEncode(CStr(FormatNo(ParseXML("STDBILL", pcrxmldata, "", "")))) _
                                                    & "</Rate><Duration>" & HtmlEncode(SetQBTimeFormat(ParseXML("STDHOURS", tmpBINdata, "", ""))) _
                                                    & "</Duration><PayrollItemWageRef><FullName>Standard</FullName></PayrollItemWageRef><Notes>" _
                                                    & HtmlEncode(Create_Note(pcrxmldata, "STD Hours " & semployeername, CDate(dte))) _
                                                    & "</Notes><IsBillable>1</IsBillable></TimeTrackingAdd></TimeTrackingAddRq>" _
                                                    & "</QBXMLMsgsRq></QBXML>"
                        sthird = "REQ: Sync_Timesheet"
                        Call Update_Status(sthird, requestXML)
                        responsexml = qbXMLRP.ProcessRequest(sessionid, requestXML)
                        sthird = "RESP Sync_Timesheet"
                        Call Update_Status(sthird, responsexml)
                    End If
                    If Val(ParseXML("OTHOURS", tmpBINdata, "", "")) > 0 Then
                        ' Overtime uses the " ot" item, the OTBILL rate and the Overtime wage
                        ' item. The on-call, holiday and double-time blocks below follow the same
                        ' pattern with their own suffix, rate field and wage item.
                        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><TimeTrackingAddRq><TimeTrackingAdd><TxnDate>" _
                                                    & HtmlEncode(dte) & "</TxnDate><EntityRef><ListID>" & HtmlEncode(entity_id) & "</ListID></EntityRef><CustomerRef><ListID>" & HtmlEncode(job_id) & "</ListID></CustomerRef>" _
                                                    & "<ItemServiceRef><FullName>" & HtmlEncode(serviceitem) & " ot" _
                                                    & "</FullName></ItemServiceRef><Rate>" & HtmlEncode(CStr(FormatNo(ParseXML("OTBILL", pcrxmldata, "", "")))) _
                                                    & "</Rate><Duration>" & HtmlEncode(SetQBTimeFormat(ParseXML("OTHOURS", tmpBINdata, "", ""))) _
                                                    & "</Duration><PayrollItemWageRef><FullName>Overtime</FullName></PayrollItemWageRef><Notes>" _
                                                    & HtmlEncode(Create_Note(pcrxmldata, "OT Hours " & semployeername, CDate(dte))) _
                                                    & "</Notes><IsBillable>1</IsBillable></TimeTrackingAdd></TimeTrackingAddRq>" _
                                                    & "</QBXMLMsgsRq></QBXML>"
                        sthird = "REQ: Sync_Timesheet"
                        Call Update_Status(sthird, requestXML)
                        responsexml = qbXMLRP.ProcessRequest(sessionid, requestXML)
                        sthird = "RESP Sync_Timesheet"
                        Call Update_Status(sthird, responsexml)
                    End If
                    If Val(ParseXML("OCHOURS", tmpBINdata, "", "")) > 0 Then
                        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><TimeTrackingAddRq><TimeTrackingAdd><TxnDate>" _
                                                        & HtmlEncode(dte) & "</TxnDate><EntityRef><ListID>" & HtmlEncode(entity_id) & "</ListID></EntityRef><CustomerRef><ListID>" & HtmlEncode(job_id) & "</ListID></CustomerRef>" _
                                                        & "<ItemServiceRef><FullName>" & HtmlEncode(serviceitem) & " oc" _
                                                        & "</FullName></ItemServiceRef><Rate>" & HtmlEncode(CStr(FormatNo(ParseXML("OCBILL", pcrxmldata, "", "")))) _
                                                        & "</Rate><Duration>" & HtmlEncode(SetQBTimeFormat(ParseXML("OCHOURS", tmpBINdata, "", ""))) _
                                                        & "</Duration><PayrollItemWageRef><FullName>On-Call</FullName></PayrollItemWageRef><Notes>" _
                                                        & HtmlEncode(Create_Note(pcrxmldata, "OC Hours " & semployeername, CDate(dte))) _
                                                        & "</Notes><IsBillable>1</IsBillable></TimeTrackingAdd></TimeTrackingAddRq>" _
                                                        & "</QBXMLMsgsRq></QBXML>"
                        sthird = "REQ: Sync_Timesheet"
                        Call Update_Status(sthird, requestXML)
                        responsexml = qbXMLRP.ProcessRequest(sessionid, requestXML)
                        sthird = "RESP Sync_Timesheet"
                        Call Update_Status(sthird, responsexml)
                    End If
                    If Val(ParseXML("HOHOURS", tmpBINdata, "", "")) > 0 Then
                        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><TimeTrackingAddRq><TimeTrackingAdd><TxnDate>" _
                                                        & HtmlEncode(dte) & "</TxnDate><EntityRef><ListID>" & HtmlEncode(entity_id) & "</ListID></EntityRef><CustomerRef><ListID>" & HtmlEncode(job_id) & "</ListID></CustomerRef>" _
                                                        & "<ItemServiceRef><FullName>" & HtmlEncode(serviceitem) & " ho" _
                                                        & "</FullName></ItemServiceRef><Rate>" & HtmlEncode(CStr(FormatNo(ParseXML("HOBILL", pcrxmldata, "", "")))) _
                                                        & "</Rate><Duration>" & HtmlEncode(SetQBTimeFormat(ParseXML("HOHOURS", tmpBINdata, "", ""))) _
                                                        & "</Duration><PayrollItemWageRef><FullName>Holiday</FullName></PayrollItemWageRef><Notes>" _
                                                        & HtmlEncode(Create_Note(pcrxmldata, "HOL Hours " & semployeername, CDate(dte))) _
                                                        & "</Notes><IsBillable>1</IsBillable></TimeTrackingAdd></TimeTrackingAddRq>" _
                                                        & "</QBXMLMsgsRq></QBXML>"
                        sthird = "REQ: Sync_Timesheet"
                        Call Update_Status(sthird, requestXML)
                        responsexml = qbXMLRP.ProcessRequest(sessionid, requestXML)
                        sthird = "RESP Sync_Timesheet"
                        Call Update_Status(sthird, responsexml)
                    End If
                    If Val(ParseXML("DTHOURS", tmpBINdata, "", "")) > 0 Then
                        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><TimeTrackingAddRq><TimeTrackingAdd><TxnDate>" _
                                                        & HtmlEncode(dte) & "</TxnDate><EntityRef><ListID>" & HtmlEncode(entity_id) & "</ListID></EntityRef><CustomerRef><ListID>" & HtmlEncode(job_id) & "</ListID></CustomerRef>" _
                                                        & "<ItemServiceRef><FullName>" & HtmlEncode(serviceitem) & " dt" _
                                                        & "</FullName></ItemServiceRef><Rate>" & HtmlEncode(CStr(FormatNo(ParseXML("DTBILL", pcrxmldata, "", "")))) _
                                                        & "</Rate><Duration>" & HtmlEncode(SetQBTimeFormat(ParseXML("DTHOURS", tmpBINdata, "", ""))) _
                                                        & "</Duration><PayrollItemWageRef><FullName>Double</FullName></PayrollItemWageRef><Notes>" _
                                                        & HtmlEncode(Create_Note(pcrxmldata, "DT Hours " & semployeername, CDate(dte))) _
                                                        & "</Notes><IsBillable>1</IsBillable></TimeTrackingAdd></TimeTrackingAddRq>" _
                                                        & "</QBXMLMsgsRq></QBXML>"
                        sthird = "REQ: Sync_Timesheet"
                        Call Update_Status(sthird, requestXML)
                        responsexml = qbXMLRP.ProcessRequest(sessionid, requestXML)
                        sthird = "RESP Sync_Timesheet"
                        Call Update_Status(sthird, responsexml)
                    End If
                    ' Vacation and sick hours reuse the base item and STDBILL, with IsBillable 0
                    ' and their own wage items.
                    If Val(ParseXML("VHOURS", tmpBINdata, "", "")) > 0 Then
                        'Not billable due to not doing invocie based upon difference in qb terms and pay agreement
                        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><TimeTrackingAddRq><TimeTrackingAdd><TxnDate>" _
                                                        & HtmlEncode(dte) & "</TxnDate><EntityRef><ListID>" & HtmlEncode(entity_id) & "</ListID></EntityRef><CustomerRef><ListID>" & HtmlEncode(job_id) & "</ListID></CustomerRef>" _
                                                        & "<ItemServiceRef><FullName>" & HtmlEncode(serviceitem) _
                                                        & "</FullName></ItemServiceRef><Rate>" & HtmlEncode(CStr(FormatNo(ParseXML("STDBILL", pcrxmldata, "", "")))) _
                                                        & "</Rate><Duration>" & HtmlEncode(SetQBTimeFormat(ParseXML("VHOURS", tmpBINdata, "", ""))) _
                                                        & "</Duration><PayrollItemWageRef><FullName>Vacation</FullName></PayrollItemWageRef><Notes>" _
                                                        & HtmlEncode(Create_Note(pcrxmldata, "VAC Hours " & semployeername, CDate(dte))) _
                                                        & "</Notes><IsBillable>0</IsBillable></TimeTrackingAdd></TimeTrackingAddRq>" _
                                                        & "</QBXMLMsgsRq></QBXML>"
                        sthird = "REQ: Sync_Timesheet"
                        Call Update_Status(sthird, requestXML)
                        responsexml = qbXMLRP.ProcessRequest(sessionid, requestXML)
                        sthird = "RESP Sync_Timesheet"
                        Call Update_Status(sthird, responsexml)
                    End If
                    If Val(ParseXML("SHOURS", tmpBINdata, "", "")) > 0 Then
                        'Not billable due to not doing invocie based upon difference in qb terms and pay agreement
                        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><TimeTrackingAddRq><TimeTrackingAdd><TxnDate>" _
                                                        & HtmlEncode(dte) & "</TxnDate><EntityRef><ListID>" & HtmlEncode(entity_id) & "</ListID></EntityRef><CustomerRef><ListID>" & HtmlEncode(job_id) & "</ListID></CustomerRef>" _
                                                        & "<ItemServiceRef><FullName>" & HtmlEncode(serviceitem) _
                                                        & "</FullName></ItemServiceRef><Rate>" & HtmlEncode(CStr(FormatNo(ParseXML("STDBILL", pcrxmldata, "", "")))) _
                                                        & "</Rate><Duration>" & HtmlEncode(SetQBTimeFormat(ParseXML("SHOURS", tmpBINdata, "", ""))) _
                                                        & "</Duration><PayrollItemWageRef><FullName>Sick</FullName></PayrollItemWageRef><Notes>" _
                                                        & HtmlEncode(Create_Note(pcrxmldata, "SICK Hours " & semployeername, CDate(dte))) _
                                                        & "</Notes><IsBillable>0</IsBillable></TimeTrackingAdd></TimeTrackingAddRq>" _
                                                        & "</QBXMLMsgsRq></QBXML>"
                        sthird = "REQ: Sync_Timesheet"
                        Call Update_Status(sthird, requestXML)
                        responsexml = qbXMLRP.ProcessRequest(sessionid, requestXML)
                        sthird = "RESP Sync_Timesheet"
                        Call Update_Status(sthird, responsexml)
                    End If
                    ' Reads ListId from the day's last response: the last add sent, or the query
                    ' response if no type had hours.
                    p_id = ParseXML("ListId", responsexml, "", "")
                End If
                responsexml = ""
            End If
        Next
        ' Whatever was added, the return value is empty; the results show only in QBnotes and the
        ' status log.
        p_id = ""
        Sync_Timesheet = p_id
    End Function
    ''' <summary>
    ''' Converts text to a Date through VB's implicit string-to-Date conversion. When that throws
    ''' and the text ends in A or P (either case), an M is appended and the conversion retried, so
    ''' "8:30 P" becomes "8:30 PM". Any other failure, including a failed retry or empty text,
    ''' yields Nothing, the default Date value, instead of an exception.
    ''' </summary>
    Function CVDate(ByVal dte As String) As Date
        Dim l, i As Integer
        Dim sed As Char
        Dim ac As String
        Try
            CVDate = dte
        Catch e2 As Exception
            l = Len(dte)
            Try
                If l > 0 Then
                    sed = Char.ToUpper(dte(l - 1))
                    Select Case sed
                        Case "A"c, "P"c
                            dte = dte & "M"
                            CVDate = dte
                        Case Else
                            CVDate = Nothing
                    End Select
                    Exit Function
                End If
            Catch e3 As Exception
            End Try
            CVDate = Nothing
        End Try
        Exit Function
    End Function
    ''' <summary>
    ''' Compares each CustomerRef in the response. Any error leaves the
    ''' result False.
    ''' </summary>
    Function CheckForAssignment(ByVal assignment As String, ByVal xmldata As String) As Boolean
        Dim tstr, chkname As String
        Dim pos As Integer
        On Error Resume Next
        ' Each "<customerref" is found case-insensitively, and the rest of the document from that
        ' point is handed to ParseXML so that it reads the element starting there. When the
        ' response has no CustomerRef, the loop never runs and the result stays False.
        pos = InStr(1, xmldata, "<customerref", vbTextCompare)
        Do While pos > 0
            tstr = ParseXML("customerref", Mid(xmldata, pos), "", "")
            chkname = ParseXML("fullname", tstr, "", "")
            ' The FullName must equal the whole "customer:job" string. The first match returns
            ' True at once.
            If chkname = assignment Then
                CheckForAssignment = True
                Exit Function
            End If
            ' The search resumes one character past the current match, so the next CustomerRef is
            ' found.
            pos = InStr(pos + 1, xmldata, "<customerref", vbTextCompare)
        Loop
    End Function
    ''' <summary>
    ''' Builds the entry note from the label and the date, written as month/day/four-digit year with
    ''' no leading zeros. A non-empty label gives the label, a space, the date and one trailing
    ''' space. An empty label gives just the date, with no trailing space.
    ''' </summary>
    Function Create_Note(ByRef pcrxmldata As String, ByRef addlnote As String, ByVal sdate As Date) As String
        'Only place with note will be the timehsheet entires on timetrackingaddrq/modrq
        On Error Resume Next
        Create_Note = Trim(addlnote & " " & VB6.Format(sdate, "m/d/yyyy")) & IIf(Len(addlnote) = 0, "", " ")
    End Function
    ''' <summary>
    ''' Sends a HostQueryRq and stores the host's ProductName in QBversion, which decides the
    ''' AccountRef form in Sync_Service_Item. Unlike the Sync_ helpers it does not log through
    ''' Update_Status. It always returns an empty string, and like the other requests it overwrites
    ''' requestXML and responsexml.
    ''' </summary>
    Function Get_Host_Info() As String
        'Determine Version -pro/desktop/online etc
        '<HostYear>2011</HostYear>
        '<SupportedQBXMLVersion>2.0</SupportedQBXMLVersion>
        '<SupportedQBXMLVersion>1.1</SupportedQBXMLVersion>
        '<SupportedQBXMLVersion>1.0</SupportedQBXMLVersion>
        requestXML = "<?xml version=""1.0""?><?qbxml version=""2.0""?><QBXML><QBXMLMsgsRq onError=""continueOnError""><HostQueryRq>" _
        & "</HostQueryRq></QBXMLMsgsRq></QBXML>"
        Dim respout As String
        respout = qbXMLRP.ProcessRequest(sessionid, requestXML)
        responsexml = respout
        QBversion = ParseXML("ProductName", responsexml, "", "")
        Return ""
    End Function
    ''' <summary>
    ''' Maps a US state, Canadian province or DC name, in any letter case, to its two-letter code.
    ''' Any other text of exactly two characters is passed through upper-cased. Everything else
    ''' gives an empty string, which callers treat as unknown. Examples: "Texas" gives "TX", "tx"
    ''' gives "TX", "Tex" gives "".
    ''' </summary>
    Public Function Check_State(ByVal StateName As String) As String
        Dim this_state As String
        this_state = ""
        Select Case UCase(StateName)
            Case "ALABAMA"
                this_state = "AL"
            Case "ALASKA"
                this_state = "AK"
            Case "ARIZONA"
                this_state = "AZ"
            Case "ARKANSAS"
                this_state = "AR"
            Case "CALIFORNIA"
                this_state = "CA"
            Case "COLORADO"
                this_state = "CO"
            Case "CONNECTICUT"
                this_state = "CT"
            Case "DELAWARE"
                this_state = "DE"
            Case "FLORIDA"
                this_state = "FL"
            Case "GEORGIA"
                this_state = "GA"
            Case "HAWAII"
                this_state = "HI"
            Case "IDAHO"
                this_state = "ID"
            Case "ILLINOIS"
                this_state = "IL"
            Case "INDIANA"
                this_state = "IN"
            Case "IOWA"
                this_state = "IA"
            Case "KANSAS"
                this_state = "KS"
            Case "KENTUCKY"
                this_state = "KY"
            Case "LOUISIANA"
                this_state = "LA"
            Case "MAIN"
                this_state = "ME"
            Case "MARYLAND"
                this_state = "MD"
            Case "MASSACHUSETTS"
                this_state = "MA"
            Case "MICHIGAN"
                this_state = "MI"
            Case "MINNESOTA"
                this_state = "MN"
            Case "MISSISSIPPI"
                this_state = "MS"
            Case "MISSOURI"
                this_state = "MO"
            Case "MONTANA"
                this_state = "MT"
            Case "NEBRASKA"
                this_state = "NE"
            Case "NEVADA"
                this_state = "NV"
            Case "NEW HAMPSHIRE"
                this_state = "NH"
            Case "NEW JERSEY"
                this_state = "NJ"
            Case "NEW MEXICO"
                this_state = "NM"
            Case "NEW YORK"
                this_state = "NY"
            Case "NORTH CAROLINA"
                this_state = "NC"
            Case "NORTH DAKOTA"
                this_state = "ND"
            Case "OHIO"
                this_state = "OH"
            Case "OKLAHOMA"
                this_state = "OK"
            Case "OREGON"
                this_state = "OR"
            Case "PENNSYLVANIA"
                this_state = "PA"
            Case "RHODE ISLAND"
                this_state = "RI"
            Case "SOUTH CAROLINA"
                this_state = "SC"
            Case "SOUTH DAKOTA"
                this_state = "SD"
            Case "TENNESEE"
                this_state = "TN"
            Case "TEXAS"
                this_state = "TX"
            Case "UTAH"
                this_state = "UT"
            Case "VERMONT"
                this_state = "VT"
            Case "VIRGINIA"
                this_state = "VA"
            Case "WASHINGTON"
                this_state = "WA"
            Case "WEST VIRGINIA"
                this_state = "WV"
            Case "WISCONSIN"
                this_state = "WI"
            Case "WYOMING"
                this_state = "WY"
            Case "ALBERTA"
                this_state = "AB"
            Case "BRITISH COLUMBIA"
                this_state = "BC"
            Case "MANITOBA"
                this_state = "MB"
            Case "NEW BRUNSWICK"
                this_state = "NB"
            Case "NEWFOUNDLAND"
                this_state = "NF"
            Case "NOVA SCOTIA"
                this_state = "NS"
            Case "NORTHWEST TERRITORY"
                this_state = "NT"
            Case "ONTARIO"
                this_state = "ON"
            Case "PRINCE EDWARD"
                this_state = "PE"
            Case "QUEBEK"
                this_state = "QC"
            Case "SASKATIAWAN"
                this_state = "SK"
            Case "YUKON"
                this_state = "YT"
            Case "DISTRICT OF COLUMBIA"
                this_state = "DC"
            Case "WASHINGTON DC"
                this_state = "DC"
            Case Else
                ' The pass-through does not check that the code exists: "ZZ" returns "ZZ".
                If Len(StateName) = 2 Then
                    this_state = UCase(StateName)
                End If
        End Select
        Check_State = this_state
    End Function
    'Imports Quickbooks timeformate
    Public Function GetQBTimeFormat(ByRef timestr As String) As String
        'uses quickbooks date format
        Dim curfmt, timefmt, hrs, mns, retvar As String
        Dim pos As Integer
        Dim curno, timeno As Integer
        retvar = ""
        curfmt = ""
        timefmt = ""
        hrs = ""
        mns = ""
        pos = InStr(1, timestr, "H")
        curno = 0
        timeno = 0
        If pos > 0 Then
            hrs = Left(timestr, pos - 1)
            curfmt = Mid(hrs, 3)
            timefmt = Mid(timestr, pos + 1)

            pos = InStr(1, timefmt, "M")
            If pos > 0 Then
                timefmt = Val(Left(timefmt, pos - 1)) / 60
            End If
            pos = InStr(1, timefmt, ".")
            If pos > 0 Then
                timefmt = Mid(timefmt, pos + 1)
            End If
        End If
        retvar = curfmt & "." & timefmt
        Return retvar
    End Function
    ''' <summary>
    ''' Keeps the digits and the decimal point of a rate, so "$45.50/hr" gives "45.50". Text
    ''' that is not a number then gives "0".
    ''' </summary>
    Public Function FormatNo(ByVal Pstr As String) As String
        Dim numstring As String = ""
        ' Only digits and "." survive, so "-5" becomes "5". "1.2.3" keeps both points and then
        ' fails the numeric test, giving "0".
        For i As Integer = 1 To Len(Pstr)
            If IsNumeric(Mid(Pstr, i, 1)) Or Mid(Pstr, i, 1) = "." Then numstring = numstring & Mid(Pstr, i, 1)
        Next
        If IsNumeric(numstring) Then Return numstring
        Return "0"
    End Function

    'Exports date format to Quickbooks format
    Public Function SetQBTimeFormat(ByRef timestr As String) As String
        'uses quickbooks date format
        Dim curfmt, timefmt, tmphrs, tmpmns As String
        'time format is hh:mm:ss
        'For some reason uses PT4H0M0S
        'needs decimal
        Dim pos As Integer
        pos = InStr(1, timestr, ".")
        If pos > 0 Then
            tmphrs = Left(timestr, pos - 1)
            tmpmns = Int(Val("." & Mid(timestr, pos + 1)) * 60)
        Else
            tmphrs = Val(timestr)
            tmpmns = "0"
        End If
        SetQBTimeFormat = "PT" & tmphrs & "H" & tmpmns & "M" & "0S"
    End Function


    ''' <summary>
    ''' Returns the Windows temp folder with a trailing backslash, passed through CheckPath. A
    ''' 145-character buffer of NULs is handed to GetTempPathA, whose return value is the number of
    ''' characters written, so Left$ keeps just the path and drops the unused NULs.
    ''' </summary>
    Private Function GetTempDir() As String
        Dim strTemp As String
        Dim strPath As String
        Dim lngLen As Integer
        'pre-load the buffer
        strPath = New String(Chr(0), 145)
        'get the path
        lngLen = GetTempPath(145, strPath)
        'get the TEMP dir
        strTemp = Left$(strPath, lngLen)
        ' Adds the backslash only when it is missing, so a file name can be appended directly.
        If Right$(strTemp, 1) <> "\" Then
            GetTempDir = strTemp & "\"
        Else
            GetTempDir = strTemp
        End If
        'test the length of the strTemp - probably not needed
        If Len(GetTempDir) = 0 Then GetTempDir = Environ$("SYSTEMROOT")
        GetTempDir = CheckPath(GetTempDir)
    End Function
    ''' <summary>
    ''' Logs one step by appending "n. Desc: stat" to the status list, numbered from the item count,
    ''' and selects that item so the list scrolls to the newest line. statholder is grown to Count+1
    ''' slots and the raw text is stored at Count-1, the same index as the new list item: the third
    ''' call stores at statholder(2), beside item "3. …". DoEvents lets the form repaint and handle
    ''' input between the blocking requests of a long sync.
    ''' </summary>
    Sub Update_Status(ByRef Desc As String, ByRef stat As String)
        status.Items.Add(CStr(status.Items.Count + 1) & ". " & Desc & ": " & stat)
        status.SelectedIndex = status.Items.Count - 1
        ReDim Preserve statholder(status.Items.Count)
        statholder(status.Items.Count - 1) = stat
        System.Windows.Forms.Application.DoEvents()
    End Sub
End Module
