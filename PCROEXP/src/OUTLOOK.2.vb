Option Strict Off
Option Explicit On

Partial Public Class OUTLOOK
    Inherits System.Windows.Forms.UserControl

#Region "Fields, Constants and Variable declarations"

    Const HKEY_CURRENT_USER = &H80000001
    Public Const WM_PAINT As Integer = &HF

    Dim strErrorLog_Loc As String
    Dim FolderList() As Object

#End Region

    '''<summary>
    ''' Private subroutine which handles the import of Outlook Contacts to TALVINOR
    '''</summary>
    Private Sub ImportContacts(ByVal myContacts As Object)
        Dim Xml_ToSend As String
        Dim Element_Value(95), Element_Field(95) As String
        'Outlook Attachment Buffer
        Dim Attachments(10) As String
        Try
            Meter1.Value = 0
            TreeView1.Visible = False
            tcount = myContacts.Items.Count()
            Meter1.Visible = True
            txtOLExpStatus.Visible = True

            'Set the Outlook Contact Elements
            SetContactFields(Element_Field)

            'Check that the PCROUT temp directory exists
            'add 10/02/03
            If Len(Dir(GetTempDir() + "\pcroexp", FileAttribute.Directory)) = 0 Then
                'Create the PCROUT temp directory
                MkDir(GetTempDir() + "\pcroexp")
            End If

            'Loop until all entries are added then push on web server or output file
            Dim i, skipped As Short
            skipped = 0
            For i = 1 To tcount
                If TypeName(myContacts.Items(i)) = "ContactItem" Then
                    MyItem = myContacts.Items(i)

                    'Something to eliminate wasted blank lines if on a previous record an element was defined but not anymore..

                    'Clear out arrays
                    Array.Clear(Attachments, 0, Attachments.Length)
                    Array.Clear(Element_Value, 0, Element_Value.Length)

                    txtOLExpStatus.Text = "Importing: " & MyItem.FirstName & " " & MyItem.lastname

                    For intElement As Short = 0 To 95
                        'for each element in the set add it to the string var
                        If Len(Element_Field(intElement)) > 0 Then 'changed from 'W' 12/31/02
                            'Add the Outlook Field Element
                            Try
                                ExportOLField(Element_Value(intElement), intElement, "S", CallByName(MyItem, Element_Field(intElement), CallType.Get))
                            Catch
                                'Ignore any elements that are not available
                            End Try
                        End If
                    Next

                    'Get any Attached Text Files
                    getAttachments(Attachments, MyItem.attachments)

                    'Serialize the ITEM into XML to send across...
                    'Add Header & Parent (Contacts) information tags
                    Xml_ToSend = "<TALVINOR-ID>" & outlookdatabase & "</TALVINOR-ID><ACTION>WRITE</ACTION><ROLLUP>" & RollupName & "</ROLLUP><VERSION>3</VERSION><PAYLOAD>" + Join(Element_Value, "") + Join(Attachments, "") & "</PAYLOAD>"
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
                    Text4.Text = outlookurl & "/outlook1.exe"
                    Send2ASP(Text4.Text, Xml_ToSend, "", 3600)
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
                    Dim fPercent As Double

                    fPercent = CDbl(i) / CDbl(tcount)
                    'stick it in a progress indicator
                    Meter1.Value = CInt(Int(fPercent * 100))
                    System.Windows.Forms.Application.DoEvents()
                Else
                    skipped = CShort(skipped + 1)
                End If
            Next i
            txtOLExpStatus.Text = "Finished " & tcount - skipped & " records imported."
            Clear_folders(FolderList)
            'Now that we are done with it..
            MyNameSpace = Nothing
            MyOutlook = Nothing
            Meter1.Value = 100
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
        Catch
            MsgBox(Err.Description)
        End Try
    End Sub

    '''<summary>
    ''' This sub retrieves the Attachments to a contact..
    '''</summary>
    Private Sub getAttachments(ByVal strAttachments As Object, ByVal objMyAttachments As Object)
        On Error GoTo ErrorCatch

        Dim myFile As Object
        Dim strFileName As String
        Dim intA, intR As Short

        intA = 0
        intR = 0

        'Ok - this might hurt -- but let's try it...
        For Each myFile In objMyAttachments
            strFileName = System.IO.Path.GetFileName(CStr(myFile.Filename))
            myFile.SaveAsFile(GetTempDir() & "\pcroexp\" & strFileName)
            StoreAttachedFile(strAttachments, strFileName, GetTempDir() & "\pcroexp\", intA, intR, 0)
            If intA + intR >= 10 Then
                Exit For
            End If
        Next

Exit_Attachments:
        Exit Sub
ErrorCatch:
        On Error Resume Next

        Error_Log("getAttachments: " & "ERROR: " & Err.Number & ": " & Err.Description)
        Resume Exit_Attachments

    End Sub

    '''<summary>
    ''' This sub stores the Attachment At the above array XX point..
    '''</summary>
    Private Sub StoreAttachedFile(ByVal strMyAttachments As Object, ByVal strFileName As String, ByVal strFilePath As String, ByRef intA As Short, ByRef intR As Short, ByVal intDepth As Short)
        'Add an element to the output for the attachment...
        Dim strFileSuffix As String
        Dim strBase64Doc, strTxtDoc As String


        'Deal with an object embedded inside an MSG..
        Dim strMsgFilename, strMsgDirname, strMsgBuffer As String
        Static intRecursionDepth As Short

        strBase64Doc = ""
        strTxtDoc = ""

        If intRecursionDepth > 10 Then
            GoTo InfiniteRecursion
        Else
            On Error GoTo Err_Store
            intRecursionDepth = CShort(intRecursionDepth + 1)
        End If

        If Len(strFileName) > 0 Then
            strFileSuffix = UCase(Strings.Right(strFileName, 3))
            Select Case strFileSuffix
                Case "MSG"
                    '------------------------------------------------------------------------------------------
                    'This one deserves some special attention since it can have embedded objects..
                    '------------------------------------------------------------------------------------------
                    Dim strFileHandle As Integer
                    Dim intMsgResult As Integer
                    Dim strMsgExt, strMsgShortFN As String
                    Dim intMsgFileLength As Integer

                    strFileHandle = 1
                    Do
                        strMsgDirname = New String(Chr(0), 256)
                        strMsgExt = New String(Chr(0), 256)
                        intMsgFileLength = 1000000
                        strMsgBuffer = New String(Chr(0), intMsgFileLength)
                        strMsgShortFN = StripNulls(strMsgDirname)

                        Select Case intMsgResult
                            Case 0
                                If strFileHandle > 1 Then GoTo Exit_Store
                            Case 1
                                strMsgBuffer = Strings.Left(strMsgBuffer, intMsgFileLength)
                                strMsgFilename = strSaveAttachedFileAs(strMsgShortFN, strFilePath, strMsgBuffer, "TXT")
                                'Call ourself recursively..
                                StoreAttachedFile(strMyAttachments, strMsgFilename, strFilePath, intA, intR, intRecursionDepth)
                            Case -1
                        End Select
                        strFileHandle = strFileHandle + 1
                    Loop

                Case "DOC", "HTM", "TML", "RTF", "TXT", "EML", "XML", "PDF"
                    Dim strTapeItem As String
                    Dim strTapeSuffix As String
                    strTapeItem = "A"
                    If (intDepth = 0) And intR = 0 And InStr(1, strFileName, "resume", CompareMethod.Text) > 0 Then
                        'convert our doc to text (heh, and maybe we'll parse it in the future?)

                        If blConvertDoc(strFileName, strFilePath, strBase64Doc, strTxtDoc) Then
                            strTapeItem = "R"
                            strTapeSuffix = OEXPUtil.Save_Resume("BR", strBase64Doc, strTxtDoc)
                        Else
                            strTapeSuffix = strSaveOtherDoc(strFileName, strFilePath)
                        End If

                    Else
                        strTapeSuffix = strSaveOtherDoc(strFileName, strFilePath)
                    End If

                    If Len(strTapeSuffix) > 5 Then
                        Dim intTapeCount As Short
                        If strTapeItem = "R" Then
                            intR = CShort(intR + 1)
                            intTapeCount = intR
                        Else
                            intA = CShort(intA + 1)
                            intTapeCount = intA
                        End If
                        strMyAttachments(CShort(intA + intR)) = "<" & strTapeItem & intTapeCount & "><name>" & strFileName & "</name><value>" & strTapeSuffix & "</value></" & strTapeItem & intTapeCount & ">"
                    End If
                Case Else

            End Select
        End If

Exit_Store:
        intRecursionDepth = CShort(intRecursionDepth - 1)
        Exit Sub
Err_Store:
        On Error Resume Next
        Error_Log("StoreAttachedFile: " & "ERROR: " & Err.Number & ": " & Err.Description)
        Resume Exit_Store
InfiniteRecursion:
        On Error Resume Next
        Error_Log("StoreAttachedFile: " & "ERROR: " & "Recursion too deep")
        Resume Exit_Store

    End Sub

    '''<summary>
    ''' This sub stores the Attached Files by renaming extensions
    ''' saves the message part into a separate txt file.
    '''</summary>
    Private Function strSaveAttachedFileAs(ByVal strFileName As String, ByVal strFilePath As String, ByVal strBuffer As String, Optional ByVal strSuffix As String = "TXT") As String
        On Error GoTo Err_Save_Attached

        Dim iFileHandle As Short
        Dim strName As String

        If strSuffix = "MSG" Then
            strSuffix = "TXT"
        End If

        iFileHandle = FreeFile()

        strName = RTrim(strFileName)
        If Strings.Right(strName, 3) = "MSG" Then
            Mid(strName, Len(strName) - 2) = strSuffix
        End If

        FileOpen(iFileHandle, strFilePath & strName, OpenMode.Binary, , OpenShare.Shared)
        FilePut(iFileHandle, strBuffer)
        FileClose(iFileHandle)

Exit_Save_Attached:

        strSaveAttachedFileAs = strName
        Exit Function
Err_Save_Attached:
        strFileName = ""
        On Error Resume Next
        Error_Log("strSaveAttachedFileAs: " & "ERROR: " & Err.Number & ":  " & Err.Description)

        Resume Exit_Save_Attached

    End Function

    '''<summary>
    ''' This function stores a MIME encoded Attachment (Generally a TXT or MSG file)
    ''' this MUST be decoded on the server side...in the spirit of trying to reduce client side
    ''' resources, we are passing this back considering we have 99% of the resume text already out there
    ''' Causing double work on the server side screws us over since the speed business would die..
    ''' we shall also add this to the email section of Pcroutlines EVEN for the import....
    ''' I would have thought with the power of VB I could do this...but I guess we don't have the power
    ''' Going to have to write a DLL to put the MIME Encoder...which is okay..cause I'm gonna be putting some
    ''' stuff in the resources soon regardless....
    ''' All of this MIME encoding business will disappear when we go with actual ASP boxes on the internet..
    '''</summary>
    Private Function strSaveOtherDoc(ByVal strFileName As String, ByVal strFilePath As String) As String
        On Error GoTo Err_Save_Doc

        Dim strNewBuffer, strBuffer As String
        Dim iFileHandle As Short

        'Keep the feedback to the user the same..
        Dim strTempStatus As String
        strTempStatus = txtOLExpStatus.Text
        txtOLExpStatus.Text = strTempStatus & vbCrLf & strFileName

        '----------------------------------------------------------
        ' Read in the file..
        '----------------------------------------------------------

        iFileHandle = FreeFile()
        FileOpen(iFileHandle, strFilePath & strFileName, OpenMode.Binary, , OpenShare.Shared)
        strBuffer = InputString(iFileHandle, LOF(iFileHandle))
        FileClose(iFileHandle)

        '----------------------------------------------------------
        'Build the new buffer in the Data starts with "||BB||"
        ' Data ends with "#!#!#!" and Filename on the end...
        '----------------------------------------------------------
        strNewBuffer = "||BB||" & EncodeBase64(CompressString(strBuffer, False, WM_PAINT)) & "#!#!#!" & strFileName

Exit_Save_Doc:

        strSaveOtherDoc = strNewBuffer
        Exit Function

Err_Save_Doc:
        On Error Resume Next
        Error_Log("strSaveOtherDoc: " & "ERROR: " & Err.Number & ": " & Err.Description)
        strNewBuffer = ""
        Resume Exit_Save_Doc

    End Function

    '''<summary>
    ''' This routine handles the assembly of an outlook field into the xml dump
    '''</summary>
    Private Sub ExportOLField(ByRef strDest As String, ByVal intElement As Short, ByVal strTag As String, ByVal strValue As String)
        '------------------------------------------------------------------
        ' Places the value into an XML field...
        '------------------------------------------------------------------

        strDest = "<" & strTag & intElement & ">" & strValue & "</" & strTag & intElement & ">"
    End Sub
    '''<summary>
    ''' This routine is used to release folder resources
    '''</summary>
    Public Sub Clear_folders(ByRef theFolders() As String)
        Dim i As Short

        For i = 1 To intFolderCnt
            theFolders(i) = ""
        Next

        theFolders = Nothing
    End Sub


    Public Function repstr(ByRef aString As String, ByRef intReps As Short) As String
        Dim i As Short
        Dim strOutput As String
        strOutput = ""

        For i = 1 To intReps
            strOutput = strOutput & aString
        Next i
        repstr = strOutput
    End Function

#Region "Properties"


    '''<summary>
    ''' This public method actually executes the sync function
    '''</summary>
    Public Sub BG_Sync()
        ' The sync shows its progress in the controls, which only their own thread may touch (Mono's
        ' windows break otherwise): the thread hands it to them, and its DoEvents keep them painted.
        If InvokeRequired Then Invoke(New MethodInvoker(AddressOf BG_Sync)) : Exit Sub
        RunSync(oText1.Text, oCombo1.Text, oLabel1)
        btnSyncNow.Enabled = True
    End Sub

    '''<summary>
    ''' This function initializes the Text boxes with the current
    ''' URL Stored in the Registry..
    '''</summary>
    Private Sub UserControl_Initialize()
        On Error Resume Next

        Dim myBool As Boolean
        helper = New OCXHelper
        Dim strLanguage As String = ""

        'first set the culture info based on CGI_Language (this sets the resource manager)
        myBool = Registry.GetKeyValue(HKEY_CURRENT_USER, "Software\Microsoft\Internet Explorer\International", "AcceptLanguage", strLanguage)

        If myBool Then
            OutlookUtils.CGI_Language = strLanguage
        End If
        OutlookUtils.Parse_CGI_Language()
        OutlookUtils.SetDateLocale()

        Text2.Text = OutlookUtils.Format_Date(Now, "m/d/yyyy")
        Text3.Text = OutlookUtils.Format_Date(Now, "m/d/yyyy")

        strErrorLog_Loc = CheckPath(GetTempDir()) & "\TALVINOROut_ErrLog.txt"
        Dim tmpdate As String
        tmpdate = GetSetting("PCRecruiter", "Thin", "LastSync", "")
        If IsDate(tmpdate) Then
            oText1.Text = OutlookUtils.Format_Date(CDate(tmpdate), "m/d/yyyy h:nn:ss AM/PM")
        End If
        oCombo1.Text = GetSetting("PCRecruiter", "Thin", "SyncType", "")

        If Len(oText1.Text) = 0 Then
            oText1.Text = OutlookUtils.Format_Date(DateAdd(DateInterval.Day, -14, Now), "m/d/yyyy h:nn:ss AM/PM")
        End If
        tmpdate = GetSetting("PCRecruiter", "Thin", "ExchangeClient", "")
        If Val(tmpdate) = 1 Then
            chExchange.Checked = True
        Else
            chExchange.Checked = False
        End If

        If Len(oCombo1.Text) = 0 Then
            oCombo1.Text = "Import/Export Changes"
        End If
        oCombo1.Items.Add("Import Changes")
        oCombo1.Items.Add("Export Changes")
        oCombo1.Items.Add("Import/Export Changes")


    End Sub

    '''<summary>
    ''' Loads UserControl property values from storage.
    '''</summary>
    Private Sub UserControl_InitProperties()
        m_BaseURL = CStr(0)
        m_UserName = CStr(0)
        m_DatabaseId = CStr(0)
    End Sub

    '''<summary>
    ''' This places the Outlook user string into the OCX and shows the matching panel
    '''</summary>
    Public Sub SetText1(ByRef outlookuser As String)
        Dim [lib] As Integer
        Text1.Text = outlookuser

        If Strings.Left(outlookuser, 9) = "ZOUTLOOKZ" Then
            'Get the Library, RollAct & Rollname
            [lib] = InStr(1, outlookuser, "$$", CompareMethod.Binary)
            'Get the ROLLACT
            If [lib] <> 0 Then RollAction = Strings.Left(outlookuser, [lib] - 1)

            'Get the Rollup Name
            [lib] = InStr(1, outlookuser, "$$", CompareMethod.Binary)
            If [lib] <> 0 Then RollupName = Strings.Right(outlookuser, Len(outlookuser) - [lib] - 1)

            'Show the Import Panel
            OultlookImportPanel.Visible = True

        Else
            'this is the outlook time sync thingy for TALVINOR
            'Show  OLSyncPanel Bar
            OutlookSyncPanel.Left = 0
            OutlookSyncPanel.Visible = True
            Label1.Visible = False
            Label2.Visible = False
            Label3.Visible = False
            Text1.Visible = False
            Text2.Visible = False
            Text3.Visible = False

        End If

    End Sub

    Private Sub UserControl_Terminate()
        On Error Resume Next
        SaveSetting("PCRecruiter", "Thin", "SyncType", oCombo1.Text)
    End Sub

#End Region

End Class
