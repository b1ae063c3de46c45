<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Almpop1
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Confirm2 As System.Windows.Forms.Panel
	Public WithEvents Confirm1 As System.Windows.Forms.Panel
	Public WithEvents Label6 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Confirm2 = New System.Windows.Forms.Panel()
        Me.CommandButton2 = New System.Windows.Forms.Button()
        Me.Confirm2txt = New System.Windows.Forms.Label()
        Me.Confirm1 = New System.Windows.Forms.Panel()
        Me.cmdYes = New System.Windows.Forms.Button()
        Me.cmdNo = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbDate = New System.Windows.Forms.ComboBox()
        Me.tbBeginTime = New System.Windows.Forms.ComboBox()
        Me.tbDuration = New System.Windows.Forms.TextBox()
        Me.tbEndTime = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbSubject = New System.Windows.Forms.TextBox()
        Me.tbMessage = New System.Windows.Forms.TextBox()
        Me.txtAction = New System.Windows.Forms.TextBox()
        Me.cbSnoozeTime = New System.Windows.Forms.ComboBox()
        Me.cmdSnoozeAll = New System.Windows.Forms.Button()
        Me.cmdPrev = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.btnJumpTo = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cboSelector = New System.Windows.Forms.ComboBox()
        Me.Text5 = New System.Windows.Forms.TextBox()
        Me.Confirm2.SuspendLayout()
        Me.Confirm1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Confirm2
        '
        Me.Confirm2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Confirm2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Confirm2.Controls.Add(Me.CommandButton2)
        Me.Confirm2.Controls.Add(Me.Confirm2txt)
        Me.Confirm2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Confirm2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Confirm2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Confirm2.Location = New System.Drawing.Point(8, 296)
        Me.Confirm2.Name = "Confirm2"
        Me.Confirm2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Confirm2.Size = New System.Drawing.Size(457, 37)
        Me.Confirm2.TabIndex = 27
        Me.Confirm2.TabStop = True
        Me.Confirm2.Visible = False
        '
        'CommandButton2
        '
        Me.CommandButton2.BackColor = System.Drawing.Color.White
        Me.CommandButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CommandButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CommandButton2.Location = New System.Drawing.Point(401, 4)
        Me.CommandButton2.Name = "CommandButton2"
        Me.CommandButton2.Size = New System.Drawing.Size(49, 27)
        Me.CommandButton2.TabIndex = 30
        Me.CommandButton2.Text = "OK"
        Me.CommandButton2.UseVisualStyleBackColor = False
        '
        'Confirm2txt
        '
        Me.Confirm2txt.Location = New System.Drawing.Point(19, 4)
        Me.Confirm2txt.Name = "Confirm2txt"
        Me.Confirm2txt.Size = New System.Drawing.Size(322, 23)
        Me.Confirm2txt.TabIndex = 29
        Me.Confirm2txt.Text = "...xxxx....xxxx....xxxx.....xxxx"
        '
        'Confirm1
        '
        Me.Confirm1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Confirm1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Confirm1.Controls.Add(Me.cmdYes)
        Me.Confirm1.Controls.Add(Me.cmdNo)
        Me.Confirm1.Controls.Add(Me.Label7)
        Me.Confirm1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Confirm1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Confirm1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Confirm1.Location = New System.Drawing.Point(8, 332)
        Me.Confirm1.Name = "Confirm1"
        Me.Confirm1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Confirm1.Size = New System.Drawing.Size(457, 37)
        Me.Confirm1.TabIndex = 23
        Me.Confirm1.TabStop = True
        Me.Confirm1.Visible = False
        '
        'cmdYes
        '
        Me.cmdYes.BackColor = System.Drawing.Color.White
        Me.cmdYes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdYes.Location = New System.Drawing.Point(401, 3)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Size = New System.Drawing.Size(49, 27)
        Me.cmdYes.TabIndex = 32
        Me.cmdYes.Text = "YES"
        Me.cmdYes.UseVisualStyleBackColor = False
        '
        'cmdNo
        '
        Me.cmdNo.BackColor = System.Drawing.Color.White
        Me.cmdNo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNo.Location = New System.Drawing.Point(349, 3)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Size = New System.Drawing.Size(49, 27)
        Me.cmdNo.TabIndex = 31
        Me.cmdNo.Text = "NO"
        Me.cmdNo.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(19, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(322, 23)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "...xxxx....xxxx....xxxx.....xxxx"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(8, 280)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(457, 13)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Alarm Control 32/64-bit Version 8.16 4/11/2011 (c) Example Software Co."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 14)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(199, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 14)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Duration"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 14)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Beg Time"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(199, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 14)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "End Time"
        '
        'tbDate
        '
        Me.tbDate.FormattingEnabled = True
        Me.tbDate.Location = New System.Drawing.Point(68, 8)
        Me.tbDate.Name = "tbDate"
        Me.tbDate.Size = New System.Drawing.Size(125, 22)
        Me.tbDate.TabIndex = 33
        '
        'tbBeginTime
        '
        Me.tbBeginTime.FormattingEnabled = True
        Me.tbBeginTime.Location = New System.Drawing.Point(68, 33)
        Me.tbBeginTime.Name = "tbBeginTime"
        Me.tbBeginTime.Size = New System.Drawing.Size(125, 22)
        Me.tbBeginTime.TabIndex = 34
        '
        'tbDuration
        '
        Me.tbDuration.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tbDuration.Location = New System.Drawing.Point(259, 8)
        Me.tbDuration.Name = "tbDuration"
        Me.tbDuration.Size = New System.Drawing.Size(100, 20)
        Me.tbDuration.TabIndex = 35
        '
        'tbEndTime
        '
        Me.tbEndTime.FormattingEnabled = True
        Me.tbEndTime.Location = New System.Drawing.Point(259, 34)
        Me.tbEndTime.Name = "tbEndTime"
        Me.tbEndTime.Size = New System.Drawing.Size(99, 22)
        Me.tbEndTime.TabIndex = 36
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.White
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Location = New System.Drawing.Point(367, 9)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(97, 22)
        Me.btnSave.TabIndex = 37
        Me.btnSave.Text = "Save Changes"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnRemove
        '
        Me.btnRemove.BackColor = System.Drawing.Color.White
        Me.btnRemove.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemove.Location = New System.Drawing.Point(367, 35)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(97, 22)
        Me.btnRemove.TabIndex = 38
        Me.btnRemove.Text = "Remove Alarm"
        Me.btnRemove.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 14)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Subject"
        '
        'tbSubject
        '
        Me.tbSubject.Location = New System.Drawing.Point(68, 62)
        Me.tbSubject.Name = "tbSubject"
        Me.tbSubject.Size = New System.Drawing.Size(394, 20)
        Me.tbSubject.TabIndex = 40
        '
        'tbMessage
        '
        Me.tbMessage.Location = New System.Drawing.Point(8, 88)
        Me.tbMessage.Multiline = True
        Me.tbMessage.Name = "tbMessage"
        Me.tbMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbMessage.Size = New System.Drawing.Size(454, 98)
        Me.tbMessage.TabIndex = 41
        '
        'txtAction
        '
        Me.txtAction.BackColor = System.Drawing.Color.DarkGray
        Me.txtAction.Location = New System.Drawing.Point(8, 193)
        Me.txtAction.Name = "txtAction"
        Me.txtAction.Size = New System.Drawing.Size(162, 20)
        Me.txtAction.TabIndex = 42
        '
        'cbSnoozeTime
        '
        Me.cbSnoozeTime.FormattingEnabled = True
        Me.cbSnoozeTime.Location = New System.Drawing.Point(176, 192)
        Me.cbSnoozeTime.Name = "cbSnoozeTime"
        Me.cbSnoozeTime.Size = New System.Drawing.Size(194, 22)
        Me.cbSnoozeTime.TabIndex = 43
        Me.cbSnoozeTime.Text = "Snooze All Alarms for 10 Minutes"
        '
        'cmdSnoozeAll
        '
        Me.cmdSnoozeAll.BackColor = System.Drawing.Color.White
        Me.cmdSnoozeAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSnoozeAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSnoozeAll.Location = New System.Drawing.Point(375, 191)
        Me.cmdSnoozeAll.Name = "cmdSnoozeAll"
        Me.cmdSnoozeAll.Size = New System.Drawing.Size(88, 22)
        Me.cmdSnoozeAll.TabIndex = 44
        Me.cmdSnoozeAll.Text = "Snooze"
        Me.cmdSnoozeAll.UseVisualStyleBackColor = False
        '
        'cmdPrev
        '
        Me.cmdPrev.BackColor = System.Drawing.Color.White
        Me.cmdPrev.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdPrev.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrev.Location = New System.Drawing.Point(8, 220)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(90, 26)
        Me.cmdPrev.TabIndex = 45
        Me.cmdPrev.Text = "<< Prev"
        Me.cmdPrev.UseVisualStyleBackColor = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.Color.White
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNext.Location = New System.Drawing.Point(103, 220)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(90, 26)
        Me.cmdNext.TabIndex = 46
        Me.cmdNext.Text = "Next >>"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'btnJumpTo
        '
        Me.btnJumpTo.BackColor = System.Drawing.Color.White
        Me.btnJumpTo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnJumpTo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnJumpTo.Location = New System.Drawing.Point(280, 220)
        Me.btnJumpTo.Name = "btnJumpTo"
        Me.btnJumpTo.Size = New System.Drawing.Size(90, 26)
        Me.btnJumpTo.TabIndex = 47
        Me.btnJumpTo.Text = "Jump To"
        Me.btnJumpTo.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.White
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.Location = New System.Drawing.Point(374, 220)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(90, 26)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "Done"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cboSelector
        '
        Me.cboSelector.FormattingEnabled = True
        Me.cboSelector.Location = New System.Drawing.Point(8, 252)
        Me.cboSelector.Name = "cboSelector"
        Me.cboSelector.Size = New System.Drawing.Size(456, 22)
        Me.cboSelector.TabIndex = 49
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(8, 375)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(143, 20)
        Me.Text5.TabIndex = 50
        '
        'Almpop1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(474, 401)
        Me.ControlBox = False
        Me.Controls.Add(Me.Text5)
        Me.Controls.Add(Me.cboSelector)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.btnJumpTo)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.cmdSnoozeAll)
        Me.Controls.Add(Me.cbSnoozeTime)
        Me.Controls.Add(Me.txtAction)
        Me.Controls.Add(Me.tbMessage)
        Me.Controls.Add(Me.tbSubject)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.tbEndTime)
        Me.Controls.Add(Me.tbDuration)
        Me.Controls.Add(Me.tbBeginTime)
        Me.Controls.Add(Me.tbDate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Confirm2)
        Me.Controls.Add(Me.Confirm1)
        Me.Controls.Add(Me.Label6)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(-504, 185)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Almpop1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ALARM"
        Me.TopMost = True
        Me.Confirm2.ResumeLayout(False)
        Me.Confirm1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbDate As System.Windows.Forms.ComboBox
    Friend WithEvents tbBeginTime As System.Windows.Forms.ComboBox
    Friend WithEvents tbDuration As System.Windows.Forms.TextBox
    Friend WithEvents tbEndTime As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbSubject As System.Windows.Forms.TextBox
    Friend WithEvents tbMessage As System.Windows.Forms.TextBox
    Friend WithEvents txtAction As System.Windows.Forms.TextBox
    Friend WithEvents cbSnoozeTime As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSnoozeAll As System.Windows.Forms.Button
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents btnJumpTo As System.Windows.Forms.Button
    Friend WithEvents CommandButton2 As System.Windows.Forms.Button
    Friend WithEvents Confirm2txt As System.Windows.Forms.Label
    Friend WithEvents cmdYes As System.Windows.Forms.Button
    Friend WithEvents cmdNo As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cboSelector As System.Windows.Forms.ComboBox
    Friend WithEvents Text5 As System.Windows.Forms.TextBox
#End Region
End Class
