<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PageSet
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Text4 As System.Windows.Forms.TextBox
	Public WithEvents Text3 As System.Windows.Forms.TextBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Command2 = New System.Windows.Forms.Button
		Me.Text4 = New System.Windows.Forms.TextBox
		Me.Text3 = New System.Windows.Forms.TextBox
		Me.Text2 = New System.Windows.Forms.TextBox
		Me.Text1 = New System.Windows.Forms.TextBox
		Me.Command1 = New System.Windows.Forms.Button
		Me.CheckBox1 = New System.Windows.Forms.CheckBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.radioView1 = New System.Windows.Forms.RadioButton
		Me.radioView2 = New System.Windows.Forms.RadioButton
		Me.radioView3 = New System.Windows.Forms.RadioButton
		Me.radioView4 = New System.Windows.Forms.RadioButton
		Me.CheckBox2 = New System.Windows.Forms.CheckBox
		Me.btnLoadDefaults = New System.Windows.Forms.Button
		Me.btnReset = New System.Windows.Forms.Button
		Me.btnSaveAsDefault = New System.Windows.Forms.Button
		Me.ListBox1 = New System.Windows.Forms.CheckedListBox
		Me.lbltoolbars = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.Command2.BackColor = System.Drawing.SystemColors.Control
		Me.Command2.Cursor = System.Windows.Forms.Cursors.Hand
		Me.Command2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Command2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command2.Location = New System.Drawing.Point(211, 354)
		Me.Command2.Name = "Command2"
		Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command2.Size = New System.Drawing.Size(65, 23)
		Me.Command2.TabIndex = 9
		Me.Command2.Text = "Cancel"
		Me.Command2.UseVisualStyleBackColor = False
		Me.Text4.AcceptsReturn = True
		Me.Text4.BackColor = System.Drawing.SystemColors.Window
		Me.Text4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text4.Location = New System.Drawing.Point(134, 84)
		Me.Text4.MaxLength = 0
		Me.Text4.Name = "Text4"
		Me.Text4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text4.Size = New System.Drawing.Size(33, 21)
		Me.Text4.TabIndex = 7
		Me.Text3.AcceptsReturn = True
		Me.Text3.BackColor = System.Drawing.SystemColors.Window
		Me.Text3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text3.Location = New System.Drawing.Point(134, 60)
		Me.Text3.MaxLength = 0
		Me.Text3.Name = "Text3"
		Me.Text3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text3.Size = New System.Drawing.Size(33, 21)
		Me.Text3.TabIndex = 5
		Me.Text2.AcceptsReturn = True
		Me.Text2.BackColor = System.Drawing.SystemColors.Window
		Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text2.Location = New System.Drawing.Point(134, 36)
		Me.Text2.MaxLength = 0
		Me.Text2.Name = "Text2"
		Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text2.Size = New System.Drawing.Size(33, 21)
		Me.Text2.TabIndex = 3
		Me.Text1.AcceptsReturn = True
		Me.Text1.BackColor = System.Drawing.SystemColors.Window
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1.Location = New System.Drawing.Point(134, 12)
		Me.Text1.MaxLength = 0
		Me.Text1.Name = "Text1"
		Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1.Size = New System.Drawing.Size(33, 21)
		Me.Text1.TabIndex = 1
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Hand
		Me.Command1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.Command1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(282, 354)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(65, 23)
		Me.Command1.TabIndex = 0
		Me.Command1.Text = "OK"
		Me.Command1.UseVisualStyleBackColor = False
		Me.CheckBox1.Location = New System.Drawing.Point(11, 231)
		Me.CheckBox1.Name = "CheckBox1"
		Me.CheckBox1.Size = New System.Drawing.Size(336, 22)
		Me.CheckBox1.TabIndex = 14
		Me.CheckBox1.Text = "Hide Ribbon When Exiting PCRecruiter"
		Me.Label8.BackColor = System.Drawing.Color.Transparent
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(170, 88)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(17, 17)
		Me.Label8.TabIndex = 13
		Me.Label8.Text = "''"
		Me.Label7.BackColor = System.Drawing.Color.Transparent
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(170, 64)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(17, 17)
		Me.Label7.TabIndex = 12
		Me.Label7.Text = "''"
		Me.Label6.BackColor = System.Drawing.Color.Transparent
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(170, 40)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(17, 17)
		Me.Label6.TabIndex = 11
		Me.Label6.Text = "''"
		Me.Label5.BackColor = System.Drawing.Color.Transparent
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(170, 16)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(17, 17)
		Me.Label5.TabIndex = 10
		Me.Label5.Text = "''"
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(8, 88)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(120, 17)
		Me.Label4.TabIndex = 8
		Me.Label4.Text = "Margin Bottom"
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(8, 64)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(120, 17)
		Me.Label3.TabIndex = 6
		Me.Label3.Text = "Margin Top"
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 40)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(120, 17)
		Me.Label2.TabIndex = 4
		Me.Label2.Text = "Margin Right"
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(120, 17)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Margin Left"
		Me.radioView1.AutoSize = True
		Me.radioView1.Location = New System.Drawing.Point(11, 267)
		Me.radioView1.Name = "radioView1"
		Me.radioView1.Size = New System.Drawing.Size(87, 18)
		Me.radioView1.TabIndex = 15
		Me.radioView1.TabStop = True
		Me.radioView1.Text = "Normal View"
		Me.radioView1.UseVisualStyleBackColor = True
		Me.radioView2.AutoSize = True
		Me.radioView2.Location = New System.Drawing.Point(11, 291)
		Me.radioView2.Name = "radioView2"
		Me.radioView2.Size = New System.Drawing.Size(82, 18)
		Me.radioView2.TabIndex = 16
		Me.radioView2.TabStop = True
		Me.radioView2.Text = "Print Layout"
		Me.radioView2.UseVisualStyleBackColor = True
		Me.radioView3.AutoSize = True
		Me.radioView3.Location = New System.Drawing.Point(11, 315)
		Me.radioView3.Name = "radioView3"
		Me.radioView3.Size = New System.Drawing.Size(83, 18)
		Me.radioView3.TabIndex = 17
		Me.radioView3.TabStop = True
		Me.radioView3.Text = "Web Layout"
		Me.radioView3.UseVisualStyleBackColor = True
		Me.radioView4.AutoSize = True
		Me.radioView4.Location = New System.Drawing.Point(11, 339)
		Me.radioView4.Name = "radioView4"
		Me.radioView4.Size = New System.Drawing.Size(87, 18)
		Me.radioView4.TabIndex = 18
		Me.radioView4.TabStop = True
		Me.radioView4.Text = "Outline View"
		Me.radioView4.UseVisualStyleBackColor = True
		Me.CheckBox2.Location = New System.Drawing.Point(11, 115)
		Me.CheckBox2.Name = "CheckBox2"
		Me.CheckBox2.Size = New System.Drawing.Size(287, 17)
		Me.CheckBox2.TabIndex = 19
		Me.CheckBox2.Text = "Force All Documents To Use These Margins"
		Me.btnLoadDefaults.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnLoadDefaults.Location = New System.Drawing.Point(246, 11)
		Me.btnLoadDefaults.Name = "btnLoadDefaults"
		Me.btnLoadDefaults.Size = New System.Drawing.Size(103, 23)
		Me.btnLoadDefaults.TabIndex = 20
		Me.btnLoadDefaults.Text = "Load Defaults"
		Me.btnLoadDefaults.UseVisualStyleBackColor = True
		Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnReset.Location = New System.Drawing.Point(246, 40)
		Me.btnReset.Name = "btnReset"
		Me.btnReset.Size = New System.Drawing.Size(103, 23)
		Me.btnReset.TabIndex = 21
		Me.btnReset.Text = "Reset"
		Me.btnReset.UseVisualStyleBackColor = True
		Me.btnSaveAsDefault.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnSaveAsDefault.Location = New System.Drawing.Point(246, 69)
		Me.btnSaveAsDefault.Name = "btnSaveAsDefault"
		Me.btnSaveAsDefault.Size = New System.Drawing.Size(103, 23)
		Me.btnSaveAsDefault.TabIndex = 22
		Me.btnSaveAsDefault.Text = "Save As Default"
		Me.btnSaveAsDefault.UseVisualStyleBackColor = True
		Me.ListBox1.CheckOnClick = True
		Me.ListBox1.FormattingEnabled = True
		Me.ListBox1.Location = New System.Drawing.Point(11, 161)
		Me.ListBox1.Name = "ListBox1"
		Me.ListBox1.Size = New System.Drawing.Size(337, 64)
		Me.ListBox1.TabIndex = 23
		Me.ListBox1.Visible = False
		Me.lbltoolbars.Location = New System.Drawing.Point(11, 138)
		Me.lbltoolbars.Name = "lbltoolbars"
		Me.lbltoolbars.Size = New System.Drawing.Size(337, 18)
		Me.lbltoolbars.TabIndex = 24
		Me.lbltoolbars.Text = "Select Toolbars To Show Upon Loading"
		Me.lbltoolbars.Visible = False
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(363, 389)
		Me.ControlBox = False
		Me.Controls.Add(Me.ListBox1)
		Me.Controls.Add(Me.btnSaveAsDefault)
		Me.Controls.Add(Me.btnReset)
		Me.Controls.Add(Me.btnLoadDefaults)
		Me.Controls.Add(Me.CheckBox2)
		Me.Controls.Add(Me.radioView4)
		Me.Controls.Add(Me.radioView3)
		Me.Controls.Add(Me.radioView2)
		Me.Controls.Add(Me.radioView1)
		Me.Controls.Add(Me.Command2)
		Me.Controls.Add(Me.Text4)
		Me.Controls.Add(Me.Text3)
		Me.Controls.Add(Me.Text2)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.Command1)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.CheckBox1)
		Me.Controls.Add(Me.lbltoolbars)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Location = New System.Drawing.Point(330, 206)
		Me.Name = "PageSet"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Page Setup"
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
	Friend WithEvents radioView1 As System.Windows.Forms.RadioButton
	Friend WithEvents radioView2 As System.Windows.Forms.RadioButton
	Friend WithEvents radioView3 As System.Windows.Forms.RadioButton
	Friend WithEvents radioView4 As System.Windows.Forms.RadioButton
    Public WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents btnLoadDefaults As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnSaveAsDefault As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents lbltoolbars As System.Windows.Forms.Label
#End Region 
End Class
