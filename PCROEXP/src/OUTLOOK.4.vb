' Synchronises Outlook tasks or appointments with a remote server through a single XML post.
' RunSync drives the sequence. It gets Outlook through COM late binding and collects deleted
' items, then modified items, changed since the last sync into DeletedList and ModifiedList. It
' joins these lists into one request and, after a "200" result, stores the reply in
' helper.apstring and runs the delete and modify steps. The collectors share the ItemIndex
' counter, so tags in both lists are numbered in one sequence, and any error in them clears
' isConnected, which stops the server step. The time each run began is kept in NewSync and saved
' as the next LastSync.
Partial Public Class OUTLOOK
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' XML fragments with ACTION D from the deleted-item collectors, joined with spaces into the
    ''' request body.
    ''' </summary>
    Dim DeletedList() As String
    ''' <summary>
    ''' Reset to Nothing at the start of every RunSync.
    ''' </summary>
    Dim DeletedItems() As String

    Dim NewItems() As Object
    ''' <summary>
    ''' Time the current run started, the usual candidate for the saved LastSync value.
    ''' </summary>
    Dim NewSync As New Date2

    ''' <summary>
    ''' Reset to 0 at the start of every RunSync.
    ''' </summary>
    Dim NewItemIndex As Integer

    ''' <summary>
    ''' Fills indices 0 through 95 with Outlook contact property names, so the caller's array needs
    ''' an upper bound of at least 95. A smaller array raises an index error that is logged, leaving
    ''' the remaining entries unset.
    ''' </summary>
    Private Sub SetContactFields(ByRef strFieldList() As String)
        On Error GoTo L1


        '    this sub simply contains a list of contact field names.

        strFieldList(0) = "CompanyName"
        strFieldList(1) = "FirstName"
        strFieldList(2) = "LastName"
        strFieldList(3) = "MiddleName"
        strFieldList(4) = "Title"
        strFieldList(5) = "Email1Address"
        strFieldList(6) = "JobTitle"
        strFieldList(7) = "HomeAddressStreet"
        strFieldList(8) = "HomeAddressCity"
        strFieldList(9) = "HomeAddressState"
        strFieldList(10) = "HomeAddressPostalCode"
        strFieldList(11) = "HomeTelephoneNumber"
        strFieldList(12) = "HomeFaxNumber"
        strFieldList(13) = "MobileTelephoneNumber"
        strFieldList(14) = "BusinessAddressStreet"
        strFieldList(15) = "BusinessAddressCity"
        strFieldList(16) = "BusinessAddressState"
        strFieldList(17) = "BusinessAddressPostalCode"
        strFieldList(18) = "BusinessTelephoneNumber"
        strFieldList(19) = "Business2TelephoneNumber"
        strFieldList(20) = "BusinessFaxNumber"
        strFieldList(21) = "BusinessAddressCountry"
        strFieldList(22) = "BusinessHomePage"
        strFieldList(23) = "Body"
        strFieldList(24) = "Subject"
        strFieldList(25) = "Birthday"
        strFieldList(26) = "BusinessAddressPostOfficeBox"
        strFieldList(27) = "CallbackTelephoneNumber"
        strFieldList(28) = "CarTelephoneNumber"
        strFieldList(29) = "CreationTime"
        strFieldList(30) = "CustomerID"
        strFieldList(31) = "Department"
        strFieldList(32) = "Email2Address"
        strFieldList(33) = "Email3Address"
        strFieldList(34) = "FTPSite"
        strFieldList(35) = "FullName"
        strFieldList(36) = "Gender"
        strFieldList(37) = "Home2TelephoneNumber"
        strFieldList(38) = "HomeAddressCountry"
        strFieldList(39) = "HomeAddressPostOfficeBox"
        strFieldList(40) = "LastModificationTime"
        strFieldList(41) = "MailingAddress"
        strFieldList(42) = "MailingAddressCity"
        strFieldList(43) = "MailingAddressCountry"
        strFieldList(44) = "MailingAddressPostalCode"
        strFieldList(45) = "MailingAddressPostOfficeBox"
        strFieldList(46) = "MailingAddressState"
        strFieldList(47) = "MailingAddressStreet"
        strFieldList(48) = "ManagerName"
        strFieldList(49) = "NickName"
        strFieldList(50) = "OfficeLocation"
        strFieldList(51) = "OrganizationalIDNumber"
        strFieldList(52) = "OtherAddressCity"
        strFieldList(53) = "OtherAddressCountry"
        strFieldList(54) = "OtherAddressPostalCode"
        strFieldList(55) = "OtherAddressPostOfficeBox"
        strFieldList(56) = "OtherAddressState"
        strFieldList(57) = "OtherAddressStreet"
        strFieldList(58) = "OtherFaxNumber"
        strFieldList(59) = "OtherTelephoneNumber"
        strFieldList(60) = "OutlookInternalVersion"
        strFieldList(61) = "OutlookVersion"
        strFieldList(62) = "PersonalHomePage"
        strFieldList(63) = "PrimaryTelephoneNumber"
        strFieldList(64) = "Profession"
        strFieldList(65) = "ReferredBy"
        strFieldList(66) = "Sensitivity"
        strFieldList(67) = "Suffix"
        strFieldList(68) = "TelexNumber"
        strFieldList(69) = "TTYTDDTelephoneNumber"
        strFieldList(70) = "WebPage"
        strFieldList(71) = "Categories"
        strFieldList(72) = "account"
        strFieldList(73) = "anniversary"
        strFieldList(74) = "assistantname"
        strFieldList(75) = "assistanttelephonenumber"
        strFieldList(76) = "billinginformation"
        strFieldList(77) = "children"
        strFieldList(78) = "companies"
        strFieldList(79) = "companymaintelephonenumber"
        strFieldList(80) = "computernetworkname"
        strFieldList(81) = "governmentidnumber"
        strFieldList(82) = "hobby"
        strFieldList(83) = "ISDNNumber"
        strFieldList(84) = "Language"
        strFieldList(85) = "NetMeetingAlias"
        strFieldList(86) = "NetMeetingServer"
        strFieldList(87) = "PagerNumber"
        strFieldList(88) = "RadioTelephoneNumber"
        strFieldList(89) = "SelectedMailingAddress"
        strFieldList(90) = "Spouse"
        strFieldList(91) = "User1"
        strFieldList(92) = "User2"
        strFieldList(93) = "User3"
        strFieldList(94) = "User4"
        strFieldList(95) = "UserCertificate"
