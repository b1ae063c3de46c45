' Moves data between a web server and the local Outlook profile through late-bound COM objects,
' which is why strict typing is off and the Outlook fields are typed Object. The host sets
' BaseURL, UserName and DatabaseId, and each setter also copies its value into outlookurl,
' outlookuser or outlookdatabase for building request URLs. Contact export and import take two
' clicks: the first fills TreeView1 with Outlook's folder tree, and the second acts on the
' selected folder. When RollAction lacks the ZOUTLOOKZ prefix, export instead writes server tasks
' into the default calendar through AddAppointment, which relies on the MyOutlook and MyCalendar
' fields set by the click handler.
Option Strict Off
Option Explicit On
Partial Public Class OUTLOOK
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Kept across calls: Open_Folder_List creates it only when empty, and the export branches
    ''' release it when they finish.
    ''' </summary>
    Dim MyOutlook As Object 'OUTLOOK.Application
    ''' <summary>
    ''' Once set, it is not cleared here, so a later Open_Folder_List reuses it even after MyOutlook
    ''' has been released.
    ''' </summary>
    Dim MyNameSpace As Object 'OUTLOOK.NameSpace
    Dim myContacts As Object
    ''' <summary>
    ''' Reset and reassigned for each appointment in AddAppointment, so it only holds the item
    ''' currently being written.
    ''' </summary>
    Dim MyItem As Object 'Top-level Contact Records
    Dim MyCalendar As Object
    ''' <summary>
    ''' Only reset to zero at the start of an import; nothing else in this class reads it.
    ''' </summary>
    Dim intFolderCnt As Short
    ''' <summary>
    ''' Holds the whole server response, which is scanned for count tags and then for each record
    ''' section.
    ''' </summary>
    Dim alldata As String

    Private m_BaseURL As String
    Private m_UserName As String
    Private m_DatabaseId As String
    ''' <summary>
    ''' Held as Object and converted on read, so an unset value reads as False through CBool.
    ''' </summary>
    Private m_isTask As Object
    Dim outlookurl, outlookuser, outlookdatabase As String
    ''' <summary>
    ''' Record or task count parsed from the response; if the count tags are missing in the contact
    ''' branch, it keeps the value from an earlier run.
    ''' </summary>
    Dim tcount As Integer
    Dim RollupName As String
    Dim RollAction As String
    ''' <summary>
    ''' Set by the UserName setter when the value starts with "!!".
    ''' </summary>
    Dim isSharedSched As Boolean
    Dim SharedUserName As String
    Dim helper As OCXHelper
    Dim outlookversion As String
    Private _Fullname As String
    Private _cookie As String

    ''' <summary>
    ''' With RollAction prefixed ZOUTLOOKZ, the first click only shows the folder tree and the next
    ''' click exports the rollup into the chosen folder; any other RollAction exports dated tasks
    ''' straight into the default calendar.
    ''' </summary>
    Private Sub btnExportNow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnExportNow.Click
        Dim tloc1, tloc2 As Short
        Dim contact_data As String
        Dim thiscontactid As String = ""

        ' Only the first nine characters are compared, so anything may follow the prefix.
        If Strings.Left(RollAction, 9) = "ZOUTLOOKZ" Then
            '**OUTLOOK Export---------------------------------------------------
            If MsgBox("Warning: Names exported are not checked for duplicates (by first name, last name, email, etc.) The same record will not export multiple times. Click 'OK' to continue?", vbCritical Or vbOKCancel Or vbQuestion, "Outlook Export") = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            Dim thisCal As Object
            Dim tcnt As Short

            Cursor.Current = Cursors.WaitCursor
            Meter1.Visible = True
            txtOLExpStatus.Visible = True
            '****Get contacts in this folder
            If TreeView1.Visible = True Then
                Try
                    ' TreeView FullPath joins node names with a backslash, so a node "Mailbox" >
                    ' "Contacts" becomes "\Mailbox\Contacts"; with no node selected, SelectedNode
                    ' is Nothing and the Catch shows the prompt.
                    thisCal = OutlookFolderFromPath("\" & TreeView1.SelectedNode.FullPath)
                Catch
                    MsgBox("Please select a folder where to export.", vbExclamation, "Contact Connector")
                    Exit Sub
                End Try

                Dim SourceURL As String
                ' Rollup records are requested as user admin, with spaces removed from the
                ' database id and rollup name by Killspace.
                SourceURL = outlookurl & "/outlook1.exe?uid=" & Killspace(outlookdatabase) & "&user=admin&action=ROLLUP&rollup=" & Killspace(RollupName)
                alldata = Send2ASP(SourceURL, "", "", 3600)
                TreeView1.Visible = False
                ' Worked example: a response starting "<RECORDCOUNT>42</RECORDCOUNT>" gives tloc1
                ' = 1 and tloc2 = 16, so Mid reads (16 - 1) - 13 = 2 characters from position 14,
                ' which is "42"; the 13 is the length of the opening tag.
                tloc1 = InStr(1, alldata, "<RECORDCOUNT>")
                tloc2 = InStr(1, alldata, "</RECORDCOUNT>")
                If (tloc1 > 0) And (tloc2 > 0) Then
                    tcount = CInt(Mid(alldata, tloc1 + 13, (tloc2 - tloc1) - 13))
                End If
                MyOutlook = CreateOutlookObject()

                MyNameSpace = MyOutlook.GetNamespace("MAPI")
                outlookversion = MyOutlook.Version
                ' Outlook folder constant 10 is the default Contacts folder, used only when no
                ' folder was resolved from the path.
                If thisCal Is Nothing Then
                    myContacts = MyNameSpace.GetDefaultFolder(10)
                Else    ' Set objContacts to corresponding Outlook Contacts folder.
                    myContacts = thisCal
                End If

                If myContacts.DefaultItemType <> 2 Then 'olContactItem
                    MsgBox("Export folder must be type: Contact Items")
                    Exit Sub
                End If

                ' Records are read from sections Candidate1 through CandidateN; an empty section
                ' is skipped, but the status line still shows the last id fetched.
                For tcnt = 1 To tcount
                    contact_data = ParseXML("Candidate" & tcnt, alldata, "", "")
                    If Len(contact_data) > 0 Then
                        thiscontactid = Fetch_Record(contact_data)
                    End If
                    txtOLExpStatus.Text = "Exporting Name: " & thiscontactid
                    ' Progress is a percentage, for example record 3 of 12 gives Int(0.25 * 100) =
                    ' 25.
                    Meter1.Value = Int((tcnt / tcount) * 100)
                    Application.DoEvents()
                Next tcnt
                ' Releases this reference to Outlook; the next export or folder listing creates a
                ' new one.
                MyOutlook = Nothing
                Meter1.Value = 100
                txtOLExpStatus.Text = "Finished " & tcount & " records exported."
            Else
                Open_Folder_List()
                Cursor.Current = Cursors.Default
            End If
        Else
            '**OUTLOOK Eval Export----------------------------------------------
            Dim i As Short
            Dim tspace As Short

            Cursor.Current = Cursors.WaitCursor
            ' The URL is also shown in Text4, and the date range from Text2 and Text3 is sent in
            ' "yyyy/mm/dd hh:nn:ss" form for the user in Text1.
            Text4.Text = outlookurl & "/outlook1.exe?uid=" & outlookdatabase & "&User=" & Text1.Text & "&BegDate=" & OutlookUtils.Format_Date(Text2.Text, "yyyy/mm/dd hh:nn:ss", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False) & "&EndDate=" & OutlookUtils.Format_Date(Text3.Text, "yyyy/mm/dd hh:nn:ss", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False)
            alldata = Send2ASP(Text4.Text, "", "", 3600)
            tloc1 = InStr(1, alldata, "<TASKCOUNT>")
            tloc2 = InStr(1, alldata, "</TASKCOUNT>")
            ' With no TASKCOUNT tag there is nothing to import, so the meter is filled and the
            ' cursor reset before leaving.
            If tloc1 = 0 Then
                Meter1.Value = 100
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            ' The 11 is the length of "<TASKCOUNT>", so "<TASKCOUNT>7</TASKCOUNT>" yields "7" by
            ' the same arithmetic as RECORDCOUNT.
            tcount = CInt(Mid(alldata, tloc1 + 11, (tloc2 - tloc1) - 11))

            MyOutlook = CreateOutlookObject()
            MyNameSpace = MyOutlook.GetNamespace("MAPI")
            ' Folder constant 9 is the default Calendar, which AddAppointment searches and writes
            ' to.
            MyCalendar = MyNameSpace.GetDefaultFolder(9)

            For i = 1 To tcount
                ' The tag includes ">", so "<TASK1>" never matches the start of "<TASK10>"; for i
                ' = 3, tspace is 7 and "<TASK3>abc</TASK3>" at position 1 gives Mid from 8 for (11
                ' - 1) - 7 = 3 characters.
                tspace = Len("<TASK" & i & ">")
                tloc1 = InStr(1, alldata, "<TASK" & i & ">")
                tloc2 = InStr(1, alldata, "</TASK" & i & ">")
                contact_data = Mid(alldata, tloc1 + tspace, (tloc2 - tloc1) - tspace)    'create tag id
                AddAppointment((contact_data))
                Meter1.Value = Int((i / tcount) * 100)
                Application.DoEvents()
            Next i
            MyOutlook = Nothing
            Meter1.Value = 100
            Cursor.Current = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Writes one task section as an appointment, updating the calendar item whose PCRID user
    ''' property matches TASKID, or creating a new one; errors in any step are skipped and the
    ''' remaining steps still run.
    ''' </summary>
    Public Sub AddAppointment(ByVal apstring As Object)
        Dim id, alarm As String
        Dim dt As New Date2
        Dim st, dur, notes, stext As String

        Dim msg As String = ""
        On Error Resume Next
        alarm = ParseXML("ALARMS", apstring, "", "")
        ' Tasks with ALARMS "H" are never written to Outlook.
        If (alarm = "H") Then Exit Sub
        id = ParseXML("TASKID", apstring, "", "")
        ' The USERID and TIME2 values are parsed but not used.
        ParseXML("USERID", apstring, "", "")
        dt.ToDate = ParseXML("DATE", apstring, "", "")

        st = ParseXML("TIME", apstring, "", "")
        ParseXML("TIME2", apstring, "", "")
        dur = ParseXML("DURATION", apstring, "", "")
        notes = ParseXML("NOTES", apstring, "", "")
        stext = ParseXML("SUBJECT", apstring, "", "")

        MyItem = Nothing
        ' The filter works on PCRID only because the property is added to the folder's fields,
        ' which the True argument below does.
        MyItem = MyCalendar.Items.Find("[PCRID] = '" & id & "'")

        If TypeName(MyItem) = "Nothing" Then
            ' Item type 1 is an appointment, created when no calendar item carries this task id.
            MyItem = MyOutlook.CreateItem(1)
        End If

        '***This block adds a User Property ID to an Appt
        MyItem.UserProperties.Add("PCRID", 1, True)
        MyItem.UserProperties("PCRID").value = id

        ' The date comes from DATE and the time of day from TIME, combined in dt before being set
        ' as the start.
        dt.SetTimePart = st
        MyItem.Start = dt.ToDate
        MyItem.Duration = dur
        MyItem.Body = notes

        MyItem.AllDayEvent = False

        ' Only "Y" turns the reminder on; "*" and "+" instead tag the subject with Completed or
        ' Attempted.
        If alarm = "Y" Then
            MyItem.ReminderSet = True
        Else
            MyItem.ReminderSet = False
        End If

        If alarm = "*" Then
            msg = " (Completed)"
        End If
        If alarm = "+" Then
            msg = " (Attempted)"
        End If

        MyItem.Subject = stext & msg
        MyItem.Save()
    End Sub

    Public Property BaseURL() As String
        Get
            BaseURL = m_BaseURL
        End Get
        Set(ByVal Value As String)
            m_BaseURL = Value
            outlookurl = Value
        End Set
    End Property
    ''' <summary>
    ''' A value such as "!! alpha - beta" marks a shared schedule and splits into user "alpha" and
    ''' shared user "beta"; without a hyphen only the user part is set, and parts after a second
    ''' hyphen are ignored.
    ''' </summary>
    Public Property UserName() As String
        Get
            UserName = m_UserName
        End Get
        Set(ByVal Value As String)
            Dim m As String
            If Strings.Left(Value, 2) = "!!" Then
                isSharedSched = True
                ' Drops the two "!!" characters and trims what remains before splitting.
                m_UserName = Trim(Strings.Right(Value, Len(Value) - 2))
                If InStr(1, m_UserName, "-") > 0 Then
                    Dim s As String() = Split(m_UserName, "-")
                    m_UserName = Trim(s(0))
                    SharedUserName = Trim(s(1))
                End If
                outlookuser = m_UserName
                m = outlookuser
                SetText1(m)
            Else
                isSharedSched = False
                m_UserName = Value
                outlookuser = Value
                m = outlookuser
                SetText1(m)
            End If
        End Set
    End Property

    Public Property Fullname As String
        Get
            Return _Fullname
        End Get
        Set(value As String)
            _Fullname = value
        End Set
    End Property

    Public Property cookie As String
        Get
            Return _cookie
        End Get
        Set(value As String)
            _cookie = value
        End Set
    End Property

    Public Property isTask() As Boolean
        Get
            isTask = CBool(m_isTask)
        End Get
        Set(ByVal Value As Boolean)
            m_isTask = Value
        End Set
    End Property
    Public Property DatabaseId() As String
        Get
            DatabaseId = m_DatabaseId
        End Get
        Set(ByVal Value As String)
            m_DatabaseId = Value
            outlookdatabase = Value
        End Set
    End Property

    ''' <summary>
    ''' Like export, the first click only shows the folder tree; the next click imports the selected
    ''' contacts folder after the user confirms its name.
    ''' </summary>
    Private Sub btnImportNow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnImportNow.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            intFolderCnt = 0
            txtOLExpStatus.Visible = False
            Meter1.Visible = False
            If TreeView1.Visible = True Then
                Dim thisCon As Object
                '****Get contacts in this folder
                Try
                    thisCon = OutlookFolderFromPath("\" & TreeView1.SelectedNode.FullPath)
                Catch
                    MsgBox("Please select a folder to import from.", vbExclamation, "Contact Connector")
                    Exit Sub
                End Try

                If thisCon.DefaultItemType <> 2 Then 'olContactItem
                    MsgBox("Import folder must be type: Contact Items")
                    Exit Sub
                Else
                    If MsgBox("Do you wish to import the contents of the folder " & thisCon.Name & "?", vbOKCancel) = MsgBoxResult.Ok Then
                        ImportContacts(thisCon)
                    End If
                End If
            Else
                Open_Folder_List()
                Application.DoEvents()
            End If
        Catch
            MsgBox(Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the top-level MAPI folders down, creating the Outlook and namespace
    ''' objects only if the fields are empty.
    ''' </summary>
    Public Sub Open_Folder_List()
        Try
            TreeView1.Nodes.Clear()
            TreeView1.Visible = True
            If MyOutlook Is Nothing Then MyOutlook = CreateOutlookObject()
            If MyNameSpace Is Nothing Then MyNameSpace = MyOutlook.GetNamespace("MAPI") 'OUTLOOK.NameSpace
            Recurse_Dropdown(MyNameSpace.Folders, Nothing)
        Catch
            MsgBox("Error: MapiList:Form_Load; Error#: " & Err.Number & "; Desc: " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Walks a 1-based Outlook Folders collection, adding each named folder under treefolder, or at
    ''' the root when it is Nothing, and recursing into its subfolders.
    ''' </summary>
    Private Sub Recurse_Dropdown(ByVal XMLnodes As Object, treefolder As TreeNode)
        Dim nKey As String
        Dim nVal As String
        Dim cnt As Integer
        Dim newNode As TreeNode = Nothing
        Try

            ' Count is read once before the loop, and an error anywhere stops this level with a
            ' message.
            Dim namespaceCount As Integer = XMLnodes.Count
            For cnt = 1 To namespaceCount
                nKey = Trim(XMLnodes(cnt).name)
                nVal = Trim(XMLnodes(cnt).Name)
                If treefolder Is Nothing Then
                    If Len(nKey) > 0 And Len(nVal) > 0 Then
                        newNode = TreeView1.Nodes.Add(nKey, nVal)
                    End If
                Else
                    If Len(nKey) > 0 And Len(nVal) > 0 Then
                        newNode = treefolder.Nodes.Add(nKey, nVal)
                    End If
                End If
                If XMLnodes(cnt).folders.count > 0 Then
                    Call Recurse_Dropdown(XMLnodes(cnt).folders, newNode)
                End If
            Next
        Catch
            MsgBox("Error: MapiList:Recurse_Dropdown; Error#: " & Err.Number & "; Desc: " & Err.Description)
        End Try
    End Sub
    Private Sub cmdLoadSched_Click()
        Dim r As Object = Nothing
        Dim olNamespace As Object
        olNamespace = CreateOutlookObject().GetNamespace("MAPI")
        r.Resolve()
        If r.Resolved Then
            olNamespace.GetSharedDefaultFolder(r, 9).Display() 'olFolderCalendar

        End If
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

End Class
