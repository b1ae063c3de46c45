''' <summary>
''' Pushes records described in an XML string into the local Outlook profile through late-bound COM.
''' Appointments go to the default Calendar folder (9) and contacts to the default Contacts folder
''' (10). Callers must set XMLData first; each public Sub then reads its own tags from it with
''' ParseXML, so one instance can be reused by resetting XMLData between calls. Each Sub looks up an
''' existing item with Items.Find on the PCRID user property (contacts try CustomerId first), then
''' creates, updates, moves, silences or deletes it. Errors are swallowed silently except in
''' Create_Appointment and CreateOutlookObject, which show a message box.
''' </summary>
Public Class OutlookPusher
    ''' <summary>
    ''' The XML payload shared by every Sub; it is read but never changed by the class.
    ''' </summary>
    Private m_xmldata As String
    Public Property XMLData() As String
        Get
            XMLData = m_xmldata
        End Get
        Set(ByVal Value As String)
            m_xmldata = Value
        End Set
    End Property
    Public Sub Create_Appointment()
        Try
            Dim outlook, myFolder As Object
            Dim appitem As Object = Nothing
            Dim str_alarmview As String = ""
            Dim rec_pattern As Object
            Dim rec_type As String = ""
            Dim dt As New Date2
            ' Every field comes from the same XMLData snapshot, and the Outlook item is not
            ' touched until all of them have been read.
            Dim str_date As String = ParseXML("TASKDATE", XMLData, "", "")
            Dim str_subject As String = ParseXML("TASKSUBJECT", XMLData, "", "")
            Dim str_notes As String = ParseXML("TASKNOTES", XMLData, "", "")
            Dim str_taskid As String = ParseXML("TASKID", XMLData, "", "")
            Dim str_tasktime As String = ParseXML("TASKTIME", XMLData, "", "")
            Dim str_taskduration As String = ParseXML("TASKDURATION", XMLData, "", "")
            Dim str_alarms As String = ParseXML("TASKALARMS", XMLData, "", "")
            Dim str_alarmdelay As String = ParseXML("TASKALARMDELAY", XMLData, "", "")
            Dim str_recurtype As String = ParseXML("RECURINTERVAL", XMLData, "", "")
            ' Val turns a missing or non-numeric count into 0, so the recurrence count later
            ' becomes 0 rather than raising an error.
            Dim int_recurnumber As Integer = CInt(Val(ParseXML("RECURNUMBER", XMLData, "", "")))
            dt.ToDate = str_date
            ' When there is no subject, one is built from the notes: 80 characters of notes give
            ' their first 50 plus "...", 53 characters in all. Empty notes still give "...", so
            ' the subject is never empty after this point.
            If Len(str_subject) = 0 Then
                str_subject = Left(str_notes, 50) & "..."
            End If
            ' Calls CreateObject directly rather than CreateOutlookObject, so a failure here goes
            ' to this method's own Catch and its message box.
            outlook = CreateObject("outlook.application")
            myFolder = outlook.GetNamespace("MAPI").GetDefaultFolder(9)
            ' Find raises for a property the folder does not know, so each lookup sits in its own
            ' empty Catch and appitem stays Nothing when it fails.
            Try
                appitem = myFolder.Items.Find("[PCRID] = '" & str_taskid & "'")
            Catch
            End Try
            ' The same filter is tried a second time, but only when the first attempt returned
            ' Nothing or threw.
            Try
                If appitem Is Nothing Then
                    appitem = myFolder.Items.Find("[PCRID] = '" & str_taskid & "'")
                End If
            Catch
            End Try
            If TypeName(appitem) = "Nothing" Then
                ' Item type 1 is an appointment. AllDayEvent is cleared only on new items, so
                ' existing items keep their own setting.
                appitem = outlook.CreateItem(1)
                appitem.AllDayEvent = False
            End If
            ' TASKTIME must parse as a date; an empty or invalid value makes CDate throw, and the
            ' item is not saved.
            dt.hh = Hour(CDate(str_tasktime))
            dt.nn = Minute(CDate(str_tasktime))
            dt.ss = Second(CDate(str_tasktime))
            ' The hour, minute and second are copied into dt before ToDate is read, so the start
            ' combines TASKDATE with the time of day from TASKTIME.
            appitem.Start = dt.ToDate
            If Len(str_taskduration) > 0 Then
                appitem.Duration = str_taskduration
            End If
            If Len(str_notes) > 0 Then
                appitem.Body = str_notes
            End If
            ' "Y" turns the reminder on, "X" leaves it as it is, and any other code, including
            ' "*", "+" and empty, turns it off.
            If str_alarms = "Y" Then
                ' A delay of "30" gives 30 minutes before start; "0", an empty value or text Val
                ' cannot read gives the 15-minute default.
                If Val(str_alarmdelay) > 0 Then
                    appitem.ReminderMinutesBeforeStart = Val(str_alarmdelay)
                Else
                    appitem.ReminderMinutesBeforeStart = 15
                End If
                appitem.ReminderSet = True
            ElseIf str_alarms = "X" Then
            Else
                appitem.ReminderSet = False
            End If
            ' "*" and "+" both turn the reminder off above, and they also tag the subject, for
            ' example "Call back (Completed)".
            If str_alarms = "*" Then
                str_alarmview = " (Completed)"
            End If
            If str_alarms = "+" Then
                str_alarmview = " (Attempted)"
            End If
            If Len(str_subject) > 0 Then
                appitem.Subject = str_subject & str_alarmview
            End If
            If Len(str_recurtype) > 0 Then
                If Len(str_recurtype) > 0 Then
                    ' Recurrence codes map to the Outlook recurrence types: D is daily (0), W
                    ' weekly (1), M monthly (2) and Y yearly (5). Any other code leaves rec_type
                    ' empty, so the pattern is fetched but not changed.
                    rec_pattern = appitem.getrecurrencepattern()
                    If str_recurtype = "D" Then
                        rec_type = "0"
                    End If
                    If str_recurtype = "W" Then
                        rec_type = "1"
                    End If
                    If str_recurtype = "M" Then
                        rec_type = "2"
                    End If
                    If str_recurtype = "Y" Then
                        rec_type = "5"
                    End If
                    If Len(rec_type) > 0 Then
                        ' The string rec_type is coerced to the numeric type by late binding.
                        ' Occurrences takes the RECURNUMBER value, so "W" with 4 sets a weekly
                        ' series of 4.
                        rec_pattern.recurrencetype = rec_type
                        rec_pattern.Occurrences = int_recurnumber
                    End If
                End If
            End If
            ' Type 1 is a text property, and True also adds it to the folder's fields. The stored
            ' value is EncodeGuid of the task id, not the raw id.
            appitem.UserProperties.Add("PCRID", 1, True)
            appitem.UserProperties("PCRID") = EncodeGuid(str_taskid)
            appitem.save()
        Catch
            ' Any failure, including a bad date or time, ends here before save, so nothing is
            ' written for that call.
            MsgBox("Create_Appointment: " & Err.Description)
        End Try
    End Sub
    Public Sub Create_Contact()
        Dim outlook As Object = Nothing
        Dim myFolder As Object = Nothing
        Dim appitem As Object = Nothing
        Try
            Dim str_custid As String = ParseXML("CUSTOMERID", XMLData, "", "")
            Dim str_firstname As String = ParseXML("FIRSTNAME", XMLData, "", "")
            Dim str_lastname As String = ParseXML("LASTNAME", XMLData, "", "")
            Dim str_middlename As String = ParseXML("MIDDLENAME", XMLData, "", "")
            Dim str_title As String = ParseXML("TITLE", XMLData, "", "")
            Dim str_jobtitle As String = ParseXML("JOBTITLE", XMLData, "", "")
            Dim str_emailaddress As String = ParseXML("EMAILADDRESS", XMLData, "", "")
            Dim str_homeaddress1 As String = ParseXML("HOMEADDRESS1", XMLData, "", "")
            Dim str_homeaddress2 As String = ParseXML("HOMEADDRESS2", XMLData, "", "")
            Dim str_homecity As String = ParseXML("HOMECITY", XMLData, "", "")
            Dim str_homestate As String = ParseXML("HOMESTATE", XMLData, "", "")
            Dim str_homezip As String = ParseXML("HOMEZIP", XMLData, "", "")
            Dim str_homephone As String = ParseXML("HOMEPHONE", XMLData, "", "")
            Dim str_homefax As String = ParseXML("HOMEFAX", XMLData, "", "")
            Dim str_homemobile As String = ParseXML("HOMEMOBILE", XMLData, "", "")
            Dim str_businessaddress1 As String = ParseXML("BUSINESSADDRESS1", XMLData, "", "")
            Dim str_businessaddress2 As String = ParseXML("BUSINESSADDRESS2", XMLData, "", "")
            Dim str_businesscity As String = ParseXML("BUSINESSCITY", XMLData, "", "")
            Dim str_businessstate As String = ParseXML("BUSINESSSTATE", XMLData, "", "")
            Dim str_businesszip As String = ParseXML("BUSINESSZIP", XMLData, "", "")
            Dim str_businessphone As String = ParseXML("BUSINESSPHONE", XMLData, "", "")
            Dim str_businessfax As String = ParseXML("BUSINESSFAX", XMLData, "", "")
            Dim str_notes As String = ParseXML("NOTES", XMLData, "", "")
            Dim str_company As String = ParseXML("COMPANYNAME", XMLData, "", "")
            ' If CreateOutlookObject fails it returns Nothing after its own message, and
            ' GetNamespace then throws into the silent Catch below.
            outlook = CreateOutlookObject()
            myFolder = outlook.GetNamespace("MAPI").GetDefaultFolder(10)
            Try
                ' Contacts are first matched on CustomerId and only then on PCRID, in both cases
                ' with the raw customer id.
                appitem = myFolder.Items.Find("[CustomerId] = '" & str_custid & "'")
            Catch
            End Try
            Try
                If appitem Is Nothing Then appitem = myFolder.Items.Find("[PCRID] = '" & str_custid & "'")
            Catch
            End Try
            ' Item type 2 is a contact.
            If TypeName(appitem) = "Nothing" Then appitem = outlook.CreateItem(2)
            ' Each field is written only when it is non-empty, so blank XML values never clear
            ' data already on an existing contact.
            If Len(str_company) > 0 Then appitem.CompanyName = str_company
            If Len(str_firstname) > 0 Then appitem.FirstName = str_firstname
            If Len(str_lastname) > 0 Then appitem.LastName = str_lastname
            If Len(str_middlename) > 0 Then appitem.MiddleName = str_middlename
            If Len(str_title) > 0 Then appitem.Title = str_title
            If Len(str_jobtitle) > 0 Then appitem.JobTitle = str_jobtitle
            ' FileAs is "Last, First" whenever either part is present; only "John" as a first name
            ' gives ", John".
            If str_firstname & str_lastname <> "" Then appitem.FileAs = str_lastname & ", " & str_firstname
            If Len(str_emailaddress) > 0 Then appitem.Email1Address = str_emailaddress
            If str_homeaddress1 & str_homeaddress2 <> "" Then
                ' Both lines are joined with a space, so "1 Main St" with an empty second line is
                ' stored with a trailing space.
                appitem.HomeAddressStreet = str_homeaddress1 & " " & str_homeaddress2
            End If
            If Len(str_homecity) > 0 Then appitem.HomeAddressCity = str_homecity
            If Len(str_homestate) > 0 Then appitem.HomeAddressState = str_homestate
            If Len(str_homezip) > 0 Then appitem.HomeAddressPostalCode = str_homezip
            If Len(str_homephone) > 0 Then appitem.HomeTelephoneNumber = str_homephone
            If Len(str_homefax) > 0 Then appitem.HomeFaxNumber = str_homefax
            If Len(str_homemobile) > 0 Then appitem.MobileTelephoneNumber = str_homemobile
            If str_businessaddress1 & str_businessaddress2 <> "" Then
                appitem.BusinessAddressStreet = str_businessaddress1 & " " & str_businessaddress2
            End If
            If Len(str_businesscity) > 0 Then appitem.BusinessAddressCity = str_businesscity
            If Len(str_businessstate) > 0 Then appitem.BusinessAddressState = str_businessstate
            If Len(str_businesszip) > 0 Then appitem.BusinessAddressPostalCode = str_businesszip
            If Len(str_businessphone) > 0 Then appitem.BusinessTelephoneNumber = str_businessphone
            ' BUSINESSFAX is written to both Business2TelephoneNumber and BusinessFaxNumber.
            If Len(str_businessfax) > 0 Then appitem.Business2TelephoneNumber = str_businessfax
            If Len(str_businessfax) > 0 Then appitem.BusinessFaxNumber = str_businessfax
            If Len(str_notes) > 0 Then appitem.Body = str_notes
            ' A failure to add the property is ignored here, unlike in Create_Appointment, so the
            ' PCRID value is still assigned and the contact is still saved.
            Try
                appitem.UserProperties.Add("PCRID", 1, True)
            Catch
            End Try
            appitem.UserProperties("PCRID") = EncodeGuid(str_custid)
            appitem.save()
            outlook = Nothing
        Catch
        End Try
    End Sub
    Public Sub Delete_Appointment()
        Try
            Dim myFolder As Object
            Dim appitem As Object = Nothing
            Dim str_taskid As String = ParseXML("TASKID", XMLData, "", "")
            ' Any failure, from creating Outlook to the delete itself, is swallowed, so a missing
            ' task simply leaves the calendar unchanged.
            myFolder = CreateOutlookObject().GetNamespace("MAPI").GetDefaultFolder(9)
            Try
                appitem = myFolder.Items.Find("[PCRID] = '" & str_taskid & "'")
            Catch
            End Try
            Try
                If appitem Is Nothing Then appitem = myFolder.Items.Find("[PCRID] = '" & str_taskid & "'")
            Catch
            End Try
            If TypeName(appitem) <> "Nothing" Then appitem.Delete()
        Catch
        End Try
    End Sub
    Public Sub Delete_Contact()
        Try
            Dim items As Object
            Dim results As Object = Nothing
            Dim str_custid As String = ParseXML("CUSTOMERID", XMLData, "", "")
            items = CreateOutlookObject().GetNamespace("MAPI").GetDefaultFolder(10)
            ' This first Find is not in its own Try, so if it throws, the outer Catch ends the
            ' method without the PCRID attempts.
            results = items.Items.Find("[CustomerId] = '" & str_custid & "'")
            Try
                If results Is Nothing Then results = items.Items.Find("[PCRID] = '" & str_custid & "'")
            Catch
            End Try
            Try
                If results Is Nothing Then results = items.Items.Find("[PCRID] = '" & str_custid & "'")
            Catch
            End Try
            ' Only the first match found is deleted; other items with the same id stay.
            If TypeName(results) <> "Nothing" Then results.Delete()
        Catch
        End Try
    End Sub
    Public Sub Remove_Alarm()
        Try
            Dim myFolder As Object
            Dim appitem As Object = Nothing
            Dim str_taskid As String = ParseXML("TASKID", XMLData, "", "")
            myFolder = CreateOutlookObject().GetNamespace("MAPI").GetDefaultFolder(9)
            Try
                appitem = myFolder.Items.Find("[PCRID] = '" & str_taskid & "'")
            Catch
            End Try
            Try
                If appitem Is Nothing Then appitem = myFolder.Items.Find("[PCRID] = '" & str_taskid & "'")
            Catch
            End Try
            If TypeName(appitem) <> "Nothing" Then
                ' Only the reminder flag is cleared and saved; the start time and the subject stay
                ' as they are.
                appitem.ReminderSet = False
                appitem.save()
            End If
        Catch
        End Try
    End Sub
    Public Sub Move_Appointment()
        Try
            Dim myFolder, appitem As Object
            appitem = Nothing
            Dim str_taskstart As String
            Dim str_taskid As String = ParseXML("TASKID", XMLData, "", "")
            Dim str_taskdate As String = ParseXML("TASKDATE", XMLData, "", "")
            Dim str_duration As String = ParseXML("TASKDURATION", XMLData, "", "")
            Dim str_tasktime As String = ParseXML("TASKTIME", XMLData, "", "")
            Dim dt As New Date2
            ' TASKDATE must parse with CDate; if it fails, the outer Catch ends the move silently.
            dt.ToDate = CDate(str_taskdate)
            myFolder = CreateOutlookObject().GetNamespace("MAPI").GetDefaultFolder(9)
            Try
                appitem = myFolder.Items.Find("[PCRID] = '" & str_taskid & "'")
            Catch
            End Try
            Try
                If appitem Is Nothing Then appitem = myFolder.Items.Find("[PCRID] = '" & str_taskid & "'")
            Catch
            End Try
            If TypeName(appitem) <> "Nothing" Then
                ' With no TASKTIME the existing time of day is kept: a start at 9:30:00 gives hh
                ' 9, nn 30 and ss 0 on the new date.
                If Len(str_tasktime) = 0 Then
                    str_taskstart = CStr(appitem.Start())
                    dt.hh = Hour(CDate(str_taskstart))
                    dt.nn = Minute(CDate(str_taskstart))
                    dt.ss = Second(CDate(str_taskstart))
                    appitem.Start = dt.ToDate
                Else
                    dt.hh = Hour(CDate(str_tasktime))
                    dt.nn = Minute(CDate(str_tasktime))
                    dt.ss = Second(CDate(str_tasktime))
                    appitem.Start = dt.ToDate
                End If
                ' Duration is changed only when TASKDURATION is given; otherwise the existing
                ' length is kept.
                If Len(str_duration) > 0 Then appitem.Duration = str_duration
                appitem.save()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Returns the Outlook application object, or Nothing after showing the error number and text.
    ''' Callers chain GetNamespace onto the result, so a Nothing result throws in the caller.
    ''' </summary>
    Public Function CreateOutlookObject() As Object
        Try
            CreateOutlookObject = CreateObject("outlook.application")
        Catch
            MsgBox("CreateOutlookObject: " & Err.Number & " " & Err.Description)
            CreateOutlookObject = Nothing
        End Try
    End Function
End Class
