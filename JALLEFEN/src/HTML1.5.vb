' Hosts an HTML editor in a user control: menu and button handlers send editing commands to the
' hosted DHTML control, either through its document's execCommand or through MyWebExec, the
' ActiveX instance captured in Init_Controls. Handlers run their work inside Try and report
' failures to Error_Log tagged with the handler name, and several call Store_Undo before changing
' the document. Startup is ordered: UserControl_Initialize navigates to a blank page, Timer2 polls
' until GetHTMLsource returns content, then runs Init_Controls once, sets initialized, enables
' Timer3, navigates and focuses. Timer3 then keeps the view menu checks and the font boxes in step
' with the editor's design mode, gated by the shared flags controlinit, suspendfont and
' spellcheck.
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class HTML1
	Inherits System.Windows.Forms.UserControl
	''' <summary>
	''' OLE command identifiers handed to MyWebExec.ExecWB, for example SELECTALL in
	''' SelectAll11_Click and CLOSE in UserControl_Hide.
	''' </summary>
	Public Const OLECMDID_COPY As Integer = 12
	Public Const OLECMDID_CUT As Integer = 11
	Public Const OLECMDID_SELECTALL As Integer = 17
	Private Const SWP_FRAMECHANGED As Integer = &H20
	Public Const OLECMDID_CLOSE As Integer = 45
	Public Const OLECMDID_STOPDOWNLOAD As Integer = 30

	''' <summary>
	''' Store_Undo(False) runs before InsertHTML, so the call comes ahead of the change to the
	''' document.
	''' </summary>
	Public Sub HR11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HR11.Click
		Try
			Store_Undo(False)
			InsertHTML("<HR>")
		Catch ex As Exception
			Error_Log("Error HR11_Click(): " & Err.Description)
		End Try
	End Sub
	
	Public Sub Indent22_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Indent22.Click
		Try
			Store_Undo(False)
			' The second argument False asks for no dialog, and the value 1 is passed through to
			' the INDENT command.
			DHTMLedit1.Document.execCommand("INDENT", False, 1)
		Catch ex As Exception
			Error_Log("Error Indent22_Click(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Cell, column, merge and split operations go through MyWebExec with DECMD constants. These
	''' handlers do not call Store_Undo first.
	''' </summary>
	Public Sub InsCell11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles InsCell11.Click
		Try
			MyWebExec.execCommand(DECMD_INSERTCELL, 0)
		Catch ex As Exception
			Error_Log("Error InsCell11_Click(): " & Err.Description)
		End Try
	End Sub
	
	Public Sub InsColumn11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles InsColumn11.Click
		Try
			MyWebExec.execCommand(DECMD_INSERTCOL, 0)
		Catch ex As Exception
			Error_Log("Error InsColumn11_Click(): " & Err.Description)
		End Try
	End Sub
	
	Public Sub InsRow11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles InsRow11.Click
		Try
			' Unlike the cell and column handlers, row insertion goes through the document's own
			' execCommand rather than MyWebExec.
			DHTMLedit1.Document.DomDocument.execCommand("INSERTROW")
		Catch ex As Exception
			Error_Log("Error InsRow11_Click(): " & Err.Description)
		End Try
	End Sub
	
	Private Sub List1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick
		Try
			' DoEvents lets pending messages from the double click finish before Command32_Click
			' runs, which is handed Nothing for both sender and arguments.
			System.Windows.Forms.Application.DoEvents()
			Command32_Click((Nothing), (Nothing))
		Catch ex As Exception
			Error_Log("Error List1_DblClick(): " & Err.Description)
		End Try
	End Sub
	
	Private Sub List2_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List2.DoubleClick
		MsgBox(List2.SelectedItem, MsgBoxStyle.OkOnly, "File Selection")
	End Sub
	
	Public Sub MenuList11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuList11.Click
		Try
			'UPGRADE_WARNING: Couldn't resolve default property of object DHTMLedit1.Document.execCommand. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			DHTMLedit1.Document.DomDocument.execCommand("FORMATBLOCK", 1, "Menu List")
		Catch ex As Exception
			Error_Log("Error MenuList11_Click(): " & Err.Description)
		End Try
	End Sub
	
	Public Sub Merge11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Merge11.Click
		Try
			MyWebExec.execCommand(DECMD_MERGECELLS, 0)
		Catch ex As Exception
			Error_Log("Error Merge11_Click(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Applies the Normal block format, then round-trips the whole body through innerHTML to turn
	''' every paragraph tag into a div, so the rewrite covers the entire document and not just the
	''' selection.
	''' </summary>
	Public Sub Normal11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Normal11.Click
		Dim L As String
		Dim G As New RegExp
		
		Try
			'UPGRADE_WARNING: Couldn't resolve default property of object DHTMLedit1.Document.execCommand. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			DHTMLedit1.Document.DomDocument.execCommand("FORMATBLOCK", 1, "Normal")
			L = DHTMLedit1.Document.DomDocument.body.innerHTML
			' Group 3 carries the attributes across, so "<P align=center>" becomes "<div
			' align=center>". The \b after p keeps tags such as <pre> from matching, since the
			' next character "r" continues the word.
			L = G.RegReplace(L, "/(\<)(p)(\b[\S\s]*?)(\>)/ig", "$1div$3$4")
			L = G.RegReplace(L, "/\<\/p\>/ig", "</div>")
			DHTMLedit1.Document.DomDocument.body.innerHTML = L
		Catch ex As Exception
			Error_Log("Error Normal11_Click(): " & Err.Description)
		End Try
	End Sub
	
	Public Sub Numbered11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Numbered11.Click
		Try
			'UPGRADE_WARNING: Couldn't resolve default property of object DHTMLedit1.Document.execCommand. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			DHTMLedit1.Document.DomDocument.execCommand("FORMATBLOCK", 1, "Numbered List")
		Catch ex As Exception
			Error_Log("Error Numbered11_Click(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Builds a table from the Picture2 panel fields Twidth, Tcols, Trows, Tborder and Tcolor, then
	''' inserts it at the caret. Picture2 is hidden first.
	''' </summary>
	Private Sub OkCmd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKcmd.Click
		Dim S, sc As String
		Dim TD As String = ""
		Dim TR As String = ""
		Dim e As String
		Dim Unit_Renamed As String
		Dim tx, ty As Integer
		
		Try
			Picture2.Visible = False
			
			System.Windows.Forms.Application.DoEvents()
			' A trailing % marks a percentage width. Cells then share 100 percent; otherwise they
			' share the numeric width.
			If VB.Right(Twidth.Text, 1) = "%" Then
				Unit_Renamed = "%"
			Else
				Unit_Renamed = ""
			End If
			
			' Worked case: Twidth "80%" with 3 columns gives sc "100", and CShort(100/3) gives
			' "33%" per cell. Twidth "600" with 4 columns gives "150" per cell, which carries no
			' unit.
			If Unit_Renamed = "%" Then
				sc = "100"
			Else
				sc = Twidth.Text
			End If
			
			'UPGRADE_WARNING: Couldn't resolve default property of object Val(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			e = CStr(CShort(Val(CStr(CDbl(FormatNo(sc)) / Val(Tcols.Text))))) & Unit_Renamed
			' The background colour attribute is added only when a colour is entered. Its trailing
			' space keeps it apart from the WIDTH attribute that follows.
			If Len(Tcolor.Text) > 0 Then
				TD = "BGCOLOR=" & Tcolor.Text & " "
			End If
			' The table element itself keeps the raw Twidth text, including any % sign.
			S = "<DIV><TABLE CELLSPACING=1 CELLPADDING=1 WIDTH=" & Chr(34) & Twidth.Text & Chr(34) & " STYLE=" & Chr(34) & "border-collapse:collapse;border-style:solid;border-width:" & Tborder.Text & "px;border-color:#000000" & Chr(34) & ">"
			' Produces Trows by Tcols empty cells, each 20 high with the same colour, width and
			' border. A count that converts to 0 yields a table with no rows or no cells.
			For tx = 1 To SafeCint(Trows.Text)
				TR = TR & "<TR>"
				For ty = 1 To SafeCint(Tcols.Text)
					TR = TR & "<TD " & TD & "WIDTH=" & Chr(34) & CStr(e) & Chr(34) & " HEIGHT=" & Chr(34) & "20" & Chr(34) & " STYLE=" & Chr(34) & ";border-style:solid;border-width:" & Tborder.Text & "px;border-color:#000000" & Chr(34) & "></TD>"
				Next 
				TR = TR & "</TR>"
			Next 
			
			' e is reused for the closing markup. An empty div with a non-breaking space follows
			' the table so there is a block after it.
			e = "</TABLE></DIV><DIV>&nbsp;</DIV>"
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			InsertHTML(S & TR & e)
			
			'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Catch ex As Exception
			Error_Log("Error OkCmd_Click(): " & Err.Description)
		End Try
	End Sub
	
	Public Sub OutDent22_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OutDent22.Click
		Try
			'UPGRADE_WARNING: Couldn't resolve default property of object DHTMLedit1.Document.execCommand. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			DHTMLedit1.Document.DomDocument.execCommand("OUTDENT")
		Catch ex As Exception
			Error_Log("Error OutDent22_Click(): " & Err.Description)
		End Try
	End Sub
	
	Public Sub Paste11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Paste11.Click
		Try
			Store_Undo(False)
			' Store_Undo runs before Command12_Click does the paste, passing Command12 as the
			' sender.
			Call Command12_Click(Command12, New System.EventArgs())
		Catch ex As Exception
			Error_Log("Error Paste11_Click(): " & Err.Description)
		End Try
	End Sub
	
	Public Sub SelectAll11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SelectAll11.Click
		Try
			'UPGRADE_WARNING: Couldn't resolve default property of object MyWebExec.ExecWB. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			MyWebExec.ExecWB(OLECMDID_SELECTALL, OLECMDEXECOPT_DONTPROMPTUSER)
		Catch ex As Exception
			Error_Log("Error SelectAll11_Click(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Switches to source view. Timer3 is stopped because each tick rewrites the EditHTML11 and
	''' WebPage11 checks, which would undo the menu state set here.
	''' </summary>
	Public Sub Source11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Source11.Click
		Try
			' Failure to delete lastdoc, for example when it does not exist, is ignored so the
			' view switch still happens.
			Try
				Kill(lastdoc)
			Catch
			End Try
			Timer3.Enabled = False
			WebPage11.Checked = False
			Source11.Checked = True
			EditHTML11.Checked = False
			Hide_Buttons()
			Command25.Visible = True
			' Raised far above the TextBox default of 32767 characters so long documents fit in
			' the source box.
			Text2.MaxLength = 50000000
			Text2.Text = GetHTMLsource
			Text2.SelectionStart = 0
			Text2.SelectionLength = 0
			Text2.Visible = True
			DHTMLedit1.Visible = False
		Catch ex As Exception
			Error_Log("Error Source11_Click(): " & Err.Description)
		End Try
	End Sub
	
	Public Sub Split11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Split11.Click
		Try
			MyWebExec.execCommand(DECMD_SPLITCELL, 0)
			
		Catch ex As Exception
			Error_Log("Error Split11_Click(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Toggles the table panel at a fixed spot. 3000 twips is 200 pixels at 96 dpi, and it is
	''' brought to the front so the editor does not cover it.
	''' </summary>
	Public Sub Table11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Table11.Click
		Try
			Picture2.Top = 56
			Picture2.Left = VB6.TwipsToPixelsX(3000)
			If Picture2.Visible Then
				Picture2.Visible = False
			Else
				Picture2.Visible = True
			End If
			Picture2.BringToFront()
		Catch ex As Exception
			Error_Log("Error Table11_Click(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Has no Handles clause. An empty reply, which is also what Cancel returns, leaves the title
	''' alone, while "none" in any letter case clears it.
	''' </summary>
	Private Sub Title11_Click()
		Dim rtn As String
		
		Try
			rtn = InputBox("Enter a title (Use 'None' for blank title).", "Title", DHTMLedit1.Document.Title)
			If Len(rtn) = 0 Then Exit Sub
			If UCase(rtn) = "NONE" Then
				'UPGRADE_WARNING: Could not resolve the default property of object DHTMLedit1.Document.DomDocument. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DHTMLedit1.Document.DomDocument.body.Document.Title = ""
			Else
				'UPGRADE_WARNING: Couldn't resolve default property of object DHTMLedit1.Document.DomDocument. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DHTMLedit1.Document.DomDocument.Title = rtn
			End If
		Catch ex As Exception
			Error_Log("Error Title11_Click(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Text1 shows the current font name written by Set_Font. Entering it sends focus straight back
	''' to the editor.
	''' </summary>
	Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
		Try
			DHTMLedit1.Focus()
		Catch ex As Exception
			Error_Log("Error Text1_Enter(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Inserts whatever the user types as raw HTML. An empty reply does nothing, and Store_Undo is
	''' not called.
	''' </summary>
	Public Sub TH11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TH11.Click
		Dim rtn As String
		
		Try
			rtn = InputBox("Enter Text or HTML.", "Insert Text or HTML", "")
			If Len(rtn) = 0 Then Exit Sub
			InsertHTML(rtn)
		Catch ex As Exception
			Error_Log("Error TH11_Click(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Startup poll. The timer is switched off at the top and switched back on at the end. After
	''' initialization one more tick exits early, leaving Timer2 off for good.
	''' </summary>
	Private Sub Timer2_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer2.Tick
		Dim tx As String = ""
		Try
			Timer2.Enabled = False
			If initialized Then Exit Sub
			
			' A failure reading the source is treated the same as a document that has not loaded
			' yet.
			Try
				tx = GetHTMLsource
			Catch
			End Try
			If Len(tx) > 0 Then
				' The order matters: Init_Controls captures MyWebExec and initialized is set
				' before Navigate_Step_2 and EnterFocus run.
				Loop_Throttle()
				Timer2.Enabled = False
				Timer3.Enabled = True
				Init_Controls()
				initialized = True
				Call Navigate_Step_2(True)
				Loop_Throttle()
				EnterFocus()
			End If
			Timer2.Enabled = True
		Catch ex As Exception
			Error_Log("Error Timer2_Tick(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Repeating poll started by Timer2. While controlinit is set it re-asserts design mode on
	''' every tick, then mirrors the mode into the menus.
	''' </summary>
	Private Sub Timer3_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer3.Tick
		Dim tx As String
		
		Try
			If controlinit Then
				Call enable_design_mode()
			End If
			
			Try
				' Any failure reading the mode yields "", which is shown as browse mode with the
				' font boxes cleared.
				tx = GetDesignMode
			Catch
				tx = ""
			End Try
			If tx = "on" Then
				Set_Font()
				EditHTML11.Checked = True
				WebPage11.Checked = False
			Else
				EditHTML11.Checked = False
				WebPage11.Checked = True
				Text1.Text = ""
				Combo1.Text = ""
			End If
			If spellcheck Then
				' While spellcheck is set, every tick searches for a window whose title matches
				' "spelling".
				findwindowlike1.FindWindowWildcard("spelling")
			End If
		Catch ex As Exception
			Error_Log("Error Timer3_Tick(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Copies the font name and size at the caret into Text1 and Combo1. Setting suspendfont stops
	''' Timer3 from overwriting them. With Resume Next, a failed read leaves that box unchanged.
	''' </summary>
	Public Sub Set_Font()
		On Error Resume Next
		If suspendfont = False Then
			'UPGRADE_WARNING: Couldn't resolve default property of object DHTMLedit1.Document.queryCommandValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Text1.Text = CStr(DHTMLedit1.Document.DomDocument.queryCommandValue("FontName"))
			'UPGRADE_WARNING: Couldn't resolve default property of object DHTMLedit1.Document.queryCommandValue. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Combo1.Text = CStr(DHTMLedit1.Document.DomDocument.queryCommandValue("FontSize"))
		End If
	End Sub
	
	Public Sub Undo11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Undo11.Click
		Try
			'UPGRADE_WARNING: Couldn't resolve default property of object MyWebExec.ExecWB. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			MyWebExec.ExecWB(OLECMDID_UNDO, OLECMDEXECOPT_DONTPROMPTUSER)
		Catch ex As Exception
			Error_Log("Error Undo11_Click(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' m_readonly of 0 puts the editor in design mode and focuses its document. Any other value
	''' turns design mode off and only makes the editor visible.
	''' </summary>
	Private Sub EnterFocus()
		
		Try
			If m_readonly = 0 Then
				Turn_On_Design()
				'UPGRADE_WARNING: Couldn't resolve default property of object DHTMLedit1.Document.focus. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DHTMLedit1.Document.DomDocument.focus()
			Else
				Turn_Off_Design()
				DHTMLedit1.Visible = True
			End If
		Catch ex As Exception
			Error_Log("Error EnterFocus(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Clears the field list and closes the hosted document without prompting.
	''' </summary>
	Private Sub UserControl_Hide()
		
		Try
			List1.Items.Clear()
			'UPGRADE_WARNING: Couldn't resolve default property of object MyWebExec.ExecWB. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			MyWebExec.ExecWB(OLECMDID_CLOSE, OLECMDEXECOPT_DONTPROMPTUSER)
		Catch ex As Exception
			Error_Log("Error UserControl_Hide(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Creates the helper, resets the mail state and sets resizeoffset to 1000 twips, about 67
	''' pixels at 96 dpi. It also finds the sent-items folder and loads a blank page.
	''' </summary>
	Private Sub UserControl_Initialize()
		Dim strHTML As String
		
		Try
			helper = New OCXHelper
			DocumentComplete = ""
			resizeoffset = VB6.TwipsToPixelsY(1000)
			
			SENTITEMPATH = GetSetting("PCRecruiter", "Thin", "SentItemPath", "")
			MailTime = ""
			' With no stored path, each folder level is checked and created in turn, and that
			' fixed path becomes SENTITEMPATH.
			If Len(SENTITEMPATH) = 0 Then
				If Not My.Computer.FileSystem.DirectoryExists("c:\Program Files") Then
					MkDir("c:\Program Files")
				End If
				If Not My.Computer.FileSystem.DirectoryExists("c:\Program Files\Pcrecruiter") Then
					MkDir("c:\Program Files\Pcrecruiter")
				End If
				If Not My.Computer.FileSystem.DirectoryExists("c:\Program Files\Pcrecruiter\SentItems") Then
					MkDir("c:\Program Files\Pcrecruiter\SentItems")
				End If
				SENTITEMPATH = "c:\Program Files\Pcrecruiter\SentItems"
			End If
			
			' A blank page with 2-pixel margins and one empty div. Timer2_Tick later treats any
			' non-empty GetHTMLsource as a sign that loading has finished.
			strHTML = "<html><body bottomMargin=" & Chr(34) & "2" & Chr(34) & " leftMargin=" & Chr(34) & "2" & Chr(34) & " topMargin=" & Chr(34) & "2" & Chr(34) & " rightMargin=" & Chr(34) & "2" & Chr(34) & "><div></div></body></html>"
			Navigate_Local_Disk(strHTML)
			Expire_Temp_Files()
		Catch ex As Exception
			Error_Log("Error UserControl_Initialize(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' The Static flag makes this run once per control instance. It is set only after every step
	''' succeeds, so a failure lets a later call retry.
	''' </summary>
	Public Sub Init_Controls()
		Static l As Boolean
		
		Try
			If l Then Exit Sub
			'UPGRADE_WARNING: Couldn't resolve default property of object DHTMLedit1.Visible. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			DHTMLedit1.Visible = False
			DHTMLedit1.Tag = 1
			DHTMLedit1.SendToBack()
			Combo1.Items.Clear()
			' Sizes 1 to 7 are the HTML font sizes that Set_Font reads back through
			' queryCommandValue("FontSize").
			Combo1.Items.Add("1")
			Combo1.Items.Add("2")
			Combo1.Items.Add("3")
			Combo1.Items.Add("4")
			Combo1.Items.Add("5")
			Combo1.Items.Add("6")
			Combo1.Items.Add("7")
			
			EditHTML11.Checked = True
			WebPage11.Checked = False
			' Handlers that use MyWebExec depend on this assignment. Before it runs, their calls
			' fail into their Catch blocks.
			MyWebExec = DHTMLedit1.ActiveXInstance
			' A stored value of exactly 1 turns the option on, while a missing setting reads as 0
			' and leaves it off.
			cbAutoSpell.Checked = IIf(Val(GetSetting("PCRecruiter", "Thin", "SpellCheck", "")) = 1, True, False)
			If Val(GetSetting("PCRecruiter", "Thin", "SentItems", "")) = 1 Then
				Check2.Checked = True
			Else
				Check2.Checked = False
			End If
			
			If CheckAutoClean() = True Then
				Autoclean11.Checked = True
			Else
				Autoclean11.Checked = False
			End If
			l = True
		Catch ex As Exception
			Error_Log("Error Init_Controls(): " & Err.Description)
		End Try
	End Sub
	
	''' <summary>
	''' Fills the merge-field names and lists them, unless additemMode is set. List1 is not cleared
	''' here; UserControl_Hide clears it.
	''' </summary>
	Public Sub Init_List()
		Dim t As Integer
		
		Try
			If additemMode Then Exit Sub
			
			Fields(0) = "Print_Date"
			Fields(1) = "First_Name"
			Fields(2) = "Last_Name"
			Fields(3) = "Middle_Init"
			Fields(4) = "Address"
			Fields(5) = "Address2"
			Fields(6) = "City"
			Fields(7) = "State"
			Fields(8) = "Zip"
			Fields(9) = "Title"
			Fields(10) = "Salute"
			Fields(11) = "Home_Phone"
			Fields(12) = "Fax_Phone"
			Fields(13) = "Work_Phone"
			Fields(14) = "Pager_Phone"
			Fields(15) = "Identification"
			Fields(16) = "Current_Salary"
			Fields(17) = "Desired_Salary"
			Fields(18) = "School"
			Fields(19) = "Degree_Type"
			Fields(20) = "Grad_Year"
			Fields(21) = "Email_Address"
			Fields(22) = "Current_User"
			Fields(23) = "User_Name"
			Fields(24) = "Company_Name"
			Fields(25) = "Company_Address_1"
			Fields(26) = "Company_Address_2"
			Fields(27) = "Company_City"
			Fields(28) = "Company_State"
			Fields(29) = "Company_Zip"
			Fields(30) = "Company_Phone"
			Fields(31) = "Company_Fax"
			Fields(32) = "Company_Email"
			
			' Indices 0 to 23 give 24 "Name:" entries, and 24 to 32 give 9 "Company:" entries.
			For t = 0 To 23
				List1.Items.Add("Name: " & Fields(t))
			Next
			For t = 24 To 32
				List1.Items.Add("Company: " & Fields(t))
			Next
			
		Catch ex As Exception
			Error_Log("Error Init_List(): " & Err.Description)
		End Try
	End Sub
	
	Private Sub HTML1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
	End Sub
	
	Private Sub HTML1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
		Dim KeyCode As Integer = eventArgs.KeyCode
		' Dividing KeyData by &H10000 leaves the modifier bits: 1 for Shift, 2 for Control and 4
		' for Alt.
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
	End Sub
	
	Private Sub HTML1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		' Runs the resize layout once on load, passing Nothing for both arguments.
		HTML1_Resize(Nothing, Nothing)
	End Sub
	
	Private Sub HTML1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
		Try
			Me.Focus()
		Catch ex As Exception
			Error_Log("Error HTML1_MouseDown(): " & Err.Description)
		End Try
	End Sub
End Class
