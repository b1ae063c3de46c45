' Pulls one contact record from a remote service into Outlook contacts, and collects Outlook
' appointments changed since a sync date as deletion entries. Fetch_Record builds a request URL,
' parses named fields from the reply, and creates or updates a contact matched on CustomerId.
' Prepare_Deleted_Appointments queries the Deleted Items folder, either the user's own or a shared
' user's, and appends XML-like entries to the shared DeletedList, numbering them with the shared
' ItemIndex counter. Both methods depend on Outlook session objects such as MyOutlook, MyNameSpace
' and myContacts already being set.
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System
Imports System.Runtime.InteropServices
Imports PCROEXP.ASYNCLIB
Imports UfsCommFunc
Imports System.Web
Partial Public Class OUTLOOK
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Holds the XML tag names first and then the parsed values. Index 0 is never used, and because
    ''' this is a field, the last record's values remain after Fetch_Record returns.
    ''' </summary>
    Dim fname(26) As String

    Public Function Fetch_Record(ByRef GUID As String) As String
        ' The request URL is kept in Text4.Text and sent from there, and both the database name
        ' and GUID pass through Killspace before being appended.
        Text4.Text = outlookurl & "/outlook1.exe?uid=" & Killspace(outlookdatabase) & _
            "&user=admin&action=ROLLUPITEM&id=" & Killspace(GUID)
        Dim rest As String
        rest = Send2ASP(Text4.Text, "", "", 3600)
        fname(1) = "CANDIDATEID"
        fname(2) = "COMPANYNAME"
        fname(3) = "FIRSTNAME"
        fname(4) = "LASTNAME"
        fname(5) = "MIDDLEINIT"
        fname(6) = "SALUTE"
        fname(7) = "EMAILADDRESS"
        fname(8) = "TITLE"
        fname(9) = "ADDRESS"
        fname(10) = "ADDRESS2"
        fname(11) = "CITY"
        fname(12) = "STATE"
        fname(13) = "ZIP"
        fname(14) = "HOMEPHONE"
        fname(15) = "FAX"
        fname(16) = "PAGER"
        fname(17) = "COADDRESS1"
        fname(18) = "COADDRESS2"
        fname(19) = "COCITY"
        fname(20) = "COSTATE"
        fname(21) = "COZIP"
        fname(22) = "WORKPHONE"
        fname(23) = "COPHONE"
        fname(24) = "COFAX"
        fname(25) = "NOTES"
        fname(26) = "CELLPHONE"
        ' Each slot is overwritten in place, so the tag name in fname(i) serves as the lookup key
        ' and is then replaced by that tag's value from the reply.
        For i As Short = 1 To 26
            fname(i) = ParseXML(fname(i), rest, "", "")
        Next
        ' Matching on CustomerId makes a repeated fetch of the same record update the existing
        ' contact instead of adding another; when no contact matches, CreateItem(2) makes a new
        ' contact item.
        MyItem = myContacts.Items.Find("[CustomerId] = '" & fname(1) & "'")
        If TypeName(MyItem) = "Nothing" Then
            ''create new contact
            MyItem = MyOutlook.CreateItem(2)
        End If
        MyItem.CustomerID = fname(1)
        MyItem.CompanyName = fname(2)
        MyItem.FirstName = fname(3)
        MyItem.lastname = fname(4)
        MyItem.MiddleName = fname(5)
        ' Title takes the SALUTE value (fname 6), while JobTitle below takes TITLE (fname 8).
        MyItem.Title = fname(6)
        ' For LASTNAME "B" and FIRSTNAME "A", FileAs becomes "B, A".
        MyItem.FileAs = fname(4) & ", " & fname(3)
        MyItem.Email1Address = fname(7)
        MyItem.JobTitle = fname(8)
        ' The two address lines are joined with one space, so an empty ADDRESS2 leaves a trailing
        ' space.
        MyItem.HomeAddressStreet = fname(9) & " " & fname(10)
        MyItem.HomeAddressCity = fname(11)
        MyItem.HomeAddressState = fname(12)
        MyItem.HomeAddressPostalCode = fname(13)
        MyItem.HomeTelephoneNumber = fname(14)
        MyItem.HomeFaxNumber = fname(15)
        MyItem.PagerNumber = fname(16)
        MyItem.BusinessAddressStreet = fname(17) & " " & fname(18)
        MyItem.BusinessAddressCity = fname(19)
        MyItem.BusinessAddressState = fname(20)
        MyItem.BusinessAddressPostalCode = fname(21)
        MyItem.BusinessTelephoneNumber = fname(22)
        MyItem.Business2TelephoneNumber = fname(23)
        MyItem.BusinessFaxNumber = fname(24)
        MyItem.Body = fname(25)
        MyItem.MobileTelephoneNumber = fname(26)
        MyItem.Save()
        Try
            ' Any error from moving the saved item into the contacts folder is ignored, since the
            ' item has already been saved either way.
            MyItem.move(myContacts)
        Catch
        End Try
        ' Returns FIRSTNAME and LASTNAME joined by a space, so the example above gives "A B".
        Return fname(3) & " " & fname(4)
    End Function


    '' check every deleted appointment changed since the sync date
    '' so we have a comprehensive list of deleted appointments
    '' deleted appointments are set to " " or removed altogether from the
    '' changed files even though the GUID is maintained the items variable
    '' data is kept in the Deleted list() hence we can determine if
    '' an appointment has been deleted or changed.
    Public Sub Prepare_Deleted_Appointments(syncdate As Date2)
        Dim Items, Item As Object
        Items = Nothing

        Dim st4 As String
        ' The cutoff is formatted as text for the Restrict filter, so only items modified strictly
        ' after syncdate are returned.
        st4 = OutlookUtils.Format_Date_English(syncdate.ToDate, "yyyy/m/d h:nn AM/PM")

        Try
            If Not isSharedSched Then
                ' Folder 3 is the Deleted Items folder in the Outlook object model. The shared
                ' branch resolves SharedUserName first and opens that user's folder instead.
                Items = MyNameSpace.GetDefaultFolder(3).Items.Restrict("[LastModificationTime] > '" & st4 & "'")
            Else
                Dim Calendar = MyNameSpace.CreateRecipient(SharedUserName)
                Calendar.Resolve()
                If Calendar.Resolved Then
                    Dim SharedCalendar = MyNameSpace.GetSharedDefaultFolder(Calendar, 3)
                    Items = SharedCalendar.Items.Restrict("[LastModificationTime] > '" & st4 & "'")
                Else
                    MsgBox("cannot resolve username " & SharedUserName & " with exchange server")
                    Exit Sub
                End If

            End If
        Catch
            ' A failure here clears isConnected and returns before DeletedList is touched.
            MsgBox("ERROR: " + Err.Description)
            isConnected = False
            Exit Sub
        End Try

        For Each Item In Items
            ' Class 26 limits this to appointment items, and only those with a nonempty PCRID user
            ' property become entries.
            If Item.Class = 26 Then
                If Len(Get_Value(Item.UserProperties("PCRID"))) > 0 Then
                    ' ItemIndex is not reset here, so numbering continues from its current value.
                    ' If it is 4, it becomes 5, DeletedList is resized to 0..5 keeping the old
                    ' entries, and entry 5 is wrapped in ITEM5 tags.
                    ItemIndex = ItemIndex + 1
                    ReDim Preserve DeletedList(ItemIndex)
                    DeletedList(ItemIndex) = "<ITEM" & ItemIndex & ">" &
                                    "<ACTION>D</ACTION><ID>" & EncodeGUID(Get_Value(Item.UserProperties("PCRID"))) & "</ID><MODIFIED>" &
                                    OutlookUtils.Format_Date(Item.LastModificationTime, "yyyy/mm/dd hh:nn:ss", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False) &
                                    "</MODIFIED></ITEM" & ItemIndex & ">"
                End If
            End If
            ' DoEvents keeps the form responsive during long folder scans.
            System.Windows.Forms.Application.DoEvents()
        Next

        If Not isSharedSched Then
            ' The same restricted query runs again and its matches are appended in the same entry
            ' format; in this pass an unresolved shared user exits without a message.
            Items = MyNameSpace.GetDefaultFolder(3).Items.Restrict("[LastModificationTime] > '" & st4 & "'")
        Else
            Dim Calendar = MyNameSpace.CreateRecipient(SharedUserName)
            Calendar.Resolve()
            If Calendar.Resolved Then
                Dim SharedCalendar = MyNameSpace.GetSharedDefaultFolder(Calendar, 3)
                Items = SharedCalendar.Items.Restrict("[LastModificationTime] > '" & st4 & "'")
            Else
                Exit Sub
            End If
        End If

        For Each Item In Items
            If Item.Class = 26 Then
                If Len(Get_Value(Item.UserProperties("PCRID"))) > 0 Then
                    ItemIndex = ItemIndex + 1
                    ReDim Preserve DeletedList(ItemIndex)
                    DeletedList(ItemIndex) = "<ITEM" & ItemIndex & ">" &
               "<ACTION>D</ACTION><ID>" & EncodeGUID(Get_Value(Item.UserProperties("PCRID"))) & "</ID><MODIFIED>" &
               OutlookUtils.Format_Date(Item.LastModificationTime, "yyyy/mm/dd hh:nn:ss", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False) &
               "</MODIFIED></ITEM" & ItemIndex & ">"

                    If Err.Number <> 0 Then
                        MsgBox("error " & Err.Description)
                    End If
                End If
            End If
            System.Windows.Forms.Application.DoEvents()
        Next
        ' Ensures callers get an array with at least slot 0 even when no item matched.
        If DeletedList Is Nothing Then
            ReDim DeletedList(0)
        End If
        Item = Nothing

    End Sub


End Class
