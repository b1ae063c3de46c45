' Hosts an HTML document in the browser control DHTMLedit1 and provides editing, temp-file,
' undo-snapshot and message-dispatch helpers for it. Editing is switched on and off by setting the
' body's contentEditable attribute; GetDesignMode reads that attribute back, and ForceOnDesignMode
' keeps retrying until it reads "on". Content to be shown is rewritten, written to a GUID-named
' file in a temp subfolder and navigated to, and only then is the previous file deleted;
' Expire_Temp_Files removes old leftovers. Host commands arrive through Dispatch_Message, errors
' go to Opener through Error_Log, and keystrokes feed undo snapshots and the notice panel Panel1.
Option Strict Off
Option Explicit On

Imports System.IO
Imports JALLEFEN.modShared
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class HTML1
    Inherits System.Windows.Forms.UserControl
    Public Sub Run_Redo()

        On Error GoTo errhand

        ' Moves the snapshot index back by one and clamps it at zero. An empty slot leaves the
        ' document unchanged.
        undoposition = undoposition - 1

        If undoposition < 0 Then undoposition = 0

        If Len(undoarray(undoposition)) > 0 Then DHTMLedit1.Document.DomDocument.body.innerHTML = undoarray(undoposition)

        Exit Sub

errhand:
        Call Error_Log("Error Run_Redo(): " & Err.Description)

    End Sub

    Public Sub Turn_On_Design()

        On Error GoTo errhand

        ' When m_readonly is 3, the editable state and visibility are left untouched.
        If m_readonly = 3 Then Exit Sub

        Dim thisdoc As Object

        thisdoc = DHTMLedit1.Document.DomDocument

        ' The control is hidden while the editable attribute changes and shown again afterwards,
        ' so the switch happens out of view.
        DHTMLedit1.Visible = False

        enable_design_mode()

        DHTMLedit1.Visible = True

        Exit Sub

errhand:
        Call Error_Log("Error Turn_On_Design(): " & Err.Description)


    End Sub

    Public Sub Turn_Off_Design()

        On Error GoTo errhand

        Dim thisdoc As Object
        thisdoc = DHTMLedit1.Document.DomDocument

        ' Same hide, switch, show sequence as Turn_On_Design. The m_readonly check is done inside
        ' disable_design_mode.
        DHTMLedit1.Visible = False

        disable_design_mode()

        DHTMLedit1.Visible = True

        Exit Sub

errhand:
        Call Error_Log("Error Turn_Off_Design(): " & Err.Description)


    End Sub

    Public Sub KillFile(ByRef sfname As String)

        ' A file that is locked or cannot be deleted is skipped silently, because errors are
        ' resumed.
        On Error Resume Next
        If My.Computer.FileSystem.FileExists(sfname) Then
            Call Kill(sfname)
        End If
    End Sub


    Public Sub Loop_Throttle()

        ' Pumps pending window messages, then gives up the rest of the thread's time slice, so
        ' long loops stay responsive.
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(0)


    End Sub

    Function CheckAutoClean() As Boolean

        On Error GoTo errhand

        Dim returnval As String

        ' Any value other than exactly "Y", including a missing setting (default ""), gives False.
        ' An error also gives False.
        CheckAutoClean = False
        returnval = GetSetting("PCRecruiter", "Thin", "Autoclean", "")
        If returnval = "Y" Then
            CheckAutoClean = True
        Else
            CheckAutoClean = False
        End If

        Exit Function
