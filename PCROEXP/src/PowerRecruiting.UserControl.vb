' Synchronises appointments from the program into an Outlook calendar and turns resume files into
' RTF and plain text. Modify_Outlook_Appointments walks the numbered ITEM blocks of
' helper.apstring. It updates calendar entries matched by their PCRID user property, or creates
' new ones. Remove_Sync_Outlook_Appointments deletes the entries listed in DeletedList, and
' Commit_Outlook_Changes removes the outlook.talvinor file from the temp directory. The Outlook
' methods need the class's MyNameSpace and MyOutlook objects to be ready, and blConvertDoc uses
' RichTextBox1 to produce whichever of RTF or text a file does not supply directly.
Imports System.Runtime
Imports Microsoft.Win32
Imports System.Web

Partial Public Class OUTLOOK
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Passed as the access argument to OpenProcess in the DOC branch of blConvertDoc.
    ''' </summary>
    Private Const PROCESS_ALL_ACCESS As Integer = &H1F0FFF

    ' Managed stand-ins for user32 FindWindow and GetWindowThreadProcessId and kernel32 OpenProcess
    ' (no Win32 here): the windows are the running processes' main windows.
    Private Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
        ' Returns the main window handle of the first process whose main window title matches
        ' exactly, or 0 when none matches.
        For Each p As Process In Process.GetProcesses()
            If p.MainWindowTitle = lpWindowName Then Return p.MainWindowHandle.ToInt32()
        Next
        Return 0
    End Function

    Private Function GetWindowThreadProcessId(ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
        ' Every process is checked, so if more than one process has this main window handle, the
        ' last one's id is kept. With hwnd 0 or no match, lpdwProcessId keeps its incoming value.
        For Each p As Process In Process.GetProcesses()
            If hwnd <> 0 AndAlso p.MainWindowHandle.ToInt32() = hwnd Then lpdwProcessId = p.Id
        Next
        Return 0
    End Function

    Private Function OpenProcess(ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
        ' Process id 0 is what GetWindowThreadProcessId leaves when no window was found, so 0 is
        ' returned instead of looking up a process.
        If dwProcessId = 0 Then Return 0
        Return Process.GetProcessById(dwProcessId).Handle.ToInt32()
    End Function


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'UPDATE APPOINTMENTS IN OUTLOOK   '##### D O N E ######################
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Modify_Outlook_Appointments()
        ' Any failing Outlook call is skipped and execution carries on with the next statement, so
        ' a bad item never stops the loop.
        On Error Resume Next
        Dim myFolder As Object
        Dim folderItems As Object
        Dim MyItems As Object
        Dim My_Appointment As String
        Dim My_id As String
        Dim i As Short
        Dim ACTION As String
        Dim td As Date2 = New Date2
        Dim od As Date2 = New Date2
        Dim nd As Date2 = New Date2
        ' The private calendar is folder 9. The shared path first resolves SharedUserName to a
        ' recipient and gives up on the whole run if that fails.
        If Me.isSharedSched = False Then
            myFolder = Me.MyNameSpace.GetDefaultFolder(9)
        Else
            Dim Recipient As Object
            Recipient = Me.MyNameSpace.CreateRecipient(Me.SharedUserName)
            Recipient.Resolve()
            If Recipient.Resolved Then
                myFolder = Me.MyNameSpace.GetSharedDefaultFolder(Recipient, 9) '9 - olFolderCalendar
            Else
                Exit Sub
            End If

        End If
        Do
            ' Items are read as ITEM1, ITEM2 and so on until the first empty block, so a gap in
            ' the numbering ends the run.
            i = i + 1
            My_Appointment = ParseXML("ITEM" & i, helper.apstring, "", "")
            If Len(My_Appointment) = 0 Then Exit Do
            ' Items carrying any RECURRING value are skipped entirely, and only ACTION "M" is
            ' acted on.
            If Len(ParseXML("RECURRING", My_Appointment, "", "")) = 0 Then
                oLabel1.Text = "Updating appointments (" & i & " of " & rcount & ")"
                ACTION = ParseXML("ACTION", My_Appointment, "", "")
                My_id = ParseXML("ID", My_Appointment, "", "")
                If ACTION = "M" Then
                    If Len(My_id) > 0 Then
                        MyItems = Nothing
                        ' Matches on the PCRID user property. When nothing is found, My_id is
                        ' cleared so the creation branch below builds a new item instead.
                        MyItems = myFolder.Items.Find("[PCRID] = '" & My_id & "'")
                        If TypeName(MyItems) = "Nothing" Then My_id = ""
                        If Len(My_id) > 0 Then
                            'leave if no changes
                            td.ToDate = CDate(ParseXML("Modified", My_Appointment, "", ""))
                            od.ToDate = MyItems.LastModificationTime
                            ' The Outlook copy is overwritten only when the program's Modified
                            ' time is later. An item found but not newer is left alone and,
                            ' because My_id stays set, is not recreated either.
                            If td.ToDate > od.ToDate Then
                                ' DATE gives the day and BEG the time of day, and the combined
                                ' value is read back through ToDate.
                                nd.ToDate = ParseXML("DATE", My_Appointment, "", "")
                                nd.SetTimePart = ParseXML("BEG", My_Appointment, "", "")
                                MyItems.Start = nd.ToDate
                                Dim d_args As Object, t_arg As Object
                                d_args = ParseXML("ENDDATE", My_Appointment, "", "")
                                t_arg = ParseXML("END", My_Appointment, "", "")
                                ' End is changed only when both ENDDATE and END are present.
                                ' Otherwise Outlook keeps its own end, and DUR may still set the
                                ' duration.
                                If Len(d_args) > 0 AndAlso Len(t_arg) > 0 Then
                                    nd.ToDate = d_args
                                    nd.SetTimePart = t_arg
                                    MyItems.End = nd.ToDate
                                End If
                                If Len(ParseXML("DUR", My_Appointment, "", "")) > 0 Then MyItems.Duration = ParseXML("DUR", My_Appointment, "", "")
                                ' AllDayEvent is touched only when the literal ALLDAY tag appears,
                                ' so an absent tag keeps Outlook's current setting.
                                If InStr(1, My_Appointment, "<ALLDAY>", vbBinaryCompare) > 0 Then
                                    d_args = ParseXMLEx("ALLDAY", My_Appointment, "", "")
                                    MyItems.AllDayEvent = If(d_args = "Y", True, False)
                                End If
                                MyItems.Subject = ParseXML("SUBJECT", My_Appointment, "", "")
                                MyItems.Body = ParseXML("BODY", My_Appointment, "", "")
                                ' Any ALARM value other than "Y" turns the reminder off. For
                                ' example, ALARM "+" gives ReminderSet False and Location
                                ' "Attempted", and an empty ALARM clears a Location of "Completed"
                                ' or "Attempted".
                                If ParseXML("ALARM", My_Appointment, "", "") = "Y" Then
                                    MyItems.ReminderSet = True
                                Else
                                    MyItems.ReminderSet = False
                                End If
                                If Len(ParseXML("ALARM", My_Appointment, "", "")) = 0 And MyItems.Location = "Completed" Then MyItems.Location = ""
                                If Len(ParseXML("ALARM", My_Appointment, "", "")) = 0 And MyItems.Location = "Attempted" Then MyItems.Location = ""
                                If ParseXML("ALARM", My_Appointment, "", "") = "+" Then MyItems.Location = "Attempted"
                                If ParseXML("ALARM", My_Appointment, "", "") = "*" Then MyItems.Location = "Completed"
                                MyItems.Save()
                            End If
                        End If
                    End If
                    ' Reached for new IDs, for IDs not found by the PCRID search, and for an empty
                    ' ID, which creates an item with an empty PCRID.
                    If Len(My_id) = 0 Then
                        If Me.isSharedSched = False Then
                            ' CreateItem(1) makes an appointment in the user's own calendar. A
                            ' shared schedule instead adds the item straight into the resolved
                            ' shared folder's Items.
                            MyItems = MyOutlook.CreateItem(1)
                        Else
                            folderItems = myFolder.Items
                            MyItems = folderItems.Add
                        End If
                        ' The PCRID property is added as a text field and also to the folder,
                        ' which lets the Find filter above match this item on later runs.
                        MyItems.UserProperties.Add("PCRID", 1, True)
                        MyItems.UserProperties("PCRID").value = ParseXML("ID", My_Appointment, "", "")
                        nd.ToDate = ParseXML("DATE", My_Appointment, "", "")
                        nd.SetTimePart = ParseXML("BEG", My_Appointment, "", "")
                        MyItems.Start = nd.ToDate
                        If Len(ParseXML("DUR", My_Appointment, "", "")) > 0 Then MyItems.Duration = ParseXML("DUR", My_Appointment, "", "")
                        MyItems.Subject = ParseXML("SUBJECT", My_Appointment, "", "")
                        MyItems.Body = ParseXML("BODY", My_Appointment, "", "")
                        If ParseXML("ALARM", My_Appointment, "", "") = "Y" Then
                            MyItems.ReminderSet = True
                        Else
                            MyItems.ReminderSet = False
                        End If
                        If ParseXML("ALARM", My_Appointment, "", "") = "+" Then MyItems.Location = "Attempted"
                        If ParseXML("ALARM", My_Appointment, "", "") = "*" Then MyItems.Location = "Completed"
                        MyItems.Save()
                    End If
                End If
            End If

            ' Keeps the form responsive and lets the progress label repaint between items.
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub

    Public Sub Commit_Outlook_Changes(ByRef syncdate As Date2)
        On Error Resume Next
        Dim tmpDir As String
        Dim strPath As String
        tmpDir = GetTempDir()
        ' The file is deleted from the CheckPath form of the temp directory.
        strPath = CheckPath(tmpDir)
        ' Errors are ignored, so a missing outlook.talvinor is not an error.
        Kill(strPath + "\outlook.talvinor")
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'DELETE DELETED OUTLOOK APPOINTMENTS   '##### D O N E ###############
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Remove_Sync_Outlook_Appointments(ByRef syncdate As Date2)
        On Error Resume Next
        Dim My_id As String
        Dim My_Appointment As String
        Dim i As Short
        Dim i1 As Short
        ' Each DeletedList entry holds an ID block that is looked up as an Outlook EntryID.
        ' Entries that resolve to no item are skipped, and any failed delete is ignored.
        For i = LBound(Me.DeletedList) To UBound(Me.DeletedList)
            i1 = i1 + 1
            My_Appointment = Me.DeletedList(i)
            My_id = ParseXML("ID", My_Appointment, "", "")
            MyItem = MyNameSpace.GetItemFromID(My_id)
            If TypeName(MyItem) <> "Nothing" Then
                MyItem.Delete()
            End If
            System.Windows.Forms.Application.DoEvents()
        Next i

    End Sub

    '-------------------------------------------------------------------------
    '   IN O R D E R   T O   W O R K   W I T H   E N T R Y I D

    '   REPLACE: { -> [ , } -> ]
    '-------------------------------------------------------------------------
    Public Function EncodeGUID(ByRef G As String) As String
        On Error Resume Next
        Dim V As String
        ' For example, "{12AB}" becomes "[12AB]". A string with no "{" is returned unchanged even
        ' if it contains "}".
        If InStr(1, G, "{", 0) = 0 Then
            EncodeGUID = G
        Else
            V = G
            V = Replace(V, "{", "[")
            V = Replace(V, "}", "]")
            EncodeGUID = V
        End If
    End Function

    Public Function Get_Value(ByVal arg) As Object
        On Error Resume Next
        ' A Nothing argument yields an empty string. Otherwise the object's value property is read
        ' late-bound and trimmed.
        If TypeName(arg) = "Nothing" Then
            Get_Value = ""
        Else
            Get_Value = Trim(arg.value)
        End If
    End Function


    Public Function blConvertDoc(ByVal strFileName As String, ByVal strFilePath As String, ByRef strRTF As String, ByRef strText As String) As Boolean

        Dim PID As Integer
        On Error GoTo EH


        Dim RetFileStatus As Short
        Dim fileContents As String
        Dim lowername As String
        Dim oldmsg As String = Me.txtOLExpStatus.Text
        Dim blRetVal As Boolean

        Dim objWord As Object
        Dim objDoc As Object
        strRTF = ""
        strText = ""

        ' The last three characters, in upper case, choose the branch, so "TML" covers .html
        ' files. strFilePath is joined directly to the name and must already end with a separator.
        lowername = UCase(Microsoft.VisualBasic.Right(strFileName, 3))
        blRetVal = True

        Select Case lowername

            Case "RTF"
                Me.txtOLExpStatus.Text = oldmsg & " RTF: " & vbCrLf & strFileName
                RetFileStatus = FreeFile()
                FileOpen(RetFileStatus, strFilePath & strFileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Shared)
                fileContents = InputString(RetFileStatus, LOF(RetFileStatus))
                FileClose(RetFileStatus)
                ' Every "{\header" group, in any letter case, is rewritten to start with "{\par"
                ' before the RTF is loaded. Loading it into RichTextBox1 then gives the plain
                ' text.
                strRTF = Replace(fileContents, "{\header", "{\par", 1, , vbTextCompare)
                Me.RichTextBox1.Rtf = strRTF
                strText = Me.RichTextBox1.Text

                Exit Select

            Case "TXT", "XML"
                Me.txtOLExpStatus.Text = oldmsg & vbCrLf & strFileName
                RetFileStatus = FreeFile()
                FileOpen(RetFileStatus, strFilePath & strFileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Shared)
                fileContents = InputString(RetFileStatus, LOF(RetFileStatus))
                FileClose(RetFileStatus)
                ' Plain text is returned as read, and RichTextBox1 generates the matching RTF from
                ' it.
                strText = fileContents
                Me.RichTextBox1.Text = fileContents
                strRTF = Me.RichTextBox1.Rtf
                Exit Select

            Case "HTM", "TML"
                Me.txtOLExpStatus.Text = oldmsg & vbCrLf & strFileName
                RetFileStatus = FreeFile()
                FileOpen(RetFileStatus, strFilePath & strFileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Shared)
                fileContents = InputString(RetFileStatus, LOF(RetFileStatus))
                FileClose(RetFileStatus)
                ' HTML is reduced to text first, so the RTF produced here holds no HTML
                ' formatting.
                strText = Me.StripTags(fileContents)
                Me.RichTextBox1.Text = strText
                strRTF = Me.RichTextBox1.Rtf
                Exit Select

            Case "DOC"
                Me.txtOLExpStatus.Text = oldmsg & vbCrLf & strFileName
                ' Word is started through automation. The process with a main window titled
                ' "Microsoft Word" is then looked up and opened.
                objWord = CreateObject("WORD.APPLICATION")
                Dim hwnd As Integer = FindWindow(vbNullString, "Microsoft Word")
                GetWindowThreadProcessId(hwnd, PID)
                OpenProcess(PROCESS_ALL_ACCESS, 0, PID)

                ' Auto macros are disabled before opening so the document cannot run code on open,
                ' and screen updating is off while Word works.
                objWord.Application.WordBasic.DisableAutoMacros()
                objWord.Application.ScreenUpdating = False
                objDoc = objWord.Documents.Open(strFilePath & strFileName)
                ' Any earlier convert.rtf is deleted first so SaveAs writes a fresh file. Format 6
                ' is Word's RTF format.
                If Len(Dir(GetTempDir() & "\pcroexp\convert.rtf")) > 0 Then Kill(GetTempDir() & "\pcroexp\convert.rtf")
                objDoc.SaveAs(GetTempDir() & "\pcroexp\convert.rtf", 6)
                objDoc.Close()
                objWord.Quit()
                objWord = Nothing
                RetFileStatus = FreeFile()
                FileOpen(RetFileStatus, GetTempDir() & "\pcroexp\convert.rtf", OpenMode.Binary, OpenAccess.Default, OpenShare.Shared)
                fileContents = InputString(RetFileStatus, LOF(RetFileStatus))
                FileClose(RetFileStatus)
                ' The temporary RTF is deleted once read, and the same header rewrite as the RTF
                ' branch is then applied.
                Kill(GetTempDir() & "\pcroexp\convert.rtf")
                strRTF = Replace(fileContents, "{\header", "{\par", 1, , vbTextCompare)
                Me.RichTextBox1.Rtf = strRTF
                strText = Me.RichTextBox1.Text
                If Len(Trim(strRTF)) < 5 Then
                    fileContents = ""
                End If
                Exit Select
            Case Else
                ' Unknown extensions return False with both outputs left empty.
                blRetVal = False
        End Select

Finish:
        blConvertDoc = blRetVal
        Exit Function

EH:
        ' Cleanup failures are ignored so the handler itself cannot raise. Word is closed only
        ' when a document had been opened.
        On Error Resume Next
        Me.Error_Log("blConvertDoc: ERROR: " & Err.Number & ": " & Err.Description)
        If Not (objDoc Is Nothing) Then
            objDoc.Close()
            objWord.Quit()
            objWord = Nothing
        End If
        ' Any error returns False with both outputs empty, and Resume Finish clears the error
        ' before returning.
        blRetVal = False
        strRTF = ""
        strText = ""
        Resume Finish

    End Function

    Public Function StripTags(ByRef resumetext As String) As String
        ' All tag removal is done by StripHTML.
        Return StripHTML(resumetext, False)
    End Function

End Class
