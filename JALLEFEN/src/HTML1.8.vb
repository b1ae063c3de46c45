' Helpers for an HTML mail editor control: they turn text into HTML breaks, show attachment
' totals, send the editor's HTML through an external spell-check program, assemble a MIME message
' and save it as an .eml file, jump to words in the document, and keep a snapshot undo list.
' Create_Mail reads the class's mfrom, mto, mcc, msubj and MailTime fields and uses Date_Header,
' Seperate_Email and EncodeQP to build the message. Store_Undo and Run_Undo share undoarray and
' undoposition, so a store resets the position that undo steps advance. Most methods catch their
' errors, pass them to Error_Log and return an empty string.
Imports Microsoft.Win32

Imports System
Imports System.IO
Imports System.Web
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Threading
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class HTML1
    Inherits System.Windows.Forms.UserControl



    Public Function AddBreaks(ByRef htmltext As String) As String
        Try
            ' Each CR becomes a break tag and each LF is dropped, so "a" & vbCrLf & "b" gives
            ' "a<BR>b". A lone LF with no CR produces no break at all.
            AddBreaks = Replace(Replace(htmltext, vbCr, "<BR>"), vbLf, "")
        Catch
            Error_Log("Error AddBreaks(): " & Err.Description)
            AddBreaks = ""
        End Try
    End Function


    Public Sub Update_Attach_Stats()
        Dim fsize, tsize As Double, ctr As Integer
        Dim SizeType, tpart As String
        Try
            tpart = ""
            tsize = List2.Items.Count()

            For ctr = 0 To List2.Items.Count() - 1
                ' Missing files are skipped and add nothing to the total. If no listed file
                ' exists, fsize stays 0 and the label shows no count.
                If My.Computer.FileSystem.FileExists(List2.Items(ctr)) Then
                    fsize = Val(fsize) + Val(FileLen(List2.Items(ctr)))
                End If
            Next
            tsize = fsize
            ' Totals above 1000 bytes are divided by 1000 and truncated, so 2,500 bytes shows as
            ' "2KB" and 800 bytes shows as "800 Bytes". The KB suffix has no leading space.
            If fsize > 1000 Then
                fsize = Int(fsize / 1000)
                SizeType = "KB"
            Else
                SizeType = " Bytes"
            End If


            If List2.Items.Count() = 1 Then
                tpart = " Attachment"
            End If
            If List2.Items.Count() > 1 Then
                tpart = " Attachments"
            End If

            ' A total below one byte, either because no listed file exists or because all of them
            ' are empty, gives the bare caption even when List2 holds items.
            If tsize < 1 Then
                Label7.Text = "File Attachments"
            Else
                Label7.Text = "File Attachments: " & List2.Items.Count() & tpart & " (" & VB6.Format(fsize, "###,###,###") & SizeType & ")"
            End If

        Catch
            Error_Log("Error Update_Attach_Stats(): " & Err.Description)
        End Try
    End Sub

    Public Sub SetRTFbody()
        Dim btext As String
        btext = ""
        Try
            ' Clears the text box and loads the now empty text into the editor through Navigate.
            Text2.Text = btext
            Navigate(Text2.Text, True)
        Catch
            Error_Log("Error SetRTFbody(): " & Err.Description)
        End Try
    End Sub

    Public Sub Alt_Spell_Check(Optional ByRef flashHiddenVisible As Boolean = True)
        Dim hh As IntPtr
        Dim spellfile As String
        Dim existingsize As Double

        'used to create a DOC file, spellcheck and retrieve the corrected text from the doc.
        Dim myScriptX As New ShellAndWait

        Dim hidetext As String = ""
        Dim pos1, pos2 As Integer
        Dim tempparta, tempdoc As String

        Try
            findwindowlike1.hwndstatic = -1
            CancelSpell = False
            Hide_Buttons()


            Try
                ' When the document has an element with id pcrhide, only its inner HTML is
                ' checked, and subset makes the result go back into that element. Otherwise the
                ' whole page source is checked and later reloaded through Navigate.
                spelltext = DHTMLedit1.Document.GetElementById("pcrhide").InnerHtml
                subset = True
            Catch
                spelltext = GetHTMLsource()
                subset = False
            End Try
            Label2.Text = XLate("Loading Spell Checker Please Wait...", False, "", 0, "")
            System.Windows.Forms.Application.DoEvents()


            pos1 = InStr(1, spelltext, "<PCRHIDE>", CompareMethod.Text)
            pos2 = InStr(1, spelltext, "</PCRHIDE>", CompareMethod.Text)

            ' The text before the tag pair and the text after its closing tag are kept in hidetext
            ' around a placeholder, so only what ParseXML returns for the PCRHIDE tag is sent to
            ' the checker. The offset of 10 is the length of "</PCRHIDE>".
            If pos1 > 0 And pos2 > 0 Then
                hidetext = Strings.Left(spelltext, pos1 - 1) & "<PCRHIDE>||PCRREPLYTEXT||</PCRHIDE>" & Mid(spelltext, pos2 + 10)
                spelltext = ParseXML("PCRHIDE", spelltext, "", "")
            End If

            tempparta = GetTempDir() + "\pcrdoctmp"
            If My.Computer.FileSystem.DirectoryExists(tempparta) = False Then
                MkDir(tempparta)
            End If
            ' A new GUID gives each run its own .doc name in the temp subfolder. The helper's
            ' output is expected under the same name with a .tmp extension.
            spellfile = tempparta & "\" & EncodeGuid(GUIDGen()) & ".doc"

            tempdoc = Replace(spellfile, ".doc", ".tmp", 1, -1, CompareMethod.Text)

            Write_File(spellfile, spelltext, modShared.enumfilemode.unicodemode)
            SetWindowPos(hh, HWND_NOTOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOACTIVATE Or SWP_HIDEWINDOW)
            'write txt to doc then shellandwait to doc and retrieve file. run cancelspellcheck() to reset bg color.
            spellcheck = True
            Dim helper As Process = Nothing
            Try
                ' If the launch or the process lookup throws, helper stays Nothing and
                ' cancelspellcheck is called. The wait loop below then relies on that call to end.
                helper = Process.GetProcessById(myScriptX.ShellProgram(My.Application.Info.DirectoryPath + "\pcrspell64.exe", spellfile))
            Catch ex As Exception
                cancelspellcheck()
                MsgBox("Spell Check could not be performed. Process terminated unexpectedly.", MsgBoxStyle.OkOnly, "Error")

            End Try

            ' Polls until the helper has written a non-empty .tmp file. FileLen throws while the
            ' file is missing, so that error is swallowed. The loop ends only when output appears
            ' or when CancelSpell is set: the helper could not be started, it ended without output, or
            ' an event that DoEvents lets run set it.
            Do While existingsize < 1
                ' helper.HasExited is sampled before the file read, so output written just before
                ' the helper exits is still read on this pass and does not count as a failure.
                Dim helperended As Boolean = helper IsNot Nothing AndAlso helper.HasExited
                Try
                    existingsize = Val(FileLen(tempdoc))
                Catch
                    ' The run is cancelled only when the helper has already ended and the output
                    ' file still can't be read. While the helper is running, a missing file just
                    ' means it isn't done yet.
                    If helperended Then cancelspellcheck()
                End Try
                ' Each cancel path deletes both temp files, restores the buttons and sets ctext to
                ' "CANCEL" so callers can tell the check did not finish.
                If CancelSpell Then
                    KillFile(spellfile)
                    KillFile(tempdoc)
                    Cursor.Current = Cursors.Default
                    Show_Buttons()
                    spellcheck = False
                    ctext = "CANCEL"
                    Exit Sub
                End If
                System.Windows.Forms.Application.DoEvents()
                Thread.Sleep(5)
            Loop


            cancelspellcheck()
            Read_File(tempdoc, ctext, modShared.enumfilemode.unicodemode)

            ' An empty result file would wipe the body, so the text that was sent is used instead.
            If Len(ctext) = 0 Then
                MsgBox(XLate("An error has occurred with the spell check. Reverting to original document.", False, "", 0, ""), MsgBoxStyle.OkOnly, "PCRecruiter")
                ctext = spelltext
            End If

            If Len(hidetext) > 0 Then
                ' The corrected text is put back in place of the placeholder, between the parts of
                ' the original that were never checked.
                ctext = Replace(hidetext, "||PCRREPLYTEXT||", ctext)
            End If

            If Len(ctext) > 0 Then
                If subset Then
                    DHTMLedit1.Document.GetElementById("pcrhide").InnerHtml = ctext
                Else
                    Navigate(ctext, False)
                End If
            End If
            KillFile(spellfile)
            KillFile(tempdoc)
            Show_Buttons()


            skipconfirm = False

            Label2.Text = ""
        Catch
            Error_Log("Error Alt_Spell_Check(): " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Because of On Error Resume Next, a missing file or bad path returns an empty result.
    ''' Otherwise the result is the file's timestamp turned into text in the current culture's
    ''' format.
    ''' </summary>
    Public Function FileDate(ByRef Filename As String) As String
        On Error Resume Next
        FileDate = FileDateTime(Filename)
    End Function
    Public Function DropDir(ByRef DirTitle As String) As String
        On Error Resume Next
        Dim mydlg As New System.Windows.Forms.FolderBrowserDialog
        With mydlg
            .Description = "Please Select a Folder"
            ' Cancelling the dialog returns an empty string. OK returns the selected folder path.
            If .ShowDialog() = DialogResult.Cancel Then
                DropDir = ""
                Exit Function
            Else
                DropDir = .SelectedPath
            End If
        End With
    End Function

    Public Sub Create_Mail(ByVal pcrbody As String, ByVal pcrtext As String, ByVal extraAttachments As String)

        Dim vrs_boundary2, vrs_boundary1 As String
        Dim pcrdate As String
        Dim vrs_boundaryLineEnd As String
        Dim extraXtra As String
        Dim mbody, htmlbody, mtinfo, htmllabel, alabel, dlabel, tcHeaders, tcReceipt As String
        Dim ctr As Integer
        Dim doctype As String

        On Error Resume Next
        mbody = ""
        htmlbody = ""
        mtinfo = ""
        htmllabel = ""
        alabel = ""
        tcHeaders = ""
        vrs_boundaryLineEnd = ""
        extraXtra = ""
        tcReceipt = ""
        dlabel = ""

        ' Any extra attachment text makes the message multipart/mixed with a nested alternative
        ' part. Without it the message is a plain multipart/alternative.
        If Len(extraAttachments) > 0 Then
            doctype = "ATTACH"
        Else
            doctype = "HTML"
        End If

        ' Timer is the number of seconds since midnight, so 45296.25 becomes "45296_25". This
        ' suffix makes the boundaries differ between messages built at different times.
        pcrdate = Replace(DateAndTime.Timer, ".", "_")

        'build header section of RFC822 email message: from, to, cc, subject and date headers.
        'MIME header follows as we are supporting HTML and ATTACH doc types.

        mbody = mbody & "From: " & Replace(mfrom, vbCrLf, " ") & vbCrLf
        ' Line breaks inside header values are turned into spaces so each header stays on a single
        ' line.
        mbody = mbody & "To: " & Replace(mto, vbCrLf, " ") & vbCrLf
        mbody = mbody & "CC: " & Replace(mcc, vbCrLf, " ") & vbCrLf

        mbody = mbody & "Subject: " & Replace(msubj, vbCrLf, " ") & vbCrLf

        mbody = mbody & Date_Header() & vbCrLf

        If Len(tcReceipt) > 0 Then
            mbody = mbody & tcReceipt & vbCrLf
        End If
        If Len(dlabel) > 0 Then
            mbody = mbody & "Disposition-Notification-To: " & dlabel & vbCrLf
        End If

        mbody = mbody & "MIME-Version: 1.0" & vbCrLf

        'build the multiple boundaries for html-body MIME encoding. 
        vrs_boundary2 = "----=_talvinor" & pcrdate & "section1-b1"
        If doctype = "HTML" Then
            mbody = mbody & "content-type: multipart/alternative;" & vbCrLf
            mbody = mbody & "      boundary=""" & vrs_boundary2 & """" & vbCrLf
            mbody = mbody & vbCrLf & "This is a multi-part message in MIME format." & vbCrLf
            mbody = mbody & vbCrLf
        End If
        If doctype = "ATTACH" Then
            mbody = mbody & "content-type: multipart/mixed;" & vbCrLf
            mbody = mbody & "      boundary=""" & vrs_boundary2 & """" & vbCrLf
            mbody = mbody & vbCrLf & "This is a multi-part message in MIME format." & vbCrLf
            mbody = mbody & vbCrLf
        End If


        If doctype = "HTML" Then
            mbody = mbody & "--" & vrs_boundary2 & vbCrLf
            mbody = mbody & "content-type: text/plain" & vbCrLf
            mbody = mbody & "content-transfer-encoding: quoted-printable"
            mbody = mbody & vbCrLf & vbCrLf
            ' The plain-text part comes first and the HTML part last, since the last alternative
            ' part is the one a reader prefers. Both parts are quoted-printable encoded.
            mbody = mbody & EncodeQP(pcrtext) & vbCrLf & vbCrLf
            mbody = mbody & "--" & vrs_boundary2 & vbCrLf
            mbody = mbody & "content-type: text/html" & vbCrLf
            mbody = mbody & "content-transfer-encoding: quoted-printable"
            mbody = mbody & vbCrLf & vbCrLf
            htmlbody = htmlbody & vbCrLf & vbCrLf


            htmlbody = htmlbody & "--" & vrs_boundary2 & "--" & vbCrLf
            htmlbody = htmlbody & vbCrLf & vbCrLf


            mbody = mbody & EncodeQP(pcrbody) & htmlbody
            htmlbody = ""
            ' The message ends with a line holding a single dot, the SMTP end-of-data marker.
            mbody = mbody & "." & vbCrLf

        End If

        If doctype = "ATTACH" Then
            ' The inner boundary has its own prefix and its own "Section1" suffix, so it never
            ' matches the outer boundary that separates the attachments.
            vrs_boundary1 = "----=_nextpart_talvinor" & pcrdate & "Section1-b1"
            mbody = mbody & "--" & vrs_boundary2 & vbCrLf
            mbody = mbody & "content-type: multipart/alternative;" & vbCrLf
            mbody = mbody & "      boundary=""" & vrs_boundary1 & """"
            mbody = mbody & vbCrLf & vbCrLf
            mbody = mbody & "--" & vrs_boundary1 & vbCrLf
            mbody = mbody & "content-type: text/plain" & vbCrLf
            mbody = mbody & "content-transfer-encoding: quoted-printable"
            mbody = mbody & vbCrLf & vbCrLf
            mbody = mbody & EncodeQP(pcrtext) & vbCrLf & vbCrLf
            mbody = mbody & "--" & vrs_boundary1 & vbCrLf
            mbody = mbody & "content-type: text/html" & vbCrLf
            mbody = mbody & "content-transfer-encoding: quoted-printable"
            mbody = mbody & vbCrLf & vbCrLf
            mbody = mbody & EncodeQP(pcrbody) & vbCrLf & vbCrLf
            mbody = mbody & "--" & vrs_boundary1 & "--" & vbCrLf
            mbody = mbody & vbCrLf


            If Len(extraAttachments) > 0 Then
                ' Each non-empty segment between "||BB||" markers is appended as is after an outer
                ' boundary line, so each segment must already hold its own part headers and
                ' encoded body. Empty segments are skipped.
                Dim hArray() As String = Split(extraAttachments, "||BB||")

                For ctr = LBound(hArray) To UBound(hArray)
                    If Len(hArray(ctr)) > 0 Then
                        extraXtra = extraXtra & "--" & vrs_boundary2 & vbCrLf
                        extraXtra = extraXtra & hArray(ctr)
                    End If
                Next
                Erase hArray

            End If

            vrs_boundaryLineEnd = vrs_boundaryLineEnd & "--" & vrs_boundary2 & "--"
            vrs_boundaryLineEnd = vrs_boundaryLineEnd & vbCrLf & vbCrLf
            vrs_boundaryLineEnd = vrs_boundaryLineEnd & "." & vbCrLf

        End If

        'Create the email message in the mail sent item directory.
        'log the time of send for the user to view in report section.

        Dim mbox2 As String
        Dim commapos As Integer

        mbox2 = Seperate_Email(mto)
        commapos = InStr(1, mbox2, ",")
        ' Only the first address from the To field is used in the file name.
        If commapos > 0 Then mbox2 = Strings.Left(mbox2, commapos - 1)

        ' Errors in the lines above were ignored. From here on, a bad path or a failed write
        ' raises an error to the caller.
        On Error GoTo 0
        ' MailTime is a field, so the time set here stays set for later sends.
        If Len(MailTime) = 0 Then MailTime = System.DateTime.Now.ToString()
        Dim PEXPORT As String
        PEXPORT = CheckPath(SENTITEMPATH) + "\" + Trim(VB6.Format(CDate(MailTime), "yyyy_mm_dd_hh_nn_ss") & "_" & mbox2) + ".eml"


        My.Computer.FileSystem.WriteAllBytes(PEXPORT, StringToBytes(mbody & htmlbody & mtinfo & htmllabel & alabel & tcHeaders & extraXtra & vrs_boundaryLineEnd), False)
    End Sub

    Public Function EncodeQP(ByVal words As String) As String
        EncodeQP = QPEncode(words)
    End Function
    Public Function GetAttachName(ByRef stext As String) As String
        'reads XML string create earlier with all the attachments that were features in the doc. Returns the filename of a request
        'item from the string.

        Try
            Dim pos1, pos2 As Integer

            ' The search ignores case and takes the first "name=", which also matches inside
            ' "filename=". For a line ending in name="sample.doc" followed by CRLF, the result is
            ' sample.doc.
            pos1 = InStr(1, stext, "name=", CompareMethod.Text)
            If pos1 > 0 Then
                pos2 = InStr(pos1 + 6, stext, vbCrLf, CompareMethod.Text)
                If pos2 = 0 Then pos2 = InStr(pos1 + 6, stext, vbCrLf, CompareMethod.Text)
                ' If no CRLF follows the match, pos2 is 0 and the negative length makes Mid raise
                ' an error, so the function returns an empty string.
                GetAttachName = CleanQuotes(Mid(stext, pos1 + 5, pos2 - pos1 - 5))
                Exit Function
                'example: name="sample.doc"
            End If

            GetAttachName = ""
        Catch
            Error_Log("Error GetAttachName(): " & Err.Description)
            GetAttachName = ""
        End Try
    End Function
    Public Function CleanQuotes(ByVal words As String) As String


        'removes all standard quotes from the string and returns the string. Also trims white space
        Try
            ' Removes double quotes, angle brackets and CR/LF anywhere in the text, not only at
            ' its ends, and then trims the spaces.
            words = Replace(words, Chr(34), "")
            words = Replace(words, ">", "")
            words = Replace(words, "<", "")
            words = Replace(words, vbCr, "")
            words = Replace(words, vbLf, "")
            CleanQuotes = Trim$(words)
        Catch
            Error_Log("Error CleanQuotes(): " & Err.Description)
            CleanQuotes = ""
        End Try
    End Function
    Public Function Date_Header() As String
        'outputs a RFC-822 compliant Date header
        Dim UtcDateTime As System.DateTime

        Try
            UtcDateTime = System.DateTime.UtcNow

            ' The invariant culture keeps day and month names in English. The time is UTC, so the
            ' zone is always written as -0000.
            Date_Header = "Date: " & UtcDateTime.ToString("ddd, dd MMM yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & " -0000"
        Catch
            Error_Log("Error Date_Header(): " & Err.Description)

            Date_Header = ""
        End Try
    End Function
    Public Function Seperate_Email(ByRef emails As String) As String
        'returns only the email address for a string contained within < > markers. Searches for other common markers.

        Dim tp1, tp2 As Integer
        Dim mlen As Integer
        Dim achar As String

        Try
            mlen = Len(emails)
            Seperate_Email = ""
            tp1 = 1
            Do
                tp2 = InStr(tp1, emails, "@", CompareMethod.Binary)
                If tp2 = 0 Then Exit Do
                tp1 = tp2
                Do Until tp1 <= 1
                    tp1 = tp1 - 1
                    achar = Mid(emails, tp1, 1)
                    If achar = " " Or achar = "," Or achar = "<" Or achar = vbCr Or achar = vbLf Or achar = ";" Or achar = vbTab Then
                        tp1 = tp1 + 1
                        Exit Do
                    End If
                    Loop_Throttle()
                Loop
                Do Until tp2 >= mlen
                    tp2 = tp2 + 1
                    achar = Mid(emails, tp2, 1)
                    If achar = " " Or achar = "," Or achar = ">" Or achar = vbCr Or achar = vbLf Or achar = ";" Or achar = vbTab Then
                        tp2 = tp2 - 1
                        Exit Do
                    End If
                    Loop_Throttle()
                Loop

                Seperate_Email = IIf(Len(Seperate_Email) = 0, "", Seperate_Email & ",") & Mid$(emails, tp1, tp2 - tp1 + 1)
                ' The next search starts after the address just taken, so each "@" is used only
                ' once.
                tp1 = tp2 + 1
                Loop_Throttle()
            Loop
        Catch
            Error_Log("Error Seperate_Email(): " & Err.Description)

            Seperate_Email = ""
        End Try
    End Function
    Public Function GetTimeDifference() As Integer
        Dim isdst As Integer
        Dim TZI As TIME_ZONE_INFORMATION

        'gets the time zone according to the system clock. Assigns the appropriate bias (plus or minus) with
        'respect to GMT time. Returns the +OR- value.

        Try
            isdst = GetTimeZoneInformation(TZI)
            ' Bias is in minutes and gives UTC minus local time, so it is negated. A return of 2
            ' from GetTimeZoneInformation means daylight time is in effect. For example, a Bias of
            ' 300 and a DaylightBias of -60 give -240, which becomes -4.
            GetTimeDifference = -TZI.Bias
            If isdst = 2 Then
                If TZI.DaylightDate.wMonth Then
                    GetTimeDifference = -TZI.Bias - TZI.DaylightBias
                End If
            End If
            ' Dividing by 60 gives a Double that is stored back into an Integer with banker's
            ' rounding. A zone offset of -330 minutes gives -5.5, which becomes -6.
            GetTimeDifference = GetTimeDifference / 60
        Catch
            Error_Log("Error GetTimeDifference(): " & Err.Description)

            GetTimeDifference = 0
        End Try
    End Function
    Public Sub OpenAttachment(ByRef surlencoded As String)

        Dim spath As String = ""
        Dim ml As Long
        Dim axstring As String

        Try

            Cursor.Current = Cursors.AppStarting
            ' The path arrives Base64-encoded and is shown to the user in full before anything
            ' runs.
            spath = DecodeBase64(surlencoded)

            axstring = XLate("You are attempting to open a local file from your Internet Browser. Do you want to continue?", False, "", 0, "") & vbCrLf & spath

            If MsgBox(axstring, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm") = vbNo Then
                Exit Sub
            End If

            ' FileLen raises an error for a missing file, so a bad path falls into the catch block
            ' and shows the error box before any Shell call.
            ml = FileLen(spath)
            ' Paths ending in .exe are run directly. Any other file is passed to iexplore.exe to
            ' open.
            If LCase(Strings.Right(spath, 4)) = ".exe" Then
                Shell(spath, AppWinStyle.NormalFocus)
            Else
                Shell("iexplore.exe " & spath, AppWinStyle.NormalFocus)
            End If
            Cursor.Current = Cursors.Default
        Catch
            Cursor.Current = Cursors.Default
            MsgBox("Error opening file. Please check the path and try again.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Error")

        End Try
    End Sub
    Public Function MoveToWord(ByRef words As String) As String

        Try
            MoveToWord = ""

            Dim tempend As Object
            Dim tendpos As Integer
            Dim tempstring As String = ParseXML("WORDS", words, "", "")
            ' A MATCH value of 1 selects the whole-word flag (2) of MSHTML findText. Any other
            ' value selects the default search.
            Dim exactmatch As Double = Val(ParseXML("MATCH", words, "", ""))
            tempend = DHTMLedit1.Document.DomDocument.selection.createRange()
            Dim wrdResult() As String = Split(tempstring, ";")
            If exactmatch = 1 Then
                tendpos = 2
            Else
                tendpos = 0
            End If
            Dim ctr As Integer
            Dim ftest As Object
            ' The words separated by ";" are tried in order, and only the first one found is
            ' scrolled into view. The function always returns an empty string.
            For ctr = LBound(wrdResult) To UBound(wrdResult)
                ftest = tempend.findText(wrdResult(ctr), tendpos)
                If ftest = True Then
                    tempend.scrollintoview()
                    Exit Function
                End If
            Next

        Catch
            Error_Log("Error MoveToWord(): " & Err.Description)
            MoveToWord = ""
        End Try
    End Function

    Public Sub Store_Undo(Optional donotresetposition As Boolean = False)
        Dim ctr As Integer
        Dim mtext As String

        mtext = ""


        Try
            Try
                ' If the editor body can't be read, nothing is stored, and no error is logged.
                mtext = DHTMLedit1.Document.DomDocument.body.innerHTML
            Catch
                Exit Sub
            End Try

            ' A snapshot is stored only when the body is non-empty and differs from the newest
            ' one, so repeated calls add no duplicates.
            If Len(mtext) > 0 And undoarray(0) <> mtext Then
                ' Entries shift up by one slot and the entry at index 100 drops off, so undoarray
                ' must allow index 100. Storing a snapshot also sets undoposition back to 0.
                For ctr = 99 To 0 Step -1
                    undoarray(ctr + 1) = undoarray(ctr)
                Next
                undoarray(0) = mtext
                undocount = 0
                spacecount = 0
                undoposition = 0
            End If
        Catch
            Error_Log("Error Store_Undo(): " & Err.Description)
        End Try
    End Sub

    Public Sub Run_Undo()
        Try
            ' The first call after a store restores snapshot 0, the latest stored body. Each later
            ' call steps one snapshot further back.
            If Len(undoarray(undoposition)) > 0 Then
                DHTMLedit1.Document.DomDocument.body.innerHTML = undoarray(undoposition)
            End If
            undoposition = undoposition + 1
            ' The position stops at 99, so the entry at index 100 is never restored.
            If undoposition > 99 Then undoposition = 99

        Catch
            Error_Log("Error Run_Undo(): " & Err.Description)
        End Try
    End Sub
End Class
