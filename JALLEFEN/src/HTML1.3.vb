' Handles the toolbar and menu events of an HTML editing control, turning each click into an edit
' of the document shown in DHTMLedit1. Most handlers do nothing when m_readonly is 3, call
' Store_Undo before changing anything, then send an MSHTML editing command such as BOLD or
' FONTSIZE to the document. Every failure is caught and sent to Error_Log rather than raised.
' State shared between handlers: Timer3 acts as a re-entry guard for font-size changes, and
' currentimage is set by getImgSrc and later used by setImgSrc. Option Strict Off lets the
' late-bound DomDocument calls compile.
Option Strict Off
Option Explicit On

Imports JALLEFEN.modShared

Partial Public Class HTML1
	Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' OLE command ID for stopping a page load, passed to ExecWB before a file is opened.
    ''' </summary>
    Public Const OLECMDID_STOP As Integer = 23
    Private WithEvents activedoc As HtmlDocument

    Sub Address11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Address11.Click
        Try
            ' FORMATBLOCK wraps the block around the caret in the named format. There is no
            ' read-only check and no undo point here.
            DHTMLedit1.Document.DomDocument.execCommand("FORMATBLOCK", 1, "Address")
        Catch
            Error_Log("Error Address11_Click(): " & Err.Description)
        End Try

    End Sub

    Sub Autoclean11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Autoclean11.Click
        Try
            ' Flips the menu check and saves Autoclean to the registry: "Y" when it turns on, an
            ' empty string when it turns off.
            If Not Autoclean11.Checked Then
                SaveSetting("PCRecruiter", "Thin", "Autoclean", "Y")
                Autoclean11.Checked = True

            Else
                SaveSetting("PCRecruiter", "Thin", "Autoclean", "")
                Autoclean11.Checked = False

            End If
        Catch
            Error_Log("Error Autoclean11_Click(): " & Err.Description)
        End Try

    End Sub

    Sub BG11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BG11.Click
        Dim s As String

        Try
            ' Sets the dialog to black (OLE color 0) on each click, so it never opens at the last
            ' colour picked.
            CommonDialog1Color.Color = ColorTranslator.FromOle(0)
            If CommonDialog1Color.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            s = ""
            s = RGB2HTMLColor(CommonDialog1Color.Color.R, CommonDialog1Color.Color.G, CommonDialog1Color.Color.B)

            ' Uses the WebBrowser HtmlDocument's execCommand rather than DomDocument, and takes no
            ' undo point, unlike BGColor11_Click.
            DHTMLedit1.Document.execCommand("BACKCOLOR", True, s)

            Exit Sub
        Catch
            Error_Log("Error BG11_Click(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a "#RRGGBB" string by padding each channel's hex form to two digits. For example,
    ''' R=255, G=8, B=0 gives "FF", "08", "00", so the result is "#FF0800". Callers pass
    ''' Color.R/G/B, so each value is 0 to 255 and fits in two digits. On error the result is an
    ''' empty string.
    ''' </summary>
    Public Function RGB2HTMLColor(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As String
        Dim ss As String
        Dim sG As String
        Dim sB As String

        Try
            ss = Hex(R)
            If Len(ss) < 2 Then
                ss = "0" & ss
            End If
            sG = Hex(G)
            If Len(sG) < 2 Then
                sG = "0" & sG
            End If
            sB = Hex(B)
            If Len(sB) < 2 Then
                sB = "0" & sB
            End If

            RGB2HTMLColor = "#" & ss & sG & sB

            Exit Function
        Catch
            Error_Log("Error RGB2HTMLColor(): " & Err.Description)
            RGB2HTMLColor = ""
        End Try

    End Function

    Sub BGCLR11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BGCLR11.Click
        Dim s As String

        Try
            CommonDialog1Color.Color = ColorTranslator.FromOle(0)
            If CommonDialog1Color.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ' The undo point is stored only after the dialog is confirmed, so a cancel leaves the
            ' undo history unchanged.
            Store_Undo(False)

            s = ""
            s = RGB2HTMLColor(CommonDialog1Color.Color.R, CommonDialog1Color.Color.G, CommonDialog1Color.Color.B)

            ' Sets the bgColor attribute of the body for the whole page. BACKCOLOR, by contrast,
            ' only colours the selection.
            DHTMLedit1.Document.DomDocument.body.bgColor = s

            Exit Sub
        Catch
            Error_Log("Error BGCLR11_Click(): " & Err.Description)
        End Try

    End Sub

    Sub BGColor11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BGColor11.Click

        Dim s As String

        Try
            CommonDialog1Color.Color = ColorTranslator.FromOle(0)
            If CommonDialog1Color.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Call Store_Undo(False)

            s = ""
            s = RGB2HTMLColor(CommonDialog1Color.Color.R, CommonDialog1Color.Color.G, CommonDialog1Color.Color.B)

            DHTMLedit1.Document.execCommand("BACKCOLOR", True, s)

        Catch
            Error_Log("Error BGColor11_Click(): " & Err.Description)
        End Try

    End Sub

    Private Sub BGSound11_Click()

    End Sub

    Sub BImage11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BImage11.Click
        Dim s As String
        Dim guess As String

        Try
            guess = DHTMLedit1.Document.DomDocument.body.background
            If Len(guess) = 0 Then
                guess = "http://"
            End If

            s = InputBox("Enter a background image path (Use 'None' to delete image).", "Background Image", guess)

            ' InputBox returns an empty string on Cancel, so Cancel exits before an undo point is
            ' taken.
            If Len(s) = 0 Then
                Exit Sub
            End If

            Call Store_Undo(False)

            ' "none" in any letter case clears the background. Any other text is used as the path
            ' as typed.
            If UCase(s) = "NONE" Then

                DHTMLedit1.Document.DomDocument.body.background = ""

            Else

                DHTMLedit1.Document.DomDocument.body.background = s

            End If

            Exit Sub
        Catch
            Error_Log("Error BImage11_Click(): " & Err.Description)
        End Try

    End Sub

    Sub Bulleted11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Bulleted11.Click
        Try
            DHTMLedit1.Document.DomDocument.execCommand("FORMATBLOCK", 1, "Bulleted List")
        Catch
            Error_Log("Error Bulleted11_Click(): " & Err.Description)
        End Try

    End Sub

    Private Sub CancelCmd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelCMD.Click
        Try
            ' Only hides the Picture2 panel. The document is left as it is.
            Picture2.Visible = False

            Exit Sub
        Catch
            Error_Log("Error CancelCmd_Click(): " & Err.Description)
        End Try
    End Sub

    Sub Clean11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Clean11.Click
        Dim s As String
        Dim ss As String


        Try
            ' Gets the whole source, passes it through Clean_Doc and reloads the result with
            ' Navigate. There is no read-only check and no undo point.
            s = GetHTMLsource
            ss = Clean_Doc(s)
            Navigate(ss, True)
            Exit Sub
        Catch
            Error_Log("Error Clean11_Click(): " & Err.Description)
        End Try


    End Sub

    Private Sub Combo1_DropDownClosed(sender As Object, e As EventArgs) Handles Combo1.DropDownClosed
        Dim TempVar As Short
        Try
            ' Timer3 acts as a guard: while it is disabled, this handler returns at once.
            If Not Timer3.Enabled Then Exit Sub

            If m_readonly = 3 Then
                Exit Sub
            End If

            '- For current application, ignore keydown event by disabling the timer
            Timer3.Enabled = False
            ' Sizes are clamped to the HTML range 1 to 7. For example "12" becomes 7 and "0"
            ' becomes 2. A SelectedIndex of -1 throws here and is logged.
            TempVar = CShort(Microsoft.VisualBasic.Val(Combo1.Items.Item(Combo1.SelectedIndex)))
            If TempVar < 1 Then
                TempVar = 2
            End If
            If TempVar > 7 Then
                TempVar = 7
            End If
            ' After the clamp, TempVar is already within 1 to 7, so the IIf simply passes it on.
            DHTMLedit1.Document.DomDocument.execCommand("FONTSIZE", False, IIf(TempVar < 7, TempVar, 7))
            ' Messages are pumped while Timer3 is still off, so any re-entry triggered by the
            ' FONTSIZE command hits the guard and returns.
            Application.DoEvents()
            Threading.Thread.Sleep(0)
            Timer3.Enabled = True
            Exit Sub
        Catch
            Error_Log("Error Combo1_SelectedIndexChanged(): " & Err.Description)
            ' Timer3 is enabled again on the error path too. Otherwise the guard would block every
            ' later dropdown change.
            Timer3.Enabled = True
        End Try
    End Sub


    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged

    End Sub

    Private Sub Combo1_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.DropDown

    End Sub

    Private Sub Combo1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim TempVar As Integer
        Try
            ' Only Enter applies the size. The typed text goes to FONTSIZE without the 1 to 7
            ' clamp used by the dropdown.
            If KeyCode = CShort(System.Windows.Forms.Keys.Enter) Then
                TempVar = SafeCint(Combo1.Text)
                DHTMLedit1.Document.DomDocument.execCommand("FONTSIZE", 1, TempVar)
            End If
            Exit Sub
        Catch
            Error_Log("Error Combo1_KeyDown(): " & Err.Description)
        End Try
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim Change As Integer
        Try
            If m_readonly = 3 Then
                Exit Sub
            End If

            Store_Undo(False)

            ' A size of 0 (blank or non-numeric text) falls back to 3, so the Font constructor
            ' gets a positive size.
            Change = SafeCint(Combo1.Text)
            If (Val(Change) = 0) Then
                Change = 3
            End If
            Dim tempfont As Font
            ' The font is built in points from Text1's name and the Combo1 size, only to seed the
            ' dialog.
            tempfont = New Font(Text1.Text, Change)
            FontDialog1.Font = tempfont
            ' The dialog is limited to sizes 1 to 7 so its choice maps onto HTML font sizes. Any
            ' value outside that range after conversion becomes 2.
            FontDialog1.MinSize = 1
            FontDialog1.MaxSize = 7
            FontDialog1.AllowScriptChange = True
            If FontDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            Text1.Text = FontDialog1.Font.Name
            Change = SafeCint(FontDialog1.Font.Size)
            If Change > 7 Or Change < 1 Then Change = 2

            DHTMLedit1.Document.DomDocument.execCommand("FONTNAME", 1, Text1.Text)
            DHTMLedit1.Document.DomDocument.execCommand("FONTSIZE", 1, Change)
            ' Bold and italic are applied only when the chosen font has them. Styles the font
            ' lacks are left as they are in the document.
            If FontDialog1.Font.Bold Then DHTMLedit1.Document.DomDocument.execCommand("BOLD")
            If FontDialog1.Font.Italic Then DHTMLedit1.Document.DomDocument.execCommand("ITALIC")
            Combo1.Text = CStr(Change)

            Exit Sub
        Catch
            ' Unlike the other handlers, this one also shows the error to the user.
            MsgBox(Err.Description)
            Error_Log("Error Command1_Click(): " & Err.Description)

        End Try
    End Sub

    Private Sub butNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles butNew.Click
        Try
            If m_readonly = 3 Then
                Exit Sub
            End If
            Store_Undo(False)

            ' Loads an empty string through Navigate, after an undo point has been stored.
            Navigate("", True)

            Exit Sub
        Catch
            Error_Log("Error butNew_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click
        ' Command10 is the halt button shown in Command20_MouseDown. Clicking it calls
        ' cancelspellcheck.
        cancelspellcheck()

    End Sub

    Private Sub Command11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command11.Click
        Dim ds As DialogResult
        Try
            If m_readonly = 3 Then
                Exit Sub
            End If
            ' Here the undo point is stored before the open dialog, so it is taken even if the
            ' user cancels.
            Store_Undo(False)

            CommonDialog1.Filter = "HTML Documents (*.htm)|*.htm"
            CommonDialog1Save.Filter = "HTML Documents (*.htm)|*.htm"
            ds = CommonDialog1.ShowDialog()
            Cursor.Current = Cursors.WaitCursor
            ' The stop command is sent whether or not a file was chosen.
            MyWebExec.ExecWB(OLECMDID_STOP, 0)
            If ds <> System.Windows.Forms.DialogResult.Cancel Then
                ' Opens the chosen file as a URI. It then sets Tag to 1 and resets spacecount to
                ' 0.
                DHTMLedit1.Navigate(New System.Uri(CommonDialog1.FileName))
                DHTMLedit1.Tag = 1
                spacecount = 0
            End If
            Cursor.Current = Cursors.Default
            Exit Sub
        Catch
            Error_Log("Error Command11_Click(): " & Err.Description)
        End Try
    End Sub


    Private Sub Command12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command12.Click
        Dim s As String

        Try
            If m_readonly = 3 Then
                Exit Sub
            End If
            Store_Undo(False)

            ' Word_Clipboard_Check runs before the clipboard text is read.
            Call Word_Clipboard_Check()

            s = My.Computer.Clipboard.GetText

            ' If the clipboard text contains "<HTML" in any letter case, it replaces the whole
            ' document. Otherwise, Paste inserts it at the selection.
            If InStr(1, UCase(s), "<HTML") > 0 Then
                Navigate(s, True)
                Exit Sub

            End If

            DHTMLedit1.Document.DomDocument.execCommand("Paste")

            Exit Sub
        Catch
            Error_Log("Error Command12_Click(): " & Err.Description)

        End Try
    End Sub


    Private Sub Command13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command13.Click
        Try
            ' Prints the current page through ExecWB, showing the print dialog to the user first.
            MyWebExec.ExecWB(OLECMDID_PRINT, OLECMDEXECOPT_PROMPTUSER)
            Exit Sub
        Catch
            Error_Log("Error Command13_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub Command14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command14.Click
        Try
            If m_readonly = 3 Then
                Exit Sub
            End If
            DHTMLedit1.Document.DomDocument.execCommand("JUSTIFYRIGHT")

            Exit Sub
        Catch
            Error_Log("Error Command14_Click(): " & Err.Description)
        End Try
    End Sub


    Private Sub Command15_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command15.Click
        Dim s As String

        Try


            CommonDialog1.Filter = "HTML Documents (*.htm)|*.htm"
            CommonDialog1Save.Filter = "HTML Documents (*.htm)|*.htm"

            ' Saving needs no read-only check or undo point, since the document is not changed.
            If CommonDialog1Save.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

            s = GetHTMLsource
            Dim xFilename As String = CommonDialog1Save.FileName
            ' Writes the full source in unicode mode. A False result shows a translated hint about
            ' choosing another folder.
            Dim bSuccess As Boolean = Write_File(xFilename, s, enumfilemode.unicodemode)
            CommonDialog1Save.FileName = xFilename

            If bSuccess = False Then
                MsgBox(XLate("Could not save file to this location. Please try Desktop or Documents folder.", False, "", 0, ""))
            End If


            Exit Sub
        Catch
            Error_Log("Error Command15_Click(): " & Err.Description)

        End Try
    End Sub

    Private Sub Command16_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command16.Click
        Try
            If m_readonly = 3 Then
                Exit Sub
            End If
            Store_Undo(False)

            DHTMLedit1.Document.DomDocument.execCommand("UNDERLINE")

            Exit Sub
        Catch
            Error_Log("Error Command16_Click(): " & Err.Description)
        End Try
    End Sub


    Private Sub Command17_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command17.Click

        Try
            If m_readonly = 3 Then
                Exit Sub
            End If
            ' Run_Undo is called only when m_readonly is not 3.
            Run_Undo()

            Exit Sub
        Catch
            Error_Log("Error Command17_Click(): " & Err.Description)
        End Try
    End Sub


    Private Sub Command18_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command18.Click
        Try
            If m_readonly = 3 Then
                Exit Sub
            End If

            ' Opens the Format11 menu at the mouse position, converted to Command18's client
            ' coordinates.
            Format11.Show(Command18, Command18.PointToClient(Cursor.Position))
            Exit Sub
        Catch
            Error_Log("Error Command18_Click(): " & Err.Description)
        End Try
    End Sub


    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Try
            If m_readonly = 3 Then
                Exit Sub
            End If
            Store_Undo(False)

            DHTMLedit1.Document.DomDocument.execCommand("BOLD")

            Exit Sub
        Catch
            Error_Log("Error Command2_Click(): " & Err.Description)
        End Try
    End Sub


    ''' <summary>
    ''' The spell check starts on MouseDown rather than Click.
    ''' </summary>
    Private Sub Command20_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Command20.MouseDown
        Try
            If m_readonly = 3 Then
                Exit Sub
            End If

            Store_Undo(False)

            ' Timer3 is enabled along with the halt button, so font-size dropdown changes are not
            ' blocked while the check runs.
            Command10.Visible = True ' if you display halt button, make sure you hide it at other exits
            Timer3.Enabled = True

            Dim ssscript As Boolean = True
            Alt_Spell_Check(ssscript)
            Exit Sub
        Catch
            Error_Log("Error Command20_MouseDown(): " & Err.Description)
        End Try

    End Sub

    ''get the image object and source - source is empty if there is no image
    Public Function getImgSrc() As String()
        ' Returns a three-item array: 0 is the image src, 1 is the parent's href, 2 is the image's
        ' outer HTML.
        Dim variables(2) As String
        Dim img As mshtml.IHTMLElement


        Try
            ' Reads the first item of a control selection. If the selection is text, the cast
            ' fails and all three items stay Nothing.
            img = CType(DHTMLedit1.Document.DomDocument.selection.createRange(), mshtml.IHTMLControlRange).item(0)
            ' Saved in currentimage so that setImgSrc can later replace this exact element.
            currentimage = img

            variables(0) = img.getAttribute("src", 0).ToString ' get image full path
            ' If reading href fails, the exception leaves items 1 and 2 as Nothing while item 0
            ' keeps the src.
            variables(1) = img.parentElement.getAttribute("href", 0).ToString 'get link source
            variables(2) = img.outerHTML

            getImgSrc = variables
        Catch e As Exception 'Return empty values on error 
            ' Returns whatever was filled before the error. Len of Nothing is 0, so callers treat
            ' an unfilled src as "no image".
            getImgSrc = variables
        End Try
    End Function
    ''' <summary>
    ''' Replaces the element last stored by getImgSrc with the given markup. If the image sits
    ''' inside an &lt;a&gt;, the whole link is replaced, so the new markup must carry any link
    ''' itself.
    ''' </summary>
    Public Sub setImgSrc(imgsrc As String)
        Try
            ' tagName is lowercased so that "A" and "a" both count as a link.
            If LCase(currentimage.parentElement.tagName) = "a" Then
                currentimage.parentElement.outerHTML = imgsrc
            Else
                currentimage.outerHTML = imgsrc
            End If

        Catch e As Exception

        End Try
    End Sub
    Private Sub Command21_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command21.Click

        Try

            If m_readonly = 3 Then
                Exit Sub
            End If

            Store_Undo(False)

            '- If either source or link then edit them in the popup
            If Len(getImgSrc(0)) > 0 Then
                Dim frmImg As New frmInsertImg
                frmImg.opener = Me
                frmImg.existing = True
                Dim variables(2) As String
                variables = getImgSrc()
                frmImg.surl = variables(0)
                frmImg.href = variables(1)
                frmImg.img = variables(2)
                ' The dialog is modal and is given this control as opener, so it can call back
                ' into this control.
                frmImg.ShowDialog()
            Else
                ' With no image selected, CREATELINK with the UI flag set shows the browser's own
                ' link dialog.
                DHTMLedit1.Document.DomDocument.execCommand("CREATELINK", 1)
            End If

            Exit Sub
        Catch
            Error_Log("Error Command21_Click(): " & Err.Description)
        End Try
    End Sub


    Private Sub Command22_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command22.Click

        'bring up dialog to import a formatted image
        Try

            If m_readonly = 3 Then
                Exit Sub
            End If

            Store_Undo(False)

            Dim frmImg As New frmInsertImg
            frmImg.opener = Me

            '- If image source exists then edit it
            If Len(getImgSrc(0)) > 0 Then
                frmImg.existing = True
                Dim variables(2) As String
                variables = getImgSrc()
                frmImg.surl = variables(0)
                frmImg.href = variables(1)
                frmImg.img = variables(2)
            End If
            frmImg.ShowDialog()
            Exit Sub

        Catch
            Error_Log("Error Command22_Click(): " & Err.Description)
        End Try
    End Sub


    Private Sub Command23_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command23.Click
        Try
            If m_readonly = 3 Then
                Exit Sub
            End If

            ' Opens the Edit11 menu at the mouse position, converted to Command23's client
            ' coordinates.
            Edit11.Show(Command23, Command23.PointToClient(Cursor.Position))
            Exit Sub
        Catch
            Error_Log("Error Command23_Click(): " & Err.Description)
        End Try
    End Sub

End Class