L0:
        Exit Sub
L1:
        Call Error_Log("Error: " & Err.Description & "; " & Err.Number)
        On Error Resume Next
        Resume L0
    End Sub


    ''' <summary>
    ''' Adds one ACTION D fragment per matching item to DeletedList, numbering each fragment from
    ''' the shared ItemIndex.
    ''' </summary>
    Public Sub Prepare_Deleted_Tasks(ByVal syncdate As Date2)
        On Error GoTo L1
        Dim myitem As Object

        Dim MyFolder As Object
        Dim entry As Object
        Dim items As Object
        Dim xdate As String
        xdate = Format_Date_English(CDate(syncdate.ToDate), "yyyy/m/d h:nn AM/PM")


        MyFolder = MyNameSpace.GetDefaultFolder(3)

        ' Restrict keeps only items changed after the sync time, so unchanged items are never
        ' walked.
        items = MyFolder.items.Restrict("[LastModificationTime] > '" & xdate & "'")
        For Each entry In items

            myitem = entry

            ' Only items of Class 48 that carry a nonempty PCRID are reported, and an item without
            ' one is skipped.
            If myitem.Class = 48 Then
                If Len(Get_Value(myitem.UserProperties("PCRID"))) > 0 Then

                    ' ItemIndex starts at 1 here, so slot 0 stays Nothing and adds an empty piece
                    ' to Join. With two deleted items the tags are ITEM1 and ITEM2, and the first
                    ' modified item then becomes ITEM3.
                    ItemIndex = ItemIndex + 1
                    ReDim Preserve DeletedList(ItemIndex)

                    DeletedList(ItemIndex) = "<ITEM" & ItemIndex & "><ACTION>D</ACTION><ID>" & EncodeGUID(Get_Value(myitem.UserProperties("PCRID"))) & "</ID><MODIFIED>" & Format_Date(myitem.LastModificationTime, "yyyy/mm/dd hh:nn:ss") & "</MODIFIED></ITEM" & ItemIndex & ">"
                End If
            End If

            ' Keeps the form responsive during long folder scans, and it also lets other queued
            ' events run mid-loop.
            Application.DoEvents()
        Next

        ' With no matches the list is still Nothing, so a single empty slot is created for the
        ' later Join.
        If DeletedList Is Nothing Then
            ReDim DeletedList(0)
        End If
        myitem = Nothing
        MyFolder = Nothing
