' Event handlers for an HTML editor user control whose toolbar buttons and menu items act on the
' document hosted in DHTMLedit1. Formatting commands go either straight to the DOM through
' execCommand or through MyWebExec. Most edits that change content first call Store_Undo so they
' can be reverted, and many return early when m_readonly is 3. The search buttons share the
' searchword field: Command35 sets it and Command36 reuses it. The attachment buttons keep List2
' free of duplicate paths and refresh its totals through Update_Attach_Stats after each change.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports SerialObject
Imports Microsoft.Win32
Imports System.Web.HttpUtility
Imports System.Text.RegularExpressions
Imports mshtml
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class HTML1
	Inherits System.Windows.Forms.UserControl

	Private Sub Command24_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command24.Click

		Try
			' When m_readonly is 3 the click does nothing, and no undo snapshot is taken.
			If m_readonly = 3 Then
				Exit Sub
			End If
			' The undo snapshot is taken here, before the table handler runs, so the table
			' insertion can be reverted.
			Store_Undo(False)
			Call Table11_Click(Table11, New System.EventArgs())

		Catch ex As Exception
			Error_Log("Error Command24_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command25_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command25.Click
		Try
			' The button hides itself once pressed, and the regular toolbar comes back through
			' Show_Buttons.
			Command25.Visible = False
			Show_Buttons()
			enable_design_mode()
			' Reloads the editor from the text held in Text2, then sets the view flags to the edit
			' view: Tag 1, only EditHTML11 checked, and Text2 hidden.
			Navigate(Text2.Text, True)

			DHTMLedit1.Tag = 1
			WebPage11.Checked = False
			Source11.Checked = False

			DHTMLedit1.Visible = True

			If Source11.Checked = True Then
				Navigate(Text2.Text, True)
			End If

			DHTMLedit1.Tag = 1
			WebPage11.Checked = False
			Source11.Checked = False
			EditHTML11.Checked = True
			Text2.Visible = False
			Text2.Visible = False
			enable_design_mode()

			' Timer3 starts only after the view switch is complete.
			Timer3.Enabled = True

		Catch ex As Exception
			Error_Log("Error Command25_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command26_Click()

		Try

			Const qt As String = """"
			Dim X As Object
			Dim ctrlname, s As String
			Dim i As Integer

			' Builds a single quoted string literal. For each control with a non-empty caption it
			' appends "<name>" & xlate("name") & "</name>", which wraps the name's translation in
			' a tag of that name.
			s = qt
			For Each X In Controls
				ctrlname = ""
				ctrlname = X.caption
				If Len(ctrlname) > 0 Then
					i = i + 1
					s = s & "<" & ctrlname & ">" & qt & " & xlate(" & qt & ctrlname & qt & ")" & " & " & qt & "</" & ctrlname & ">"
					' Every tenth entry closes the literal and adds " & _" and a line break, then
					' opens a new literal. For example, at i = 10 the text is split so that each
					' source line holds at most ten entries.
					If i Mod 10 = 0 Then
						s = s & qt & " & _" & vbCrLf & qt
					End If
				End If
			Next X

			s = s & qt

		Catch ex As Exception
			Error_Log("Error Command26_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command31_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command31.Click
		Try

			' The dialog is preset to black (OLE colour 0) each time, so it does not open on the
			' previous pick.
			CommonDialog1Color.Color = ColorTranslator.FromOle(0)
			If CommonDialog1Color.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
				Exit Sub
			End If
			Dim s As String = ""
			' The chosen colour goes into Tcolor as text built by RGB2HTMLColor from its red,
			' green and blue bytes. It is not applied to the document here.
			s = RGB2HTMLColor(CommonDialog1Color.Color.R, CommonDialog1Color.Color.G, CommonDialog1Color.Color.B)
			Tcolor.Text = s

		Catch ex As Exception
			Error_Log("Error Command31_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command32_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command32.Click
		Try
			' When the first list entry is the literal "Name: Print_Date", the token is taken from
			' Fields at the selected index instead of the item's own text. Either way it is
			' wrapped in [[ ]] and pasted at the caret.
			If List1.Items.Item(0) = "Name: Print_Date" Then
				InsertHTML("[[" & Fields(List1.SelectedIndex) & "]]")
			Else
				InsertHTML("[[" & List1.SelectedItem.ToString & "]]")
			End If
			Picture3.Visible = False
		Catch ex As Exception
			Error_Log("Error Command32_Click(): " & Err.Description)
		End Try
	End Sub
	''' <summary>
	''' Pastes raw HTML over the current selection range, or at the caret when nothing is selected.
	''' The undo snapshot is stored first so that the paste can be undone.
	''' </summary>
	Public Sub InsertHTML(ByVal html As String)
		Try
			Store_Undo(False)
			DirectCast(DirectCast(DHTMLedit1.Document.DomDocument.selection, IHTMLSelectionObject).createRange(), IHTMLTxtRange).pasteHTML(html)
		Catch ex As Exception
			Error_Log("InsertHTML: " & Err.Description)
		End Try
	End Sub
	Private Sub Command35_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command35.Click
		Try
			Dim lflags As Integer

			' searchword is shared with Command36, which uses it to find the next match. An empty
			' search box leaves the stored word unchanged and exits.
			searchword = Text3.Text

			If Len(searchword) = 0 Then
				Exit Sub
			End If

			Dim thisrange As IHTMLTxtRange
			thisrange = CType(CType(DHTMLedit1.Document.DomDocument.selection, IHTMLSelectionObject).createRange(), IHTMLTxtRange)

			' findText searches forward from the current selection range with no match flags. On
			' success the range is moved onto the match, and select() highlights it.
			If thisrange.findText(searchword, 2, 0) = True Then
				thisrange.select()
			Else
				MsgBox("Match not found.", MsgBoxStyle.OkOnly, "Control Pack")

				Exit Sub
			End If

		Catch ex As Exception
			Error_Log("Error Command35_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command36_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command36.Click
		Try
			Dim thisrange As IHTMLTxtRange
			' Starts from the current selection, which is normally the previous match.
			thisrange = CType(CType(DHTMLedit1.Document.DomDocument, HTMLDocument).selection.createRange(), IHTMLTxtRange)
			' Finding the word again and collapsing to the end of that range puts the search start
			' just past the current match. Without this, the next findText would return the same
			' occurrence.
			thisrange.findText(searchword, 2, 0)
			thisrange.select()
			thisrange.collapse(False)
			If thisrange.findText(searchword, 2, 0) = True Then
				thisrange.select()
			Else
				MsgBox("End of document.", MsgBoxStyle.OkOnly, "Control Pack")
				Exit Sub
			End If

		Catch ex As Exception
			Error_Log("Error Command36_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command37_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command37.Click
		Try
			Picture4.Visible = False

		Catch ex As Exception
			Error_Log("Error Command37_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command38_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command38.Click
		Try
			Dim dName, xdir As String

			xdir = xlate("Please Select a Directory")
			' An empty result from DropDir means no folder was chosen, so nothing is changed.
			dName = DropDir(xdir)
			If Len(dName) = 0 Then
				Exit Sub
			End If
			SENTITEMPATH = dName
			' The folder is kept in SENTITEMPATH for this session and written to the per-user
			' settings store through SaveSetting so later sessions can read it. Check2 is then
			' ticked.
			SaveSetting("PCRecruiter", "Thin", "SentItemPath", dName)
			Check2.Checked = True

		Catch ex As Exception
			Error_Log("Error Command38_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command39_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command39.Click
		Try
			System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
			' The path is wrapped in quotes so explorer.exe receives folder names with spaces as
			' one argument.
			Shell("explorer.exe """ & SENTITEMPATH & """", vbNormalFocus)
			System.Windows.Forms.Cursor.Current = Cursors.Default

		Catch ex As Exception
			Error_Log("Error Command39_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click

		Try
			If m_readonly = 3 Then
				Exit Sub
			End If
			DHTMLedit1.Document.domdocument.execCommand("JUSTIFYCENTER")

		Catch ex As Exception
			Error_Log("Error Command4_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command41_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command41.Click

		Try

			Dim i As Integer
			CommonDialog1.FileName = ""
			CommonDialog1Save.FileName = ""

			CommonDialog1.Filter = "All Files (*.*)|*.*"
			CommonDialog1Save.Filter = "All Files (*.*)|*.*"
			' Multiselect lets several files be added in one pass. The save dialog's name and
			' filter are reset here too.
			CommonDialog1.Multiselect = True

			If CommonDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
				Exit Sub
			End If

			System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
			For i = 0 To CommonDialog1.FileNames.Count - 1
				' Each path is added only if it is not already listed. CheckList compares paths
				' case-insensitively.
				If Not CheckList(CommonDialog1.FileNames(i)) Then
					List2.Items.Add(CommonDialog1.FileNames(i))
				End If
			Next

			Update_Attach_Stats()
			System.Windows.Forms.Cursor.Current = Cursors.Default

		Catch ex As Exception
			Error_Log("Error Command41_Click(): " & Err.Description)
		End Try
	End Sub

	''' <summary>
	''' Returns True when filename matches an entry in List2, ignoring case. Returns False when the
	''' list is empty, when no entry matches, or when an error is logged.
	''' </summary>
	Function CheckList(filename As String) As Boolean
		Try
			Dim i As Integer
			For i = 0 To List2.Items.Count - 1
				If LCase(filename) = LCase(List2.Items(i)) Then
					CheckList = True
					Exit Function
				End If
			Next

		Catch ex As Exception
			Error_Log("Error CheckList(): " & Err.Description)
		End Try
	End Function
	Private Sub Command42_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command42.Click
		Try
			Dim i As Integer
			' Removes the selected items from the last to the first, because SelectedItems shrinks
			' after each removal and a forward loop would skip entries.
			For i = List2.SelectedItems.Count - 1 To 0 Step -1
				List2.Items.Remove(List2.SelectedItems(i))
			Next

			Update_Attach_Stats()

		Catch ex As Exception
			Error_Log("Error Command42_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub lbEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lbedit.Click


		Try
			' controlinit is cleared before the m_readonly check, so it is reset even when the
			' edit toggle is refused.
			controlinit = False
			If m_readonly = 3 Then
				Exit Sub
			End If
			' Toggles design mode through the EditHTML11 handler, then cancels any running spell
			' check.
			Call EditHTML11_Click(EditHTML11, New System.EventArgs())
			Call cancelspellcheck()

		Catch ex As Exception
			Error_Log("Error lbEdit_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click


		Try
			If m_readonly = 3 Then
				Exit Sub
			End If
			Store_Undo(False)

			' Shows the ScreenFont11 menu at the mouse position, converted to Command5's client
			' coordinates. The undo snapshot is taken before a font is chosen.
			ScreenFont11.Show(Command5, Command5.PointToClient(Cursor.Position))

		Catch ex As Exception
			Error_Log("Error Command5_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click

		Try
			DHTMLedit1.Document.domdocument.execCommand("Copy")

		Catch ex As Exception
			Error_Log("Error Command6_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click

		Try
			If m_readonly = 3 Then
				Exit Sub
			End If
			Store_Undo(False)
			DHTMLedit1.Document.domdocument.execCommand("Cut")

		Catch ex As Exception
			Error_Log("Error Command7_Click(): " & Err.Description)
		End Try
	End Sub

	Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click

		Try
			If m_readonly = 3 Then
				Exit Sub
			End If
			Store_Undo(False)

			DHTMLedit1.Document.domdocument.execCommand("ITALIC")

		Catch ex As Exception
			Error_Log("Error Command8_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click

		Try
			If m_readonly = 3 Then
				Exit Sub
			End If
			DHTMLedit1.Document.domdocument.execCommand("JUSTIFYLEFT")

		Catch ex As Exception
			Error_Log("Error Command9_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub CommandButton1_Click()
		Try
			Dim X As Object
			Dim ctrlname, s As String
			s = ""
			ctrlname = ""
			For Each X In Controls
				ctrlname = ""
				' Reads each control's Text through late binding and joins the non-empty values
				' with <br> tags.
				ctrlname = X.text
				If Len(ctrlname) > 0 Then
					s = s & "<br>" & ctrlname
				End If
			Next X
			' Writes the collected text straight into the editor's DOM document.
			DHTMLedit1.Document.domdocument.write(s)

		Catch ex As Exception
			Error_Log("Error CommandButton1_Click(): " & Err.Description)
		End Try
	End Sub

	Public Sub Copy11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Copy11.Click
		Try
			' The clipboard commands run through ExecWB with the don't-prompt option, so no dialog
			' appears.
			MyWebExec.ExecWB(OLECMDID_COPY, OLECMDEXECOPT_DONTPROMPTUSER)

		Catch ex As Exception
			Error_Log("Error Copy11_Click(): " & Err.Description)
		End Try

	End Sub
	Public Sub Cut11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cut11.Click

		Try
			Store_Undo(False)
			MyWebExec.ExecWB(OLECMDID_CUT, OLECMDEXECOPT_DONTPROMPTUSER)

		Catch ex As Exception
			Error_Log("Error Cut11_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub Delcells11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Delcells11.Click
		Try
			' The table row, column and cell deletions go through MyWebExec.execCommand with DECMD
			' command ids. They act on the table at the current selection, and none of them stores
			' an undo snapshot first.
			MyWebExec.execCommand(DECMD_DELETECELLS, 0)

		Catch ex As Exception
			Error_Log("Error Delcells11_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub Delcolumn11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Delcolumn11.Click
		Try
			MyWebExec.execCommand(DECMD_DELETECOLS, 0)

		Catch ex As Exception
			Error_Log("Error Delcolumn11_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub Delete11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Delete11.Click
		Try
			DHTMLedit1.Document.domdocument.execCommand("DELETE")

		Catch ex As Exception
			Error_Log("Error Delete11_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub DelRows11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DelRows11.Click

		Try
			MyWebExec.execCommand(DECMD_DELETEROWS, 0)

		Catch ex As Exception
			Error_Log("Error DelRows11_Click(): " & Err.Description)
		End Try
	End Sub

	Private Sub DHTMLEdit1_DocumentCompleted(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles DHTMLedit1.DocumentCompleted
		Dim url As String = eventArgs.Url.ToString
		Try

			' DocumentComplete is set to the string "YES" and activedoc is pointed at the new
			' document, so other code can tell the load has finished.
			DocumentComplete = "YES"
			activedoc = DHTMLedit1.Document


			' Design mode is switched on after every completed load, so each newly navigated page
			' is editable.
			enable_design_mode()

		Catch ex As Exception
			Error_Log("Error DHTMLEdit1_DocumentCompleted(): " & Err.Description)
		End Try

	End Sub
	Public Sub Directory11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Directory11.Click

		Try
			DHTMLedit1.Document.domdocument.execCommand("FORMATBLOCK", 1, "Directory List")

		Catch ex As Exception
			Error_Log("Error Directory11_Click(): " & Err.Description)
		End Try
	End Sub

	Public Sub EditHTML11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EditHTML11.Click

		Try

			Dim objDoc As HTMLDocument

			objDoc = DHTMLedit1.Document.domdocument

			' Toggles editing: design mode is turned off, with the control border removed, when
			' GetDesignMode reports "on", and turned on otherwise.
			If LCase(GetDesignMode()) = "on" Then
				disable_design_mode()
				Me.BorderStyle = 0
			Else
				enable_design_mode()
			End If

			DHTMLedit1.Visible = True


			' When the source view was active, the editor is reloaded from Text2 first, so edits
			' made in the source text carry over before the flags switch to the edit view.
			If Source11.Checked = True Then
				Navigate(Text2.Text, True)
			End If

			DHTMLedit1.Tag = 1
			WebPage11.Checked = False
			Source11.Checked = False
			EditHTML11.Checked = True
			Text2.Visible = False

		Catch ex As Exception
			Error_Log("Error EditHTML11_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub FG11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FG11.Click

		Try

			CommonDialog1Color.Color = ColorTranslator.FromOle(0)
			If CommonDialog1Color.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
				Exit Sub
			End If
			Dim s As String = ""
			s = RGB2HTMLColor(CommonDialog1Color.Color.R, CommonDialog1Color.Color.G, CommonDialog1Color.Color.B)

			' Applies the picked colour as the foreground colour of the selection. The dialog is
			' preset to black in the same way as in Command31.
			DHTMLedit1.Document.execcommand("ForeColor", False, s)

		Catch ex As Exception
			Error_Log("Error FG11_Click(): " & Err.Description)
		End Try
	End Sub
	Private Sub Find11_Click()

		Try
			MyWebExec.execCommand(DECMD_FINDTEXT, 1)

		Catch ex As Exception
			Error_Log("Error Find11_Click(): " & Err.Description)
		End Try
	End Sub

	Public Sub FindWord11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FindWord11.Click
		Try

			' The search panel is placed over the editor's top-left corner, and focus goes to its
			' text box so the user can type at once.
			Picture4.Left = DHTMLedit1.Left
			Picture4.Top = DHTMLedit1.Top
			Picture4.Visible = True
			Text3.Focus()

		Catch ex As Exception
			Error_Log("Error FindWord11_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub Formatted11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Formatted11.Click

		Try
			' Each block-format item passes the block format name as the FORMATBLOCK value, which
			' changes the block holding the selection. Only Directory11 passes 1 instead of True
			' as the second argument.
			DHTMLedit1.Document.execcommand("FORMATBLOCK", True, "Formatted")

		Catch ex As Exception
			Error_Log("Error Formatted11_Click(): " & Err.Description)
		End Try
	End Sub

	Public Sub Heading1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Heading1.Click

		Try
			DHTMLedit1.Document.execcommand("FORMATBLOCK", True, "Heading 1")

		Catch ex As Exception
			Error_Log("Error Heading1_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub Heading2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Heading2.Click

		Try
			DHTMLedit1.Document.execcommand("FORMATBLOCK", True, "Heading 2")

		Catch ex As Exception
			Error_Log("Error Heading2_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub Heading3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Heading3.Click

		Try
			DHTMLedit1.Document.execcommand("FORMATBLOCK", True, "Heading 3")

		Catch ex As Exception
			Error_Log("Error Heading3_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub Heading4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Heading4.Click

		Try
			DHTMLedit1.Document.execcommand("FORMATBLOCK", True, "Heading 4")

		Catch ex As Exception
			Error_Log("Error Heading4_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub Heading5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Heading5.Click

		Try
			DHTMLedit1.Document.execcommand("FORMATBLOCK", True, "Heading 5")

		Catch ex As Exception
			Error_Log("Error Heading5_Click(): " & Err.Description)
		End Try
	End Sub
	Public Sub Heading6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Heading6.Click

		Try
			DHTMLedit1.Document.execcommand("FORMATBLOCK", True, "Heading 6")

		Catch ex As Exception
			Error_Log("Error Heading6_Click(): " & Err.Description)
		End Try
	End Sub

End Class
