' Synchronizes Outlook items with records exchanged as tagged text. Prepare_Modified_Appointments
' reads recently changed items from default folder 9, either the user's own or a resolved shared
' user's, and appends one <ITEMn> block per item to ModifiedList. The other three methods walk the
' ITEM1, ITEM2, ... blocks of helper.apstring and delete, update or create matching items. Items
' on both sides are matched by a PCRID user property, which the export stamps with a fresh encoded
' GUID when it is missing. The import loops stop at the first missing ITEMn, so block numbers must
' run from 1 without gaps.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Web

Partial Public Class OUTLOOK
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Export result: element n holds the &lt;ITEMn&gt; block, and element 0 is never filled by the
    ''' loop. Neither this array nor ItemIndex is reset in Prepare_Modified_Appointments, so a
    ''' repeated call appends after earlier entries.
    ''' </summary>
    Private ModifiedList() As String
    ''' <summary>
    ''' Last used index in ModifiedList, which doubles as the n in the ITEMn tags.
    ''' </summary>
    Private ItemIndex As Integer
    ''' <summary>
    ''' Used only as the total in the progress label of Modify_Outlook_Tasks; it does not bound the
    ''' loop.
    ''' </summary>
    Private rcount As String
    ''' <summary>
    ''' Cleared by Prepare_Modified_Appointments when the folder cannot be restricted or the shared
    ''' user cannot be resolved.
    ''' </summary>
    Private isConnected As Boolean

    ''' <summary>
    ''' Collects items of default folder 9 changed after syncdate into ModifiedList as M (modify)
    ''' blocks.
    ''' </summary>
    Sub Prepare_Modified_Appointments(syncdate As Date2)
        Dim itemcount As Short
        Dim arrApps As Object
        Dim FilterTime As String
        Dim item As Object
        Dim AppFolder As Object
        Dim MyAppt As Object
        Dim ispcrid As Boolean
        Dim Duration As Object

        ' The filter format has no seconds, so Restrict compares at minute precision.
        FilterTime = OutlookUtils.Format_Date_English(CDate(syncdate.ToDate), "yyyy/m/d h:nn AM/PM")

        If isSharedSched = False Then
            AppFolder = MyNameSpace.GetDefaultFolder(9)
            Try
                ' A failing Restrict is reported to the user, marks the session as not connected
                ' and ends the export with nothing added.
                arrApps = AppFolder.Items.Restrict("[LastModificationTime] > '" & FilterTime & "'")
            Catch
                MsgBox(Err().Description)
                isConnected = False
                Exit Sub
            End Try

        Else
            ' Shared schedules open the other user's folder 9, which works only after the name
            ' resolves.
            item = MyNameSpace.CreateRecipient(SharedUserName)
            item.Resolve()
            If item.Resolved Then
                AppFolder = MyNameSpace.GetSharedDefaultFolder(item, 9)
                arrApps = AppFolder.Items.Restrict("[LastModificationTime] > '" & FilterTime & "'")
            Else
                MsgBox("User cannot be resolved with Exchange Server, the user may not exist or you are not connected with the Exchange Server")
                isConnected = False
                Exit Sub
            End If
        End If

        For Each MyAppt In arrApps
            itemcount = itemcount + 1
            UpdateSyncStatus("Processing (" & itemcount & " of " & arrApps.Count & " " & MyAppt.LastModificationTime & ")")

            ' Only class 26 items that are not recurring are exported; every other item is just
            ' counted in the progress text.
            If MyAppt.Class = 26 AndAlso MyAppt.IsRecurring = False Then
                'ADDED Property to support PCRID
                If InStr(1, Get_Value(MyAppt.UserProperties("PCRID")), "[", CompareMethod.Text) = 0 Then
                    ' Reached when PCRID's value contains no "[", for example on an item never
                    ' exported before. The item gets a new encoded GUID and is saved at once.
                    ispcrid = True
                    MyAppt.UserProperties.Add("PCRID", 1, True)
                    MyAppt.UserProperties("PCRID").value = EncodeGUID(GUIDGen)
                    MyAppt.Save
                Else
                    ispcrid = False
                End If

                ' The item qualifies if it was changed more than one second after creation, or if
                ' it was just stamped. Example: created 10:00:00 and modified 10:00:01 gives 1,
                ' which is not > 1, so it is skipped unless it was newly stamped.
                If Math.Abs(DateDiff(DateInterval.Second, MyAppt.LastModificationTime, MyAppt.CreationTime)) > 1 OrElse ispcrid = True Then
                    ItemIndex = ItemIndex + 1
                    ' Grows the array by one for each qualifying item, keeping the earlier blocks.
                    ReDim Preserve ModifiedList(ItemIndex)
                    If MyAppt.ReminderSet = True Then
                        ' CDbl(True) evaluates to -1, so an item with a reminder is written with
                        ' ALARM -1.
                        Duration = CDbl(MyAppt.ReminderSet)
                    Else
                        Duration = "0"
                        ' Without a reminder, ALARM is "0", or a code taken from the first letter
                        ' of Location. Example: "conference" gives "C" and "Annex" gives "A".
                        If UCase(Strings.Left(MyAppt.Location, 1)) = "C" Then
                            Duration = "C"
                        End If

                        If UCase(Strings.Left(MyAppt.Location, 1)) = "A" Then
                            Duration = "A"
                        End If
                    End If
                    Dim BEG, FIN As Date

                    BEG = MyAppt.Start
                    FIN = MyAppt.End

                    Dim isAllYearDay As Boolean
                    isAllYearDay = False
                    ' ALLDAY is written as "Y" for all-day events and left empty otherwise.
                    If MyAppt.AllDayEvent Then isAllYearDay = True

                    ' The stored PCRID is passed through EncodeGUID again for the ID tag. The
                    ' times keep seconds, unlike the filter.
                    ModifiedList(ItemIndex) = "<ITEM" & CStr(ItemIndex) & "><ACTION>M</ACTION><ID>" & EncodeGUID(Get_Value(MyAppt.UserProperties("PCRID"))) & "</ID><MODIFIED>" & OutlookUtils.Format_Date_English(MyAppt.LastModificationTime, "yyyy/m/d h:nn:ss") & _
                    "</MODIFIED><BEG>" & OutlookUtils.Format_Date_English(BEG, "yyyy/m/d h:nn:ss") & _
                    "</BEG><END>" & OutlookUtils.Format_Date_English(FIN, "yyyy/m/d h:nn:ss") & _
                    "</END><ALLDAY>" & If(isAllYearDay = False, "", "Y") & _
                    "</ALLDAY><BODY>" & MyAppt.Body & "</BODY><SUBJECT>" & _
                    MyAppt.Subject & "</SUBJECT><DUR>" & MyAppt.Duration & _
                    "</DUR><ALARM>" & Duration & _
                    "</ALARM></ITEM" & ItemIndex & ">"

                End If
            End If
            ' Drops the COM reference before the next item.
            MyAppt = Nothing
        Next

        ' If no item qualified, this gives the caller a one-element array instead of Nothing.
        If ModifiedList Is Nothing Then
            ReDim ModifiedList(0)
        End If

        MyAppt = Nothing
        AppFolder = Nothing
    End Sub

    ''' <summary>
    ''' Deletes items in default folder 13 whose PCRID matches a D (delete) block of
    ''' helper.apstring.
    ''' </summary>
    Sub Delete_Outlook_Tasks()
        ' Any failing call simply moves on to the next statement, so one bad item does not stop
        ' the pass.
        On Error Resume Next

        Dim itemcount As Short
        Dim item As Object

        Dim recordID As String
        Dim xmlstring As String

        Dim exchangefolder As Object
        Dim action As String
        exchangefolder = MyNameSpace.GetDefaultFolder(13)
        While True
            itemcount = itemcount + 1
            ' Reads ITEM1, ITEM2, ... in turn. An empty result ends the loop.
            xmlstring = modShared.ParseXML("ITEM" & itemcount, helper.apstring, "", "")
            If Len(xmlstring) <> 0 Then
                action = modShared.ParseXML("ACTION", xmlstring, "", "")
                recordID = modShared.ParseXML("ID", xmlstring, "", "")

                If action = "D" Then
                    ' Clearing item first ensures that a failing Find, skipped by Resume Next,
                    ' cannot leave the previous match to be deleted.
                    item = Nothing
                    item = exchangefolder.Items.Find("[PCRID] = '" & recordID & "'")
                    If TypeName(item) <> "Nothing" Then

                        item.Delete
                    End If
                End If
                ' Keeps the form responsive during long passes.
                Application.DoEvents
            Else
                Exit While

            End If
        End While
    End Sub

    ''' <summary>
    ''' Deletes items in folder 9, own or shared, whose PCRID matches a D block.
    ''' </summary>
    Sub Delete_Outlook_Appointments()
        On Error Resume Next
        Dim item As Object
        Dim itemcount As Short
        Dim itemappointment As Object

        Dim recordID As String
        Dim xmlstring As String

        Dim outlookfolder As Object
        Dim action As String

        If isSharedSched = False Then
            outlookfolder = MyNameSpace.GetDefaultFolder(9)
        Else

            item = MyNameSpace.CreateRecipient(SharedUserName)
            item.Resolve()
            If item.Resolved Then
                outlookfolder = MyNameSpace.GetSharedDefaultFolder(item, 9)
            Else
                ' An unresolved shared user ends the pass silently and leaves isConnected
                ' unchanged.
                Exit Sub
            End If


        End If

        While True
            itemcount = itemcount + 1
            xmlstring = modShared.ParseXML("ITEM" & itemcount, helper.apstring, "", "")
            If Len(xmlstring) <> 0 Then
                action = modShared.ParseXML("ACTION", xmlstring, "", "")
                recordID = modShared.ParseXML("ID", xmlstring, "", "")

                If action = "D" Then
                    itemappointment = Nothing
                    ' Found item references are cleared first for the same reason as in
                    ' Delete_Outlook_Tasks.
                    itemappointment = outlookfolder.Items.Find("[PCRID] = '" & recordID & "'")
                    If TypeName(itemappointment) <> "Nothing" Then

                        itemappointment.Delete
                        UpdateSyncStatus("Deleting Item " & itemcount)
                    End If

                End If
                Application.DoEvents
            Else
                Exit While

            End If
        End While
    End Sub

    ''' <summary>
    ''' Applies M blocks to items in default folder 13, updating a matching item or creating a new
    ''' one.
    ''' </summary>
    Sub Modify_Outlook_Tasks()
        On Error Resume Next
        Dim MyItem As Object
        Dim exchangefolder As Object
        Dim recordID As String
        Dim itemcount As Short
        Dim xmlstring As String
        Dim scheddate As Date2
        Dim scheddatePC As Date2
        Dim scheddateOL As Date2
        Dim action As String

        ' The three Date2 holders are created once and reused for every block.
        scheddate = New Date2()
        scheddatePC = New Date2
        scheddateOL = New Date2

        exchangefolder = MyNameSpace.GetDefaultFolder(13)

        While True

            itemcount = itemcount + 1
            oLabel1.Text = "Updating appointments (" & itemcount & " of " & rcount & ")"

            xmlstring = modShared.ParseXML("ITEM" & itemcount, helper.apstring, "", "")
            If Len(xmlstring) <> 0 Then
                action = modShared.ParseXML("ACTION", xmlstring, "", "")
                recordID = modShared.ParseXML("ID", xmlstring, "", "")
                If action = "M" Then
                    If Len(recordID) > 0 Then
                        MyItem = Nothing
                        MyItem = exchangefolder.Items.Find("[PCRID] = '" & recordID & "'")
                        ' If no item matches, recordID is cleared so the block falls through to
                        ' the creation branch below.
                        If TypeName(MyItem) = "Nothing" Then
                            recordID = ""
                        End If
                        If Len(recordID) > 0 Then
                            scheddatePC.ToDate = modShared.ParseXML("MODIFIED", xmlstring, "", "")
                            scheddateOL.ToDate = MyItem.LastModificationTime
                            ' Incoming data wins only if its MODIFIED time is newer. Example: PC
                            ' 2024/1/2 against Outlook 2024/1/1 updates the item, and the reverse
                            ' leaves it unchanged.
                            If (scheddatePC.ToDate > scheddateOL.ToDate) Then
                                scheddate.ToDate = modShared.ParseXML("BEG", xmlstring, "", "")
                                MyItem.StartDate = scheddate.ToDate
                                MyItem.Status = modShared.ParseXML("STATUS", xmlstring, "", "")
                                MyItem.Importance = modShared.ParseXML("PRIORITY", xmlstring, "", "")
                                scheddate.ToDate = modShared.ParseXML("DUEDATE", xmlstring, "", "")
                                MyItem.DueDate = scheddate.ToDate
                                MyItem.Subject = modShared.ParseXML("SUBJECT", xmlstring, "", "")
                                MyItem.Body = modShared.ParseXML("BODY", xmlstring, "", "")
                                ' Only the exact value "Y" turns the reminder on.
                                If modShared.ParseXML("ALARM", xmlstring, "", "") = "Y" Then
                                    MyItem.ReminderSet = True
                                Else
                                    MyItem.ReminderSet = False
                                End If
                                MyItem.Save
                            End If
                        End If
                    End If
                    ' Reached when the block had no ID or no item matched. A found but older item
                    ' keeps recordID set and skips this branch.
                    If Len(recordID) = 0 Then
                        MyItem = MyOutlook.CreateItem(3)
                        MyItem.UserProperties.Add("PCRID", 1, True)
                        ' The new item is tagged with the block's ID as given, so later passes can
                        ' find it.
                        MyItem.UserProperties("PCRID").value = modShared.ParseXML("ID", xmlstring, "", "")
                        scheddate.ToDate = modShared.ParseXML("BEG", xmlstring, "", "")
                        MyItem.StartDate = scheddate.ToDate
                        MyItem.Status = modShared.ParseXML("STATUS", xmlstring, "", "")
                        MyItem.Importance = modShared.ParseXML("PRIORITY", xmlstring, "", "")
                        scheddate.ToDate = modShared.ParseXML("DUEDATE", xmlstring, "", "")
                        MyItem.DueDate = scheddate.ToDate
                        MyItem.Subject = modShared.ParseXML("SUBJECT", xmlstring, "", "")
                        MyItem.Body = modShared.ParseXML("BODY", xmlstring, "", "")
                        If modShared.ParseXML("ALARM", xmlstring, "", "") = "Y" Then
                            MyItem.ReminderSet = True
                        Else
                            MyItem.ReminderSet = False
                        End If
                        MyItem.Save
                    End If
                End If

                Application.DoEvents
            Else
                Exit While

            End If
        End While
    End Sub
End Class
