Option Explicit On

Imports System.IO
Imports System.Web
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


<System.Runtime.InteropServices.ProgId("FILEM_NET.FILEM")> _
Partial Public Class FILEM
        Inherits System.Windows.Forms.UserControl
        ''' <summary>
        ''' WndProc intercepts this message number, but only treats it as a progress report when
        ''' WParam is 5000; every other WM_SIZE goes to the base class unchanged.
        ''' </summary>
        Public Const WM_SIZE As Integer = &H5
    ''' <summary>
    ''' Holds the parameter XML given to SetParams. Edit and Save re-read BASEURL, SCRIPTID, PCRID
    ''' and FILENAME from it on every click, so SetParams must run before either button is used.
    ''' </summary>
    Private inidata As String
    ''' <summary>
    ''' Local temp copy of the attachment. It is created on the first Edit click and reused
    ''' afterwards; Upload reads it and the timer watches it.
    ''' </summary>
    Private savename As String
    Private baseurl As String
    Private scriptid As String
    Private sessionid As String
    Private fname As String
    ''' <summary>
    ''' Counts successful uploads since the last Edit or Save click, and is shown in brackets on the
    ''' Upload button.
    ''' </summary>
    Private uploadcount As Integer
    ''' <summary>
    ''' Last timestamp recorded for savename. The Edit polling loop sets it, and the timer compares
    ''' against it to detect a change.
    ''' </summary>
    Private filedate As Date
    ''' <summary>
    ''' "CANCEL" while an Edit click is setting up, "" once the download is launched, and "EDIT"
    ''' after an upload attempt. An Edit click that finds "CANCEL" only restores the button caption
    ''' and returns.
    ''' </summary>
    Private UStatus As String
    Private helper As OCXHelper
    Private logfile As String
    ''' <summary>
    ''' Late-bound container whose Size is set by ResizeParent; if it is not set, the resulting
    ''' error is swallowed there.
    ''' </summary>
    Public ParentControl
    ''' <summary>
    ''' Set when a download is launched. WndProc clears it when progress reaches 100, and Save
    ''' clears it itself after the helper process exits.
    ''' </summary>
    Public downloading As Boolean
    ''' <summary>
    ''' Keys are temp file paths for Delete_Temp_Files; only the keys are used. Each path is added
    ''' once, because savename is created only while it is empty.
    ''' </summary>
    Public tempfilelist As New Hashtable


    Private Declare Ansi Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    Private Declare Ansi Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' Used by GetWindowsSysDir, which supplies the buffer and its length.
    ''' </summary>
    Private Declare Ansi Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Declare Function MoveWindow Lib "user32" (ByVal hwnd As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Creates helper before any XLate call can run, and starts with Upload hidden.
        UserControl_Initialize()
    End Sub

    Private Sub CMDedit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDedit.Click
        If UStatus = "CANCEL" Then
            CMDedit.Text = helper.XLate("Edit")
            UStatus = "EDIT"
            Cursor.Current = Cursors.Default
            Return
        End If
        Cursor.Current = Cursors.WaitCursor

        Meter1.Visible = True
        ResizeParent()
        ' Resets the edit cycle: clears the tracked date and upload count, stops the change
        ' monitor and hides Upload before the new download starts.
        filedate = Nothing
        UStatus = "CANCEL"
        uploadcount = 0
        Monitor_File_Date.Enabled = False
        CMDupload_Hide()
        CMDedit.Text = helper.XLate("Cancel")
        CMDupload.Text = helper.XLate("Upload")
        UStatus = "CANCEL"

        baseurl = ParseXML("BASEURL", inidata)
        scriptid = ParseXML("SCRIPTID", inidata)
        sessionid = ParseXML("PCRID", inidata)

        Dim uurl As String
        Dim tmp As String
        Dim lPos As Integer
        Dim sExt As String
        sExt = ""
        tmp = ParseXML("FILENAME", inidata)
        fname = tmp
        ' Takes the text after the last dot as the extension. lPos > 1 means a name that starts
        ' with its only dot gets none; for example "report.v2.DOCX" gives "docx".
        lPos = InStrRev(tmp, ".")
        If lPos > 1 Then
            sExt = LCase(Mid(tmp, lPos + 1))
        End If
        ' Any listed extension is replaced by "txt", so for example "setup.exe" is saved locally
        ' as "<guid>.txt" and the shell will not run it as that type.
        Select Case UCase(sExt)
            Case "EXE", "386", "ASP", "BAT", "CAT", "CHM", "CMD", "COM", "CPL", "CRT", "DAT", "DBX", "DLL", "DRV", "HLP", "INF", "INI", "ISP", "JS", "JSE", "LNK", "MDA", "MDB", "MDE", "MDT", "MDW", "MDZ", "MSC", "MSI", "MSP", "MST", "MSU", "NT", "OCX", "OPS", "PCD", "PIF", "PL", "PRF", "PY", "PYC", "REG", "SCR", "SCT", "SHB", "SHS", "SYS", "URL", "VBE", "VBS", "VXD", "WMS", "WS", "WSC", "WSF", "WSH", "MHT", "ADP", "ASX", "CER", "HTA", "ADE", "HTC", "PFX", "WSH", "SCF", "NCH", "PHP"
                sExt = "txt"
        End Select

        If Len(savename) = 0 Then
            initdir()
            ' Path is <temp>\~pcrtemp\<encoded guid>.<ext>. initdir creates the folder first, and
            ' the path is recorded for deletion when the control is torn down.
            savename = Path.Combine(GetTempDir(), "~pcrtemp", EncodeGuid(GUIDGen) & "." & sExt)
            tempfilelist.Add(savename, "")
        End If
        downloading = True
        ' Download request: i3=OPEN, i6 is the script id and talvinor-id the session, both passed
        ' through Killspace.
        uurl = baseurl & "/pcrbin/scripts.exe?i1=&i2=&i3=OPEN&i4=&i5=&i6=" & Killspace(scriptid) & "&i7=&i8=&i9=&i10=&talvinor-id=" & Killspace(sessionid)
        ' Launches the helper hidden with a pipe-separated command: verb, this control's window
        ' handle (the target of its progress messages to WndProc), local path and URL. Wait is
        ' False, so this returns at once.
        Shell(Chr(34) & Path.Combine(My.Application.Info.DirectoryPath, "PCRCTLSVR_64.exe") & Chr(34) & " SHELLEXECUTE|" & Me.Handle.ToInt32 & "|" & savename & "|" & uurl, AppWinStyle.Hide, False)

        CMDedit.Text = helper.XLate("Edit")
        UStatus = ""
        filedate = Nothing
        Dim start As Date
        start = Now
        ' Polls once a second for up to 60 seconds, with DoEvents so progress messages are
        ' handled. The first poll that sees the file records its write time, and the loop exits
        ' once a later poll finds that time unchanged, meaning the writes have stopped.
        Do While (Now - start).TotalSeconds < 60
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
            If File.Exists(savename) Then
                If filedate >= File.GetLastWriteTime(savename) Then
                    Exit Do
                Else
                    filedate = File.GetLastWriteTime(savename)
                End If
            End If
        Loop
        ' From here the timer waits for the user's changes to the file before offering Upload.
        Monitor_File_Date.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub


    Private Sub CMDupload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDupload.Click
        CMDupload.Text = helper.XLate("Uploading")
        Dim fsize As Integer
        Dim i As String
        Dim tmp As String
        fsize = FileLen(savename)
        ' Sizes of 1000 bytes or more are shown in thousands with one decimal, e.g. 2500 bytes
        ' gives "2.5 KB"; smaller sizes, e.g. 800, give "800 Bytes". The number is wrapped in ~~
        ' inside the XLate text.
        If fsize >= 1000 Then
            tmp = helper.XLate("~~" & VB6.Format(fsize / 1000, "###,###,###.0") & "~~ KB")
        Else
            tmp = helper.XLate("~~" & VB6.Format(fsize, "###,###,###") & "~~ Bytes")
        End If
        Dim d() As Byte
        ReDim d(0)
        ' d starts as a one-element array and is passed to Read_File_Shared together with
        ' savename.
        Read_File_Shared(savename, d)

        ' REUPLOAD post: the file's bytes are compressed, Base64-encoded and passed through
        ' Killspace as the data field, with the original server filename and byte size.
        i = "i1=ADMIN&i2=&i3=REUPLOAD" & "&sid=" & Killspace(scriptid) & "&fname=" & Killspace(fname) & "&size=" & Killspace(CStr(fsize)) & "&i7=&i8=&i9=&talvinor-id=" & Killspace(sessionid) & "&data=" & Killspace(EncodeBase64(CompressBytes(d)))
        Cursor.Current = Cursors.WaitCursor


        Dim ret As String
        ' Blocks in Send2ASP for the response, with a 60-second request timeout.
        ret = Send2ASP(baseurl & "/pcrbin/scripts.exe", i, 60)

        ' Success is recognised only when the response's RESULT value is exactly "200". Edit is
        ' re-enabled so a fresh cycle can begin.
        If ParseXML("RESULT", ret) = "200" Then
            Monitor_File_Date.Enabled = False
            CMDedit.Enabled = True
            uploadcount += 1
            CMDupload.Text = helper.XLate("Upload") & " (" & uploadcount & ")"

            tmp = helper.XLate("Attachment was uploaded.") & vbCrLf & helper.XLate("Filename: ") & fname & vbCrLf & helper.XLate("Size: ") & tmp
            MsgBox(tmp, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, helper.XLate("Upload Attachment"))

            Cursor.Current = Cursors.Default
            UStatus = "EDIT"
        Else
            Cursor.Current = Cursors.Default
            UStatus = "EDIT"
            CMDupload.Text = helper.XLate("Upload") & " (" & uploadcount & ")"

            tmp = helper.XLate("Error: ") & helper.XLate("Could not upload document.") & Err.Description
            MsgBox(tmp, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub

    Private Function SetColor(ByRef ccolor As String) As String
        On Error Resume Next
        ' Color.FromName resolves a color name; any error from the assignment is skipped by On
        ' Error Resume Next.
        MyBase.BackColor = Color.FromName(ccolor)
    End Function


    Public Sub SetParams(ByRef xml As String)
        inidata = xml
        Dim t As String
        t = ParseXML("BGCOLOR", xml)
        ' The background color is changed only when BGCOLOR is present and non-empty.
        If Len(t) > 0 Then SetColor(t)
    End Sub

    Private Sub initdir()
        On Error Resume Next
        ' MkDir raises an error when the folder already exists; On Error Resume Next skips it, so
        ' this is harmless to repeat.
        MkDir(Path.Combine(GetTempDir(), "~pcrtemp"))
    End Sub

    Private Function CheckPath(ByRef PathName As String) As String
        On Error Resume Next
        Dim ret As String
        ' Removes at most one trailing backslash: "C:\tmp\\" becomes "C:\tmp\".
        If Strings.Right(PathName, 1) = "\" Then
            ret = Strings.Left(PathName, Len(PathName) - 1)
        Else
            ret = PathName
        End If
        CheckPath = ret
    End Function

    Private Function TrimChar(ByVal expr As String, ByRef char_Renamed As String) As String
        On Error Resume Next
        Dim rslt As String
        rslt = expr
        ' Strips every leading and then every trailing copy of the character: "--a-b--" with "-"
        ' gives "a-b", and "---" gives "".
        Do Until Strings.Left(rslt, 1) <> char_Renamed
            rslt = Mid$(rslt, 2)
        Loop
        Do Until Strings.Right(rslt, 1) <> char_Renamed
            rslt = Strings.Left(rslt, Len(rslt) - 1)
        Loop
        TrimChar = rslt
    End Function


    Public Sub CleanUpFiles()
        On Error Resume Next
        Dim basepath As String
        Dim filedate As Date
        Dim fname As String
        basepath = GetTempDir() & "\~pcrtemp"
        fname = Dir(basepath & "\*.*")
        Do While Len(fname) > 0
            filedate = System.IO.File.GetLastAccessTime(basepath & "\" & fname)
            ' 259200 seconds is three days. Files last accessed longer ago than that are deleted,
            ' and any error for one file is skipped so the scan continues.
            If Val(DateDiff(DateInterval.Second, filedate, Now)) > 259200 Then Kill(basepath & "\" & fname)
            '.file> three days
            fname = Dir()
        Loop
    End Sub

    ''' <summary>
    ''' Same reset as Edit, but the helper gets SAVEEXECUTE and the server filename, and Wait=True
    ''' blocks until it exits. The meter and downloading flag are therefore cleared here rather than
    ''' in WndProc.
    ''' </summary>
    Private Sub CMDsave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDsave.Click
        
        Cursor.Current = Cursors.WaitCursor

        UStatus = "CANCEL"
        uploadcount = 0
        Monitor_File_Date.Enabled = False
        CMDupload_Hide()
        CMDedit.Text = helper.XLate("Cancel")
        CMDupload.Text = helper.XLate("Upload")
        UStatus = "CANCEL"

        baseurl = ParseXML("BASEURL", inidata)
        scriptid = ParseXML("SCRIPTID", inidata)
        sessionid = ParseXML("PCRID", inidata)

        Dim fname As String
        fname = ParseXML("FILENAME", inidata)

        Dim uurl As String

        downloading = True
        uurl = baseurl & "/pcrbin/scripts.exe?i1=&i2=&i3=OPEN&i4=&i5=&i6=" & Killspace(scriptid) & "&i7=&i8=&i9=&i10=&talvinor-id=" & Killspace(sessionid)

        Shell(Chr(34) & Path.Combine(My.Application.Info.DirectoryPath, "PCRCTLSVR_64.exe") & Chr(34) & " SAVEEXECUTE|" & Me.Handle.ToInt32 & "|" & fname & "|" & uurl, AppWinStyle.Hide, True)
        CMDedit.Text = helper.XLate("Edit")
        UStatus = ""
        Cursor.Current = Cursors.Default

        downloading = False
        Meter1.Visible = False
        Meter1.Value = 0
        ResizeParent()
    End Sub

    Private Sub Monitor_File_Date_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Monitor_File_Date.Tick
        Try
            Dim newdate As Date
            ' Compares the file's last access time with the stored write time. When it is later,
            ' the new write time is stored, monitoring stops, Upload appears and Edit is disabled
            ' until an upload succeeds. Errors, e.g. while savename is empty, are ignored.
            newdate = File.GetLastAccessTime(savename)
            If newdate > filedate Then
                filedate = File.GetLastWriteTime(savename)
                Monitor_File_Date.Enabled = False
                CMDUpload_Show()
                CMDedit.Enabled = False
            End If
        Catch
        End Try
    End Sub

    Private Sub UserControl_Hide()
        CleanUpFiles()
    End Sub

    Public Sub CMDUpload_Show()
        ' Each visibility change resizes the parent, because its width depends on whether Upload
        ' is shown.
        CMDUpload.Visible = True
        ResizeParent()
    End Sub

    Public Sub CMDupload_Hide()
        CMDupload.Visible = False
        ResizeParent()
    End Sub

    Private Sub UserControl_Initialize()
        helper = New OCXHelper
        CMDupload_Hide()
    End Sub

    Public Function SetLanguage(ByRef langXML As String) As Boolean
        ' langXML is Base64 of UTF-8 text. It is decoded, converted and stored on helper for
        ' XLate, then applied to this control's captions.
        helper.languagexml = UTF8ToUTF16(DecodeBase64(langXML))
        modShared.SetLanguage(helper.languagexml, Me)
    End Function


    Public Function GetWindowsSysDir() As String
        Dim Ret As Integer
        Dim buf As String
        ' Fills a 255-character buffer with spaces; the API writes the path followed by a null,
        ' which StripTerminator cuts at. A return of 0 yields "".
        buf = Space(255)
        Ret = GetSystemDirectory(buf, 255)
        If Ret > 0 Then
            buf = Me.StripTerminator(buf)
            GetWindowsSysDir = buf
        Else
            GetWindowsSysDir = ""
        End If
    End Function
    Function StripTerminator(ByVal strString As String) As String
        '    Returns a string, stripped of any  vbNullChar
        '     Name: StripTerminator
        '    Inputs: strString, the string to be stripped
        '  Returns: The stripped string
        Dim intZeroPos As Short
        ' Cuts at the first null, e.g. "abc" & vbNullChar & "  " gives "abc".
        intZeroPos = InStr(strString, vbNullChar)
        If intZeroPos > 0 Then
            StripTerminator = Strings.Left(strString, intZeroPos - 1)
        Else
            StripTerminator = strString
        End If
    End Function
    Public Sub OpenAttachment(ByRef surlencoded As String)
        On Error GoTo err_cmdOpenFileClick

        Dim surl As String = ""
        Dim dbPath As String
        Dim lPos As Integer
        Dim sExt As String
        sExt = ""
        Cursor.Current = Cursors.AppStarting
        ' The argument is a Base64-encoded local path.
        surl = DecodeBase64(surlencoded)

        lPos = InStrRev(surl, ".")
        If lPos > 1 Then
            sExt = LCase(Mid(surl, lPos + 1))
        End If
        Select Case UCase(sExt)
            ' Blocked extensions get a notice and return. Any other extension needs a Yes before
            ' the file is opened.
            Case "EXE", "386", "ASP", "BAT", "CAT", "CHM", "CMD", "COM", "CPL", "CRT", "DAT", "DBX", "DLL", "DRV", "HLP", "INF", "INI", "ISP", "JS", "JSE", "LNK", "MDA", "MDB", "MDE", "MDT", "MDW", "MDZ", "MSC", "MSI", "MSP", "MST", "MSU", "NT", "OCX", "OPS", "PCD", "PIF", "PL", "PRF", "PY", "PYC", "REG", "SCR", "SCT", "SHB", "SHS", "SYS", "URL", "VBE", "VBS", "VXD", "WMS", "WS", "WSC", "WSF", "WSH", "MHT", "ADP", "ASX", "CER", "HTA", "ADE", "HTC", "PFX", "WSH", "SCF", "NCH", "PHP"
                MsgBox(helper.XLate("NOTICE: You are attempting to open a local file from your Internet Browser. This file extension is blocked from running in a web application.") & vbCrLf & vbCrLf & surl, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Confirm")
                Return
            Case Else
                If MsgBox(helper.XLate("You are attempting to open a local file from your Internet Browser. Do you want to continue?") & vbCrLf & vbCrLf & surl, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm") = MsgBoxResult.No Then
                    Return
                End If
        End Select

        Dim fsize As Integer
        ' FileLen raises an error for a missing file, which jumps to the handler and shows the
        ' generic error message.
        fsize = FileLen(surl)

        If LCase(Strings.Right(surl, 4)) = ".exe" Then
            dbPath = surl
        Else
            dbPath = surl
        End If

        ' CodeBase is a file URI; LocalPath turns it into a path and GetDirectoryName gives this
        ' assembly's folder, where pcrspell64.exe is looked for.
        Dim basedir As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        basedir = New Uri(basedir).LocalPath
        basedir = System.IO.Path.GetDirectoryName(basedir)
        ' APISHELL command: this control's window handle and the local path.
        Shell(Chr(34) & Path.Combine(basedir, "pcrspell64.exe") & Chr(34) & " APISHELL|" & CStr(Me.Handle.ToInt32) & "|" & dbPath, AppWinStyle.MinimizedFocus)

        Cursor.Current = Cursors.Default
        Exit Sub
err_cmdOpenFileClick:
        Cursor.Current = Cursors.Default
        MsgBox("Error opening file. Please check the path and try again.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error")
    End Sub

    Public Function Send2ASP(ByVal sURL As String, ByVal sPostData As String, Optional ByRef lngTime2Wait As Integer = 60) As String
        Dim data As String
        data = ""
        Dim wb As New briveRen.talvinorINET
        Dim ar As String
        wb.Cancel()
        wb.RequestTimeout = lngTime2Wait
        ' A new request object is used per call, and lngTime2Wait becomes its timeout.
        wb.Execute(sURL, "POST", sPostData, "content-type: www-form-urlencoded")
        ' Pumps messages every 10 ms until the request finishes, so the UI stays responsive.
        While wb.StillExecuting()
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        End While
        Do
            ' Reads up to 4096 characters at a time until an empty chunk. The result is all chunks
            ' joined, or "" if nothing came back.
            ar = wb.GetChunk(4096)
            If ar.Length = 0 Then GoTo done
            data = data + ar
            Threading.Thread.Sleep(10)
        Loop

done:
        wb.Cancel()
        Return data
    End Function

    Private Sub FILEM_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Log path in the same temp folder that CleanUpFiles scans.
        logfile = GetTempDir() & "\~pcrtemp\fileobject.log"
    End Sub

    Private Sub CMDedit_HandleDestroyed(sender As Object, e As EventArgs) Handles CMDedit.HandleDestroyed
        ' Deletes this session's temp copies when the Edit button's window handle is destroyed.
        Delete_Temp_Files()
    End Sub

    'Mouse over and leave effects
    Private Sub CMDedit_MouseEnter(sender As Object, e As EventArgs) Handles CMDedit.MouseEnter
        ' Hover color; the matching MouseLeave handlers restore RGB 153,204,255.
        sender.BackColor = Color.Gainsboro
    End Sub

    Private Sub CMDedit_MouseLeave(sender As Object, e As EventArgs) Handles CMDedit.MouseLeave
        sender.BackColor = Color.FromArgb(153, 204, 255)
    End Sub

    Private Sub CMDsave_MouseEnter(sender As Object, e As EventArgs) Handles CMDsave.MouseEnter
        sender.BackColor = Color.Gainsboro
    End Sub

    Private Sub CMDupload_MouseEnter(sender As Object, e As EventArgs) Handles CMDupload.MouseEnter
        sender.BackColor = Color.Gainsboro
    End Sub

    Private Sub CMDsave_MouseLeave(sender As Object, e As EventArgs) Handles CMDsave.MouseLeave
        sender.BackColor = Color.FromArgb(153, 204, 255)
    End Sub

    Private Sub CMDupload_MouseLeave(sender As Object, e As EventArgs) Handles CMDupload.MouseLeave
        sender.BackColor = Color.FromArgb(153, 204, 255)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_SIZE
                ' LParam carries the progress value. For example, 40 sets the meter and shows it
                ' if hidden; 100 hides it, resets it to 0, resizes the parent and clears
                ' downloading.
                If m.WParam.ToInt32 = 5000 Then
                    Dim iValue As Integer
                    iValue = m.LParam.ToInt32
                    Meter1.Value = iValue
                    If iValue = 100 Then
                        Meter1.Visible = False
                        Meter1.Value = 0
                        ResizeParent()
                        downloading = False
                    Else
                        If Meter1.Visible = False Then
                            Meter1.Visible = True
                            ResizeParent()
                        End If
                    End If
                Else
                    MyBase.WndProc(m)
                End If
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

    Public Function ResizeParent() As Boolean
        Try
            Dim h As Integer
            Dim w As Integer

            ' Height is 35 with the meter shown and 22 without; width is 153 with Upload shown and
            ' 90 without. For example, meter hidden and Upload shown gives 153×22.
            If Meter1.Visible Then
                h = 35
            Else
                h = 22
            End If

            If CMDupload.Visible Then
                w = 153
            Else
                w = 90
            End If
            ParentControl.Size = New Size(w, h)
        Catch

        End Try
    End Function

    Public Sub Delete_Temp_Files()
        Dim key As Object
        Dim filename As String
        For Each key In tempfilelist.Keys
            Try
                filename = key.ToString
                ' Deletes only paths containing "~pcrtemp" (case-insensitive). A failure on one
                ' file is ignored so the rest are still tried, and keys stay in the table.
                If InStr(1, filename, "~pcrtemp", vbTextCompare) > 0 Then Kill(filename)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Empty body; calling it does nothing.
    ''' </summary>
    Overloads Sub Destroy(Optional bgthread As Boolean = False)
    End Sub
End Class
