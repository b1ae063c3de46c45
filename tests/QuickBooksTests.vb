Imports System.Xml
Imports Xunit

' 013's QuickBooks control XML1, sent what PCRCTLSVR passes on from the controller, against the
' request-processor stand-in. Each test has its own customer and worker, as the company is shared.
Public Class QuickBooksTests
    ' Two days: 8 standard and 1.5 overtime hours, then 7.5 standard and 8 vacation hours.
    Private Shared Function Timesheet(ByVal who As String, Optional ByVal extra As String = "") As String
        Return "<CUSTOMERNAME>" & who & " Ltd</CUSTOMERNAME><ASSIGNMENT>Night shift</ASSIGNMENT><ASSIGNMENTID>77</ASSIGNMENTID>" &
            "<FirstName>Ann</FirstName><MiddleInit>q</MiddleInit><LastName>" & who & "</LastName>" &
            "<STDBILL>$45.50</STDBILL><OTBILL>68</OTBILL><STDPAY>30</STDPAY><PAYPERIOD>2 Week (Odd Numbered Weeks)</PAYPERIOD>" & extra &
            "<HOURS1><DATE>2024-03-04</DATE><STDHOURS>8</STDHOURS><OTHOURS>1.5</OTHOURS></HOURS1>" &
            "<HOURS2><DATE>2024-03-05</DATE><STDHOURS>7.5</STDHOURS><VHOURS>8</VHOURS></HOURS2>"
    End Function

    Private Shared Function Send(ByVal action As String, ByVal xml As String) As Object
        Dim control As New RENVIREL.XML1
        Try
            Return control.Dispatch_Message(New SerialObject With {.h_action = action, .data_arg1 = xml})
        Finally
            control.Dispatch_Message(New SerialObject With {.h_action = "DESTROY"})
        End Try
    End Function

    Private Shared Function Company(ByVal xpath As String) As List(Of XmlElement)
        Return QBXMLRP2.RequestProcessor.Company.SelectNodes("/Company/" & xpath).Cast(Of XmlElement).ToList()
    End Function

    Private Shared Function Entries(ByVal job As String) As List(Of String)
        Return Company("TimeTrackingRet[CustomerRef/FullName='" & job & "']").Select(Function(t) t("TxnDate").InnerText & " " & t.SelectSingleNode("ItemServiceRef/FullName").InnerText & " " & t.SelectSingleNode("PayrollItemWageRef/FullName").InnerText & " " & t("Duration").InnerText & " " & t("Rate").InnerText & " " & t("IsBillable").InnerText).ToList()
    End Function

    <Fact>
    Public Sub InitTimesheetsPushesTheTimesheetIntoQuickBooks()
        Send("InitTimesheets", Timesheet("Alder"))
        Assert.Single(Company("CustomerRet[FullName='Alder Ltd']"))
        Assert.Single(Company("CustomerRet[FullName='Alder Ltd:Night shift (77)' and ParentRef/FullName='Alder Ltd']"))
        Dim worker As XmlElement = Assert.Single(Company("EmployeeRet[FullName='Ann Q Alder']"))
        Assert.Equal("Biweekly", worker.SelectSingleNode("EmployeePayrollInfo/PayPeriod").InnerText)
        Assert.Equal(7, Company("PayrollItemWageRet").Count)
        Assert.Equal({"ALDERa q", "ALDERa q ot", "ALDERa q oc", "ALDERa q ho", "ALDERa q dt"}, Company("ItemServiceRet[starts-with(FullName,'ALDER')]").Select(Function(i) i("FullName").InnerText))
        Assert.Equal({"2024-03-04 ALDERa q Standard PT8H0M0S 45.50 1", "2024-03-04 ALDERa q ot Overtime PT1H30M0S 68 1",
                      "2024-03-05 ALDERa q Standard PT7H30M0S 45.50 1", "2024-03-05 ALDERa q Vacation PT8H0M0S 45.50 0"}, Entries("Alder Ltd:Night shift (77)"))
    End Sub

    <Fact>
    Public Sub CreateInvoiceBillsTheBillableHoursOfTheJob()
        Dim xml As String = Timesheet("Birch")
        Send("InitTimesheets", xml)
        Dim txnId As String = Send("Create_Invoice", xml)
        Dim invoice As XmlElement = Assert.Single(Company("InvoiceRet[TxnID='" & txnId & "']"))
        Assert.Equal("Birch Ltd:Night shift (77)", invoice.SelectSingleNode("CustomerRef/FullName").InnerText)
        Assert.Equal({"BIRCHa q 8.0 45.50", "BIRCHa q ot 1.5 68", "BIRCHa q 7.5 45.50"}, invoice.SelectNodes("InvoiceLineRet").Cast(Of XmlElement).Select(Function(l) l.SelectSingleNode("ItemRef/FullName").InnerText & " " & l("Quantity").InnerText & " " & l("Rate").InnerText))
        Assert.Equal("OT Hours Birch, Ann 3/4/2024 ", invoice.SelectSingleNode("InvoiceLineRet[2]/Desc").InnerText)
    End Sub

    <Fact>
    Public Sub CreateInvoiceWithNoTimeInQuickBooksBillsNothing()
        Assert.Equal("", Send("Create_Invoice", Timesheet("Cherry")))
        Assert.Empty(Company("InvoiceRet[CustomerRef/FullName='Cherry Ltd:Night shift (77)']"))
    End Sub

    <Fact>
    Public Sub PushingTheSameTimesheetAgainAddsNothing()
        Send("InitTimesheets", Timesheet("Dogwood"))
        Send("InitTimesheets", Timesheet("Dogwood"))
        Assert.Single(Company("CustomerRet[FullName='Dogwood Ltd:Night shift (77)']"))
        Assert.Single(Company("EmployeeRet[LastName='Dogwood']"))
        Assert.Equal(4, Entries("Dogwood Ltd:Night shift (77)").Count)
    End Sub

    <Fact>
    Public Sub PushingASecondJobsTimesheetAgainAddsNothing()
        Dim dayShift As String = Timesheet("Fir").Replace("<ASSIGNMENT>Night shift</ASSIGNMENT><ASSIGNMENTID>77</ASSIGNMENTID>", "<ASSIGNMENT>Day shift</ASSIGNMENT><ASSIGNMENTID>78</ASSIGNMENTID>")
        Send("InitTimesheets", Timesheet("Fir"))
        Send("InitTimesheets", dayShift)
        Send("InitTimesheets", dayShift)
        Assert.Equal(4, Entries("Fir Ltd:Night shift (77)").Count)
        Assert.Equal(4, Entries("Fir Ltd:Day shift (78)").Count)
    End Sub

    <Fact>
    Public Sub AVendorsTimeIsBookedToTheVendorWithoutPayroll()
        Send("InitTimesheets", Timesheet("Elm", "<qbvendor>Elm Contracting</qbvendor>"))
        Assert.Empty(Company("EmployeeRet[LastName='Elm']"))
        Dim vendor As XmlElement = Assert.Single(Company("VendorRet[FullName='Elm Contracting']"))
        Assert.Equal(4, Company("TimeTrackingRet[EntityRef/ListID='" & vendor("ListID").InnerText & "']").Count)
        Assert.Equal(5, Company("ItemServiceRet[starts-with(FullName,'ELMaq')]").Count)
    End Sub
End Class