errhand:
        Call Error_Log("Error CheckAutoClean(): " & Err.Description)


    End Function

    Public Sub Navigate_Local_Disk(ByRef content As String)

        On Error GoTo errhand
        Dim regexp As New RegExp
        Dim tempabout As String
        ' Keeps the previous temp file's path so it can be deleted after the browser has moved to
        ' the new file.
        tempabout = aboutblankdoc 'already created
        aboutblankdoc = GetTempDir() & "\pcrdoctmp\" & Get_About_Blank()

        If Not My.Computer.FileSystem.DirectoryExists(GetTempDir() & "\pcrdoctmp") Then
            Call MkDir(GetTempDir() & "\pcrdoctmp")
        End If

        ' Strips any doctype and any existing X-UA-Compatible meta tags before one IE=edge meta is
        ' inserted. This ensures the output holds a single such tag.
        content = regexp.RegReplace(content, "/(<!DOCTYPE)([^>]*?)(>)(\s*)/ig", "")
        content = regexp.RegReplace(content, "/(\<meta)([^>]*?)(X-UA-Compatible)([^>]*?)(\>)/ig", "")
        If InStr(1, content, "<head", vbTextCompare) > 0 Then
            content = regexp.RegReplace(content, "/(<head[^>]*?>)/i", "$1<meta content=""IE=edge"" http-equiv=""X-UA-Compatible"">")
        Else
            ' With no head element, one is created right after the opening html tag. If the
            ' content has neither tag, nothing is inserted.
            content = regexp.RegReplace(content, "/(<html[^>]*?>)/i", "$1<head><meta content=""IE=edge"" http-equiv=""X-UA-Compatible""></head>")
        End If

        ' A negative result is treated as "no body tag already carries spellcheck=true". In that
        ' case the attribute is added to every body tag.
        If regexp.RegMatch(0, content, "/(<body[^>]*?)(spellcheck=\""*?true\""*?)([^>]*?\>)/ig") < 0 Then
            content = regexp.RegReplace(content, "/(\<body)/ig", "$1 spellcheck=""true""")
        End If


        ' Content is ByRef, so the caller's string now holds the rewritten HTML as well.
        Call Write_File(aboutblankdoc, content, enumfilemode.unicodemode)

        Call Save_Current_Document()

        ' Navigation goes to the new file path. The old file is deleted only after this, so the
        ' browser is never pointed at a removed file.
        DHTMLedit1.Navigate(New Uri(aboutblankdoc))

        System.Windows.Forms.Application.DoEvents()

        Call Kill_Till_Its_Gone(tempabout)

        Exit Sub
errhand:
        Call Error_Log("Error Navigate_Local_Disk(): " & Err.Description)

    End Sub

    Public Sub Save_Current_Document()


        On Error GoTo errhand
        ' Errors fall to an empty handler, so a failed save is ignored without logging.
        MyWebExec.ExecWB(OLECMDID_SAVE, OLECMDEXECOPT_DONTPROMPTUSER)
        Exit Sub
