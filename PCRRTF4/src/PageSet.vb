''' <summary>
''' Collects page-setup choices for a document and passes them back through the shared helper
''' object. On load it fills the margin boxes from the helper's current margins, dividing twips by
''' 1440 to get inches, and reads the force-margins, toolbar, view and toolbar-item settings from
''' the stored Settings section. It builds the toolbar list from the opener's CommandBars. Command1
''' writes the edited values back into the helper as twips, clears its cancelled flag, saves the
''' settings and closes the form. Command2 only sets cancelled and closes. Load reads both helper
''' and opener, so they are expected to be assigned before the form is shown.
''' </summary>
Friend Class PageSet
	Inherits System.Windows.Forms.Form
    Public helper As OCXHelper
    Public opener As RTF4
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Dim ls_toolbars As String = ""

		' Any statement that fails is skipped, so the remaining values are still stored and the
		' form still closes.
		On Error Resume Next

		' The caller can tell an OK close from Command2, which sets this flag to True.
		helper.cancelled = False
		' Inches are converted to twips at 1440 per inch, so "1.25" becomes 1800. Val reads only
		' the leading number, so non-numeric text gives 0.
		helper.currentmarginleft = Val(Text1.Text) * 1440
		helper.currentmarginright = Val(Text2.Text) * 1440
		helper.currentmargintop = Val(Text3.Text) * 1440
		helper.currentmarginbottom = Val(Text4.Text) * 1440
		If CheckBox2.Checked = True Then
			helper.forcemargins = 1
		Else
			helper.forcemargins = 0
		End If

		If CheckBox1.Checked = True Then
			helper.showtoolbars = 1
		Else
			helper.showtoolbars = 0
		End If

		' The four options map to view codes 1, 3, 6 and 5. If none is checked, currentview keeps
		' its previous value.
		If radioView1.Checked = True Then
			helper.currentview = 1
		End If
		If radioView2.Checked = True Then
			helper.currentview = 3
		End If
		If radioView3.Checked = True Then
			helper.currentview = 6
		End If
		If radioView4.Checked = True Then
			helper.currentview = 5
		End If


		SaveSetting("PCRecruiter", "Settings", "Toolbars", helper.showtoolbars)
		SaveSetting("PCRecruiter", "Settings", "ForceMargins", helper.forcemargins)
		SaveSetting("PCRecruiter", "Settings", "View", helper.currentview)

		' Checked names are joined with "|" separators and no leading or trailing bar, which is
		' the format Load searches.
		For i As Integer = 0 To (Me.ListBox1.CheckedItems.Count - 1)
			ls_toolbars = ls_toolbars & IIf(Len(ls_toolbars) = 0, "", "|") & Me.ListBox1.CheckedItems.Item(i)
		Next
		SaveSetting("PCRecruiter", "Settings", "ToolbarItems", ls_toolbars)

		Me.Close()
	End Sub

	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		helper.cancelled = True
		Me.Close()
	End Sub

	Private Sub PageSet_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		On Error Resume Next
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

	End Sub

	Private Sub PageSet_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim l_fm As Integer
        Dim l_view As Integer
        Dim l_tool As Integer
        Dim tbox As String
        Dim bchk As Boolean = False
        On Error Resume Next

        ' Divides twips back to inches, so 1800 shows as 1.25.
        Text1.Text = Val(helper.currentmarginleft / 1440)
		Text2.Text = Val(helper.currentmarginright / 1440)
		Text3.Text = Val(helper.currentmargintop / 1440)
		Text4.Text = Val(helper.currentmarginbottom / 1440)

		l_fm = CInt(GetSetting("PCRecruiter", "Settings", "ForceMargins", CStr(0)))
		If l_fm = 1 Then
			CheckBox2.Checked = True
		Else
			CheckBox2.Checked = False
		End If

		l_tool = CInt(GetSetting("PCRecruiter", "Settings", "Toolbars", CStr(0)))
		If l_tool = 1 Then
			CheckBox1.Checked = True
		Else
			CheckBox1.Checked = False
		End If

		' The stored code is compared with the same 1, 3, 6, 5 mapping that Command1 writes.
		l_view = GetSetting("PCRecruiter", "Settings", "View", "")
		If l_view = 1 Then
			radioView1.Checked = True
		End If
		If l_view = 3 Then
			radioView2.Checked = True
		End If
		If l_view = 6 Then
			radioView3.Checked = True
		End If
		If l_view = 5 Then
			radioView4.Checked = True
		End If

		' Grab a string of the toolbar item names
		tbox = GetSetting("PCRecruiter", "Settings", "ToolbarItems", "")
		Dim tbncname As String
		For i As Integer = 1 To opener.owordapp.CommandBars.count
			' Wrapping both the stored list and the name in bars matches whole names only, and
			' CompareMethod.Text ignores case. For example, with "Standard|Formatting" stored,
			' "|Standard|" is found but "|Stand|" is not.
			If InStr(1, "|" & tbox & "|", "|" & opener.owordapp.commandbars(i).name & "|", CompareMethod.Text) > 0 Then
				bchk = True
			Else
				bchk = False
			End If

			tbncname = opener.owordapp.commandbars(i).name
			' Above version 11, only a bar named "ribbon" is offered. Otherwise, every bar whose
			' name is longer than four characters is listed.
			If opener.wordversion > 11 Then
				If LCase(tbncname) = "ribbon" Then
					ListBox1.Items.Add(tbncname, bchk)
				End If
			ElseIf Len(tbncname) > 4 Then
				ListBox1.Items.Add(tbncname, bchk)
			End If
            modShared.DoEvents(True, 0)
        Next i

        lbltoolbars.Visible = True
        ListBox1.Visible = True
        ' CheckBox1 is shown only for versions above 11, where the list holds only the ribbon
        ' entry.
        If (opener.wordversion > 11) Then
            CheckBox1.Visible = True
        Else
            CheckBox1.Visible = False
        End If

    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        On Error Resume Next

        ' Resets to fixed inch values, not to the stored defaults that btnLoadDefaults reads.
        Text1.Text = "1.25"
        Text2.Text = "1.25"
        Text3.Text = "1"
        Text4.Text = "1"

        radioView1.Checked = True
        CheckBox1.Checked = False
        CheckBox2.Checked = False

        For i As Integer = 0 To ListBox1.Items.Count - 1
            ListBox1.SetItemCheckState(i, CheckState.Unchecked)
        Next

    End Sub

    Private Sub btnLoadDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadDefaults.Click
        On Error Resume Next

        ' Stored defaults are in twips, and a missing value falls back to "1440", which shows as 1
        ' inch.
        Text1.Text = CStr(CDbl((GetSetting("PCRecruiter", "Settings", "MarginLeft", "1440"))) / 1440)
        Text2.Text = CStr(CDbl((GetSetting("PCRecruiter", "Settings", "MarginRight", "1440"))) / 1440)
        Text3.Text = CStr(CDbl((GetSetting("PCRecruiter", "Settings", "MarginTop", "1440"))) / 1440)
        Text4.Text = CStr(CDbl((GetSetting("PCRecruiter", "Settings", "MarginBottom", "1440"))) / 1440)


    End Sub

    Private Sub btnSaveAsDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAsDefault.Click

        Dim i As Integer


        On Error Resume Next

        i = MsgBox("Changing default margins will affect all new documents.  Are you sure you want to modify these values?", CInt(MsgBoxStyle.YesNo + MsgBoxStyle.Question), "Page Setup")

        ' Seven is the No result, so declining leaves both the helper and the stored settings
        ' untouched.
        If i = 7 Then
            Exit Sub
        End If


        ' Only the default margins change here. The current margins set by Command1 stay as they
        ' were.
        helper.defaultmarginleft = Val(Text1.Text) * 1440
        helper.defaultmarginright = Val(Text2.Text) * 1440
        helper.defaultmargintop = Val(Text3.Text) * 1440
        helper.defaultmarginbottom = Val(Text4.Text) * 1440

        SaveSetting("PCRecruiter", "Settings", "MarginLeft", helper.defaultmarginleft)
        SaveSetting("PCRecruiter", "Settings", "MarginRight", helper.defaultmarginright)
        SaveSetting("PCRecruiter", "Settings", "MarginTop", helper.defaultmargintop)
        SaveSetting("PCRecruiter", "Settings", "MarginBottom", helper.defaultmarginbottom)

        MsgBox("Default margins were saved", CInt(MsgBoxStyle.Information), "Page Setup")

    End Sub

    Private Sub PageSet_MaximizedBoundsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MaximizedBoundsChanged

    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub
End Class
