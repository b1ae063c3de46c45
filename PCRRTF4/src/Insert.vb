''' <summary>
''' The Insert Fields dialog: lists the merge fields in Additional.Fields. Insert (or a double
''' click) hands the chosen field's name back in helper.droptext; Cancel leaves it empty. The
''' default entries read "Name: First_Name"; their field name is the part after the label.
''' </summary>
Friend Class Insert
	Inherits System.Windows.Forms.Form
	Public helper As OCXHelper
	Friend WithEvents List1 As New ListBox
	Friend WithEvents Command1 As New Button
	Friend WithEvents Command2 As New Button

	Public Sub New()
		Text = "Insert Field"
		FormBorderStyle = FormBorderStyle.FixedDialog
		StartPosition = FormStartPosition.CenterScreen
		ClientSize = New Size(260, 300)
		List1.SetBounds(8, 8, 244, 248)
		Command1.SetBounds(96, 264, 75, 26)
		Command1.Text = "Insert"
		Command2.SetBounds(177, 264, 75, 26)
		Command2.Text = "Cancel"
		Controls.AddRange(New Control() {List1, Command1, Command2})
		AcceptButton = Command1
		CancelButton = Command2
	End Sub

	Private Sub Insert_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		helper.droptext = ""
		Text = helper.XLate(Text)
		Command1.Text = helper.XLate(Command1.Text)
		Command2.Text = helper.XLate(Command2.Text)
		For Each f As String In Additional.Fields
			If Len(f) > 0 Then List1.Items.Add(f)
		Next
	End Sub

	Private Sub Command1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command1.Click, List1.DoubleClick
		If List1.SelectedIndex >= 0 Then helper.droptext = CStr(List1.SelectedItem)
		If List1.SelectedIndex >= 0 AndAlso CStr(List1.Items(0)) = "Name: Print_Date" Then helper.droptext = Mid(helper.droptext, InStr(helper.droptext, ": ") + 2)
		Close()
	End Sub

	Private Sub Command2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command2.Click
		helper.droptext = ""
		Close()
	End Sub
End Class