errhand:


    End Sub

    Public Sub Kill_Till_Its_Gone(ByRef killdoc As String)

        On Error Resume Next
        Dim cntr As Integer
        Dim fdate As String

        ' Tries up to 50 times, about 1 ms apart, pumping messages between tries. This gives a
        ' file still held by the browser time to be released.
        For cntr = 1 To 50
            fdate = ""
            If My.Computer.FileSystem.FileExists(killdoc) Then fdate = CStr(FileDateTime(killdoc))
            ' Ends once the file is gone. Under Resume Next, a failed FileDateTime also leaves
            ' fdate empty and ends the loop.
            If Len(fdate) = 0 Then Exit Sub
            If My.Computer.FileSystem.FileExists(killdoc) Then Call Kill(killdoc)
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(1)

        Next cntr
    End Sub


    Public Sub ForceOnDesignMode(Optional ByRef flashHiddenVisible As Boolean = True)
        'constantly check to see if this thing is in design mode. if 
        'not then make it so.
        Dim de As String
        Dim cntr As Integer

        de = "off"
        On Error Resume Next
        Dim returnvalue As Boolean
        ' Polls up to 100 times with a 100 ms sleep, so it gives up after roughly 10 seconds if
        ' the body never reads as editable.
        Do While de = "off" And cntr < 100
            de = Me.GetDesignMode()
            If de = "on" Then
                DHTMLedit1.Visible = True
                Exit Do
            Else
                ' The optional flag controls whether the control is hidden while each enable
                ' attempt runs.
                If flashHiddenVisible Then DHTMLedit1.Visible = False
                Me.enable_design_mode()
                If flashHiddenVisible Then DHTMLedit1.Visible = True
            End If
            cntr = cntr + 1
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(100)
        Loop
    End Sub

    Function Get_About_Blank() As String
        'create a random file for us to use.
        Get_About_Blank = EncodeGuid(GUIDGen()) & ".htm"
    End Function

    Public Sub Expire_Temp_Files()

        On Error GoTo errhand

        Dim tempdir As String
        Dim fname As String
        Dim fdate As Date
        Dim oadaynow As Double
        Dim oadatefile As Double
        Dim oadayexpire As Double
        Dim ftemp As String
        Dim ttemp As String
        Dim cntr As Integer
        tempdir = GetTempDir() & "\pcrdoctmp"

        ' OLE Automation dates count in days, so file age is compared as a fraction of a day.
        oadayexpire = 0.0625 '1.5 hours

        fname = Dir(tempdir & "\*.*")
        ' Checks at most 200 directory entries per call. Any error jumps to the handler and ends
        ' the sweep.
        For cntr = 1 To 200
            If Len(fname) = 0 Then Exit For

            fdate = FileSystem.FileDateTime(tempdir & "\" & fname)
            oadaynow = Now().ToOADate
            oadatefile = fdate.ToOADate
            ' Example: a file written 2 hours ago gives about 0.083 and is deleted. One written 1
            ' hour ago gives about 0.042 and is kept.
            If (oadaynow - oadatefile) > oadayexpire Then

                Call Kill(tempdir & "\" & fname)
            End If

            fname = Dir()
        Next cntr
        Exit Sub

errhand:
        Call Error_Log("Error Expire_Temp_Files(): " & Err.Description)

    End Sub

    Public Function GetDesignMode() As String

        Dim returnvalue As String
        On Error GoTo errhand
        ' Lower-casing lets the "True" written by enable_design_mode match. Any error, such as no
        ' body yet, reports "off".
        If (LCase(DHTMLedit1.Document.Body.GetAttribute("contenteditable")) = "true") Then
            returnvalue = "on"
        Else
            returnvalue = "off"
        End If
        GetDesignMode = returnvalue
        Exit Function
errhand:
        returnvalue = "off"
        GetDesignMode = returnvalue

    End Function

    Public Sub enable_design_mode()

        ' When m_readonly is 3 this does nothing, which also keeps ForceOnDesignMode retrying
        ' until its 100-try limit.
        If m_readonly = 3 Then Exit Sub

        On Error GoTo errhand

        DHTMLedit1.Document.Body.SetAttribute("contentEditable", "True")
        Call set_min_height()
        ' Command19 is enabled only while the document is editable. Its click handler toggles the
        ' Picture3 panel.
        Command19.Enabled = True
        Exit Sub
errhand:

    End Sub

    Public Sub disable_design_mode()

        If m_readonly = 3 Then Exit Sub

        On Error GoTo errhand

        ' Errors, such as a document that is not loaded yet, fall to an empty handler and are
        ' ignored.
        DHTMLedit1.Document.Body.SetAttribute("contentEditable", "False")
        Command19.Enabled = False
        Exit Sub
errhand:

    End Sub
    Public Sub set_min_height()
        On Error Resume Next
        ' Gives the editable body a floor of 320 pixels high. Failures are ignored.
        DHTMLedit1.Document.DomDocument.body.style.minHeight = "320px"
    End Sub

    Private Sub Command19_Click_1(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command19.Click
        On Error GoTo errhand
        If m_readonly = 3 Then Exit Sub
        Picture3.Top = 56
        ' 1080 twips is converted to pixels for the current screen. At 96 DPI that is 72 pixels.
        Picture3.Left = VB6.TwipsToPixelsX(1080)
        ' Each click flips Picture3 between shown and hidden. BringToFront keeps it above the
        ' browser control.
        If Picture3.Visible = False Then
            Picture3.Visible = True
        Else
            Picture3.Visible = False
        End If
        Picture3.BringToFront()
        Exit Sub
errhand:
        Call Error_Log("Error Command19_Click_1(): " & Err.Description)
    End Sub

    Private Sub Comand33_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Comand33.Click
        On Error GoTo errhand

        Picture3.Visible = False

        Exit Sub
errhand:
        Call Error_Log("Error Comand33_Click(): " & Err.Description)
    End Sub

    Function Dispatch_Message(ByVal tempobj As SerialObject) As Object

        On Error GoTo errhand

        Dim returnval As Object
        Dim pcrbody As String
        Dim pcrtext As String
        Dim xtra As String
        Dim newdoc As String
        Dim safehtml As SerialObject
        Dim writebuffer As Integer
        Dim scrollbuffer As Integer

        returnval = Nothing

        ' The action name is matched case-insensitively. Unknown actions and the command-style
        ' cases return Nothing through returnval.
        Select Case UCase(tempobj.h_action)
            Case "SETMAILBODY"
                Call SetMailBody(CStr(tempobj.data_arg1))
            Case "GETMAILBODY"
                ' Query cases return their value directly, bypassing returnval.
                Dispatch_Message = GetMailBody()
                Exit Function
            Case "SHOW_ATTACHMENTS"
                Call Show_Attachments()
            Case "CLEAR"
                Call clear()
            Case "ADDITEM"
                Call additem(tempobj.data_arg1, SafeCint(tempobj.data_arg2))
            Case "ADDITEMLIST"
                Call additemlist(tempobj.data_arg1)
            Case "CHECKSPELLING"
                Dispatch_Message = CheckSpelling()
                Exit Function
            Case "MOVETOWORD"
                Call MoveToWord(CStr(tempobj.data_arg1))
            Case "DESTROY"
                Call Destroy()
            Case "SETLANGUAGE"
                ' The argument is Base64 text holding UTF-8. It is decoded to a UTF-16 string,
                ' kept on helper, and applied to the control and five context menus.
                helper.languagexml = UTF8ToUTF16(DecodeBase64(CStr(tempobj.data_arg1)), CP_UTF8)

                Call SetLanguage(helper.languagexml, Me)

                XlateContextMenu(helper.languagexml, ScreenFont11)
                XlateContextMenu(helper.languagexml, Property11)
                XlateContextMenu(helper.languagexml, Format11)
                XlateContextMenu(helper.languagexml, TblMenu11)
                XlateContextMenu(helper.languagexml, Edit11)

            Case "HTMLINSERTFOOTER"
                Call HTMLinsertfooter(CStr(tempobj.data_arg1), CStr(tempobj.data_arg2))
            Case "HTMLINSERTHEADER"
                Call HTMLinsertheader(CStr(tempobj.data_arg1))
            Case "SAVELOCAL"

                ' The four arguments are stored in fields before Record_Mail runs.
                mfrom = tempobj.data_arg1
                mto = tempobj.data_arg2
                mcc = tempobj.data_arg3
                msubj = tempobj.data_arg4

                Call Record_Mail()

            Case "GETDOCHTML"
                Dispatch_Message = dochtml
                Exit Function
            Case "SETDOCHTML"

                ' If data_arg1 is Nothing, ToString raises an error, which is logged, and the call
                ' returns Nothing.
                dochtml = tempobj.data_arg1.ToString
            Case "SETFOCUS"
                ' Resume Next lets each of the three focus steps run even if an earlier one fails.
                ' The normal handler is restored afterwards.
                On Error Resume Next
                    DHTMLedit1.Document.Focus()
                    activedoc.body.Focus()
                    PostMessage(Opener.targethwnd, (WM_SETFOCUS), IntPtr.Zero, IntPtr.Zero)
                On Error GoTo errhand

            Case "BRUSH"
                returnval = Brush()

        End Select

        Dispatch_Message = returnval
        Exit Function


errhand:
        Call Error_Log("Error Dispatch_Message(): " & Err.Description)
        Dispatch_Message = Nothing
    End Function

    Sub Error_Log(ByVal message As String)

        On Error Resume Next

        ' Messages are dropped when no Opener is set. Errors inside Opener's logger are swallowed.
        If Not IsNothing(Opener) Then
            Call Opener.Error_Log(message)

        End If

    End Sub

    Public Sub Destroy(Optional ByVal bgthread As Boolean = False)


        ' The clipboard is handled before the control's termination routine runs.
        Store_Clipboard(0)

        Call UserControl_Terminate()

    End Sub

    Public Sub Record_Mail()
        ' A mail is created only when Check2 is ticked and List2 is shown, using the stored record
        ' fields.
        If Check2.Checked And List2.Visible Then
            Call Create_Mail(recordpcrbody, recordpcrtext, recordxtra)

        End If


    End Sub

    Private Sub DHTMLedit1_PreviewKeyDown(ByVal eventSender As Object, ByVal eventArgs As PreviewKeyDownEventArgs) Handles DHTMLedit1.PreviewKeyDown

        On Error GoTo errhand

        If eventArgs.KeyCode = System.Windows.Forms.Keys.ControlKey Then
            controlkey = "UP"
        End If

        ' Ctrl+Y takes no snapshot and only shows the undo notice.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Y And eventArgs.Control = True Then
            Call Undo_Check()
            Exit Sub
        End If

        If eventArgs.Control = True And eventArgs.KeyCode = System.Windows.Forms.Keys.Z Then
            ' Ctrl+Z first stores a snapshot of the current state, then shows the notice.
            Call Store_Undo(False)
            Call Undo_Check()
            Exit Sub
        End If

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            Call Store_Undo(False)
            Exit Sub

        End If
        'undo routine
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Space Then

            ' Every fifth space (5, 10, 15...) stores an undo snapshot, so typing is captured in
            ' word-sized chunks.
            spacecount = spacecount + 1
            If spacecount Mod 5 = 0 Then
                Call Store_Undo(False)

            End If
        End If

        ' Ctrl+V does not end early. The paste goes ahead, and the clipboard owner is checked only
        ' to show a hint.
        If eventArgs.Control = True And eventArgs.KeyCode = System.Windows.Forms.Keys.V Then
            Call Word_Clipboard_Check()

        End If

        Exit Sub
errhand:
        Call Error_Log("Error HTML1_KeyUp(): " & Err.Description)

    End Sub
    Public Sub Word_Clipboard_Check()

        On Error GoTo errhand

        Dim activeprocess As String
        activeprocess = ""

        ' Looks up the process that owns the clipboard. A case-insensitive match on its name shows
        ' the paste hint in Panel1.
        activeprocess = GetClipboardLocker(GetClipboardOwner())
        If InStr(1, activeprocess, "winword", vbTextCompare) > 0 Then
            lblinfo.Text = "Clipboard contains data copied from word. You may want to use the 'Paste From Microsoft Word' icon instead."
            Panel1.Visible = True

        End If

errhand:


    End Sub

    Public Sub Undo_Check()

        ' Reuses the shared notice panel. Button5 hides it again.
        lblinfo.Text = "Please use the 'Undo Toolbar Icon' to undo any changes. Ctrl-z or Ctrl-y only roll back major changes and may undo more than desired."
        Panel1.Visible = True

    End Sub

    Private Sub HTML1_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Try
            ' Caches the clipboard text whenever visibility changes. If the clipboard is busy or
            ' empty of text, the previous cached value stays.
            clipboardtext = Clipboard.GetText()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Command3_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command3.Click
        Dim regexp As New RegExp

        Try
            Dim objData As New DataObject()

            Dim pid As Integer
            Dim thisproc As Process
            Me.Cursor = Cursors.WaitCursor
            ' Starts the helper executable from the application folder without stealing focus.
            ' Shell returns its process id.
            pid = Shell(My.Application.Info.DirectoryPath & "\pcrspell64.exe APICLIP|XXX", AppWinStyle.NormalNoFocus, False)
            Do
                Try
                    ' GetProcessById throws once the helper has exited, which ends the wait.
                    ' Messages are pumped meanwhile.
                    thisproc = Process.GetProcessById(pid)
                Catch
                    Exit Do
                End Try
                DoEvents(True)
            Loop

            ' The paste runs only after the helper has finished preparing the clipboard.
            DHTMLedit1.Document.DomDocument.execCommand("Paste")

            DHTMLedit1.Document.Body.ScrollTop = 0
            Me.Cursor = Cursors.Default


        Catch
            ' Any failure is shown to the user instead of being logged.
            MsgBox(Err.Description)


        End Try


    End Sub

    Function Clean_Doc(ByVal strtoclean As String) As String

        Dim regexp As RegExp = New RegExp
        ' The html tag loses its attributes even without whitespace after the name. The other tags
        ' below need whitespace first, which keeps names apart.
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(html)[\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(body)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(p)[\s][\S\s]*?(\>)/ig", "<$2>")

        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(span)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(div)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(table)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(td)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(tr)[\s][\S\s]*?(\>)/ig", "<$2>")

        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(hr)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(br)[\s][\S\s]*?(\>)/ig", "<$2>")
        ' Example: "<b class=x>" becomes "<b>", while "<br>" and "<body>" are not matched here
        ' because no whitespace follows "b". The same applies to "<i>" versus "<img ...>".
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(b)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(li)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(ul)[\s][\S\s]*?(\>)/ig", "<$2>")

        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(i)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(h1)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(h2)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(h3)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(h4)[\s][\S\s]*?(\>)/ig", "<$2>")

        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(h5)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(h6)[\s][\S\s]*?(\>)/ig", "<$2>")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(h7)[\s][\S\s]*?(\>)/ig", "<$2>")

        ' Only style and xml blocks whose opening tag has no attributes are removed whole.
        strtoclean = regexp.RegReplace(strtoclean, "/(\<style\>)([\s\S]*?)(\</style\>)/ig", "")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<xml\>)([\s\S]*?)(\<\/xml>)/ig", "")

        ' Link tags are collapsed to a bare self-closing "<link />".
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(link)[\S\s]*?(\>)/ig", "<$2 />")


        ' Removes declarations and other "<!" markup, then comments, empty-or-closing o:p tags and
        ' meta tags.
        strtoclean = regexp.RegReplace(strtoclean, "/\<![\S\s]*?\>/ig", "")
        strtoclean = regexp.RegReplace(strtoclean, "/\<!--[\S\s]*?--\>/ig", "")
        strtoclean = regexp.RegReplace(strtoclean, "/\</*?o:p\>/ig", "")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(meta)[\S\s]*?(\>)/ig", "")

        ' Removes opening and closing tags with a v: or o: prefix, keeping the text between them.
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)([vo]:)[\S\s]*?(\>)/ig", "")
        strtoclean = regexp.RegReplace(strtoclean, "/(\<)(\/[vo]:)[\S\s]*?(\>)/ig", "")


        Return strtoclean
    End Function

    Private Sub Button5_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Button5.Click
        Panel1.Visible = False

    End Sub

    Private Sub DHTMLedit1_ProgressChanged(ByVal eventSender As Object, ByVal eventArgs As WebBrowserProgressChangedEventArgs) Handles DHTMLedit1.ProgressChanged
    End Sub


End Class