L0:
        Exit Sub
L1:
        Call Error_Log("Error: " & Err.Description & "; " & Err.Number)
        ' Clearing isConnected makes RunSync skip contacting the server for this run.
        isConnected = False
        On Error Resume Next
        Resume L0
    End Sub

    ''' <summary>
    ''' Adds one ACTION M fragment per changed item to ModifiedList, carrying its dates, status,
    ''' priority, body, subject and reminder state, and shows progress in oLabel1.
    ''' </summary>
    Public Sub Prepare_Modified_Tasks(ByVal syncdate As Date2)
        On Error GoTo L1

        Dim myitem As Object
        Dim MyFolder As Object
        Dim entry As Object
        Dim items As Object
        Dim i As Int16
        Dim xdate As String, reminderstate As Object
        xdate = Format_Date_English(CDate(syncdate.ToDate), "yyyy/m/d h:nn AM/PM")


        MyFolder = MyNameSpace.GetDefaultFolder(13)


        items = MyFolder.items.Restrict("[LastModificationTime] > '" & xdate & "'")
        For Each entry In items

            myitem = entry

            ' i is Int16, so a folder with more than 32767 matching items overflows into the error
            ' handler.
            i = i + 1
            oLabel1.Text = "Processing (" & i & " of " & items.Count & ")"

            If myitem.Class = 48 Then
                ItemIndex = ItemIndex + 1
                ReDim Preserve ModifiedList(ItemIndex)

                ' Items whose PCRID contains neither "[" nor "]" get a freshly generated, encoded
                ' id and are saved first, so every reported item carries an id. The MODIFIED value
                ' below is read after that save.
                If InStr(1, Get_Value(myitem.UserProperties("PCRID")), "[", CompareMethod.Text) = 0 And InStr(1, Get_Value(myitem.UserProperties("PCRID")), "]", CompareMethod.Text) = 0 Then
                    myitem.UserProperties.Add("PCRID", 1, True)
                    myitem.UserProperties("PCRID").value = EncodeGUID(GUIDGen())
                    myitem.Save()
                End If

                ' CDbl(True) is -1, so ALARM is "-1" when a reminder is set and "0" otherwise.
                If myitem.ReminderSet = True Then
                    reminderstate = CDbl(myitem.ReminderSet)
                Else
                    reminderstate = "0"
                End If
                ModifiedList(ItemIndex) = "<ITEM" & ItemIndex & "><ACTION>M</ACTION><ID>" & EncodeGUID(Get_Value(myitem.UserProperties("PCRID"))) & "</ID><MODIFIED>" & Format_Date(myitem.LastModificationTime, "yyyy/mm/dd hh:nn:ss") & "</MODIFIED><BEG>" & Format_Date(myitem.StartDate, "yyyy/mm/dd hh:nn:ss") & "</BEG><STATUS>" & myitem.Status & "</STATUS><PRIORITY>" & myitem.Importance & "</PRIORITY><DUEDATE>" & Format_Date(myitem.DueDate, "yyyy/mm/dd hh:nn:ss") & "</DUEDATE><BODY>" & myitem.Body & "</BODY><SUBJECT>" & myitem.Subject & "</SUBJECT><ALARM>" & reminderstate & "</ALARM></ITEM" & ItemIndex & ">"
                myitem = Nothing
            End If

            Application.DoEvents()

        Next

        ' With no matches the list is still Nothing, so a single empty slot is created for the
        ' later Join.
        If ModifiedList Is Nothing Then
            ReDim ModifiedList(0)
        End If
        myitem = Nothing
        MyFolder = Nothing
L0:
        Exit Sub
L1:
        Call Error_Log("Error: " & Err.Description & "; " & Err.Number)
        isConnected = False
        On Error Resume Next
        Resume L0
    End Sub

    ''' <summary>
    ''' Returns the text before the first null character, or the whole string when none is present.
    ''' For example, "abc" &amp; vbNullChar &amp; "def" gives "abc", and an empty string comes back
    ''' unchanged.
    ''' </summary>
    Private Function StripNulls(ByRef s As String) As String
        Dim f As Int16

        StripNulls = s
        If Len(s) <> 0 Then
            f = InStr(s, vbNullChar)
            If f Then StripNulls = Strings.Left(s, f - 1)
        End If
    End Function

    ''' <summary>
    ''' Obtains an Outlook application object through COM late binding. On failure it logs the error
    ''' and returns Nothing instead of raising.
    ''' </summary>
    Public Function CreateOutlookObject() As Object
        Try
            CreateOutlookObject = CreateObject("outlook.application", "")
        Catch
            Call Error_Log("CreateOutlookObject: " & Err.Number & " " & Err.Description)
            CreateOutlookObject = Nothing
            Return CreateOutlookObject
        End Try
    End Function

    ''' <summary>
    ''' Public entry that runs a sync with the given last-sync text and command, discarding
    ''' RunSync's result.
    ''' </summary>
    Public Sub comSchedSync(ByVal sdate As String, ByVal command_Renamed As String)

        RunSync(sdate, command_Renamed)
    End Sub

    ''' <summary>
    ''' Collects local changes, posts them with the sync time, applies the server's reply, then
    ''' records the new LastSync. The order matters because the collectors fill the shared lists
    ''' that the request joins.
    ''' </summary>
    Private Function RunSync(ByVal sdate As String, ByVal command_Renamed As String, Optional oLabel As Label = Nothing) As Boolean
        Dim surl, sdatabase, suser, sout, tdate As String
        Dim xdate As Date
        Dim MySyncdate As Date2 = New Date2()


        ' Lists from a previous run are dropped so their fragments are not posted again.
        DeletedItems = Nothing
        DeletedList = Nothing
        ModifiedList = Nothing
        NewItems = Nothing

        RunSync = False
        ' Both collectors number their tags from ItemIndex, so it must start at 0 for each run.
        ItemIndex = 0
        NewItemIndex = 0
        isConnected = True
        SyncStatus1.Items.Clear()
        surl = outlookurl + "/osync.exe"
        sdatabase = outlookdatabase
        suser = outlookuser

        MyOutlook = CreateOutlookObject()
        MyNameSpace = MyOutlook.GetNamespace("MAPI")

        outlookversion = MyOutlook.Version

        MySyncdate.ToDate = sdate
        ' If the given text yields a zero date value, the sync starts from now, so after the shift
        ' below only items changed in the last hour qualify.
        If MySyncdate.ToDouble = 0.0 Then
            MySyncdate.ToDate = Now
        End If
        ' The start time is captured before any collection, so items changed while this run is in
        ' progress have a later time than the saved LastSync.
        NewSync.ToDate = Now


        ' Shifting back one hour overlaps consecutive runs: a last sync at 10:00 collects items
        ' changed after 9:00.
        MySyncdate.ToDate = DateAdd(DateInterval.Hour, -1, MySyncdate.ToDate)
        UpdateSyncStatus("Collecting Deleted Appointments")
        ' Local changes are gathered only for these two commands.
        If command_Renamed = "Import Changes" Or command_Renamed = "Import/Export Changes" Then
            If m_isTask Then
                Prepare_Deleted_Tasks(MySyncdate)
            Else
                Prepare_Deleted_Appointments(MySyncdate)
            End If
        End If
        UpdateSyncStatus("Checking For Added and Modified Appointments")
        If command_Renamed = "Import Changes" Or command_Renamed = "Import/Export Changes" Then
            If m_isTask Then
                Prepare_Modified_Tasks(MySyncdate)
            Else
                Prepare_Modified_Appointments(MySyncdate)
            End If
        End If

        If isConnected Then

            UpdateSyncStatus("Contacting Server")

            Dim strAction As String
            ' "Import Changes" alone adds an IMPORT flag of NO, while "Import/Export Changes"
            ' sends no flag.
            If command_Renamed = "Import Changes" Then
                strAction = "<IMPORT>NO</IMPORT>"
            Else
                strAction = ""
            End If
            ' A shared schedule takes precedence over the task flag, so a shared task run is
            ' marked only IsShared. All three variants otherwise carry the same fields in the same
            ' order.
            If isSharedSched Then
                sout = "<DatabaseId>" & sdatabase & "</DatabaseId><VER>" & outlookversion & "</VER><IsShared>true</IsShared>" & "<UserName>" & suser & "</UserName><SyncDate>" & Format_Date_English(MySyncdate.ToDate, "m/d/yyyy h:nn:ss") & "</SyncDate>" & strAction & Join(DeletedList, " ") & Join(ModifiedList, " ")
            ElseIf m_isTask Then
                sout = "<DatabaseId>" & sdatabase & "</DatabaseId><VER>" & outlookversion & "</VER><IsTask>true</IsTask>" & "<UserName>" & suser & "</UserName><SyncDate>" & Format_Date_English(MySyncdate.ToDate, "m/d/yyyy h:nn:ss") & "</SyncDate>" & strAction & Join(DeletedList, " ") & Join(ModifiedList, " ")
            Else
                sout = "<DatabaseId>" & sdatabase & "</DatabaseId><VER>" & outlookversion & "</VER>" & "<UserName>" & suser & "</UserName><SyncDate>" & Format_Date_English(MySyncdate.ToDate, "m/d/yyyy h:nn:ss") & "</SyncDate>" & strAction & Join(DeletedList, " ") & Join(ModifiedList, " ")
            End If
            UpdateSyncStatus("Posting Data to Server")
            ' The whole reply comes back as text, and RETURNCOUNT and RESULT are read from it by
            ' ParseXML.
            tdate = Send2ASP(surl, sout, "", 3600)

            rcount = ParseXML("RETURNCOUNT", tdate, "", "")

            UpdateSyncStatus(rcount & " Record(s) To Sync From Server")

            ' Any result other than "200" jumps straight to the exit, skipping the delete and
            ' modify steps, the LastSync update and the release of the Outlook object.
            If ParseXML("RESULT", tdate, "", "") <> "200" Then
                UpdateSyncStatus("Connection error- incomplete data transfer")
                GoTo L0
            End If

            ' The reply is stored here before the delete and modify steps below run.
            helper.apstring = tdate

            UpdateSyncStatus("Deleting Appointments from Outlook")
            ' Deletions are applied before additions and modifications.
            If m_isTask Then
                Delete_Outlook_Tasks()
            Else
                Delete_Outlook_Appointments()
            End If

            UpdateSyncStatus("Adding new appointments")
            If m_isTask Then
                Modify_Outlook_Tasks()
            Else
                Modify_Outlook_Appointments()
            End If


            UpdateSyncStatus("Finishing Up")
            Try
                ' The saved LastSync is the later of this run's start time and a date already in
                ' oText1, so it never falls behind that text. Text that is not a date is ignored.
                xdate = Format_Date_English(NewSync.ToDate, "yyyy/mm/dd h:nn:ss")
                If IsDate(oText1.Text) Then
                    If CDate(oText1.Text) > CDate(NewSync.ToDate) Then
                        xdate = Format_Date_English(CDate(oText1.Text), "yyyy/mm/dd h:nn:ss")
                    End If
                End If
                oText1.Text = xdate
                ' Failures while saving are swallowed, so the run still reaches the final status.
                SaveSetting("PCRecruiter", "Thin", "LastSync", xdate)
                SaveSetting("PCRecruiter", "Thin", "ExchangeClient", IIf(chExchange.Checked = True, "1", "0"))
            Catch
            End Try
        End If
        Try
            ' Dropping the reference and forcing a collection lets the runtime release its COM
            ' wrapper for Outlook.
            MyOutlook = Nothing
            System.GC.Collect()
            UpdateSyncStatus("Synchronization Complete")
        Catch
        End Try
L0:
        Exit Function

    End Function

    Private Sub OUTLOOK_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' With cross-thread checks off, code on other threads can update these controls without an
        ' exception.
        CheckForIllegalCrossThreadCalls = False
        lblCopyright.Text = CopyrightNotice("Outlook Control")
    End Sub
End Class
