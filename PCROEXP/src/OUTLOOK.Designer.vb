Partial Class OUTLOOK
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
        UserControl_Initialize()
    End Sub

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Text4 As System.Windows.Forms.TextBox
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OultlookImportPanel = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnImportNow = New System.Windows.Forms.Button()
        Me.btnExportNow = New System.Windows.Forms.Button()
        Me.oLabel1 = New System.Windows.Forms.Label()
        Me.txtOLExpStatus = New System.Windows.Forms.TextBox()
        Me.OutlookSyncPanel = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnSyncNow = New System.Windows.Forms.Button()
        Me.chExchange = New System.Windows.Forms.CheckBox()
        Me.SyncStatus1 = New System.Windows.Forms.ListBox()
        Me.oCombo1 = New System.Windows.Forms.ComboBox()
        Me.oText1 = New System.Windows.Forms.TextBox()
        Me.oLabel2 = New System.Windows.Forms.Label()
        Me.Meter1 = New System.Windows.Forms.ProgressBar()
        Me.OultlookImportPanel.SuspendLayout()
        Me.OutlookSyncPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(12, 320)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox1.Size = New System.Drawing.Size(49, 37)
        Me.RichTextBox1.TabIndex = 18
        Me.RichTextBox1.Text = "RichTextBox1"
        Me.RichTextBox1.Visible = False
        '
        'Text4
        '
        Me.Text4.AcceptsReturn = True
        Me.Text4.BackColor = System.Drawing.SystemColors.Window
        Me.Text4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text4.Location = New System.Drawing.Point(52, 284)
        Me.Text4.MaxLength = 0
        Me.Text4.Name = "Text4"
        Me.Text4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text4.Size = New System.Drawing.Size(153, 21)
        Me.Text4.TabIndex = 8
        Me.Text4.Text = "Text4"
        Me.Text4.Visible = False
        '
        'Text3
        '
        Me.Text3.AcceptsReturn = True
        Me.Text3.BackColor = System.Drawing.SystemColors.Window
        Me.Text3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text3.Location = New System.Drawing.Point(344, 351)
        Me.Text3.MaxLength = 0
        Me.Text3.Name = "Text3"
        Me.Text3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text3.Size = New System.Drawing.Size(117, 21)
        Me.Text3.TabIndex = 5
        '
        'Text2
        '
        Me.Text2.AcceptsReturn = True
        Me.Text2.BackColor = System.Drawing.SystemColors.Window
        Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text2.Location = New System.Drawing.Point(344, 382)
        Me.Text2.MaxLength = 0
        Me.Text2.Name = "Text2"
        Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text2.Size = New System.Drawing.Size(117, 21)
        Me.Text2.TabIndex = 3
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(344, 320)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(117, 21)
        Me.Text1.TabIndex = 1
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyright.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.Color.Black
        Me.lblCopyright.Location = New System.Drawing.Point(3, 419)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyright.Size = New System.Drawing.Size(624, 19)
        Me.lblCopyright.TabIndex = 19
        Me.lblCopyright.Text = "Outlook Control 32/64bit Version 8.15 7/15/2010 (c) 1996-2010 SelleLor"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(265, 351)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(73, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "End Date"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(265, 382)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(73, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Begin Date"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(265, 320)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(73, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "User Name"
        '
        'OultlookImportPanel
        '
        Me.OultlookImportPanel.Controls.Add(Me.TreeView1)
        Me.OultlookImportPanel.Controls.Add(Me.Label7)
        Me.OultlookImportPanel.Controls.Add(Me.Label6)
        Me.OultlookImportPanel.Controls.Add(Me.btnImportNow)
        Me.OultlookImportPanel.Controls.Add(Me.btnExportNow)
        Me.OultlookImportPanel.Controls.Add(Me.oLabel1)
        Me.OultlookImportPanel.Controls.Add(Me.txtOLExpStatus)
        Me.OultlookImportPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OultlookImportPanel.Location = New System.Drawing.Point(0, 0)
        Me.OultlookImportPanel.Name = "OultlookImportPanel"
        Me.OultlookImportPanel.Size = New System.Drawing.Size(240, 210)
        Me.OultlookImportPanel.TabIndex = 24
        Me.OultlookImportPanel.Visible = False
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(12, 118)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(213, 87)
        Me.TreeView1.TabIndex = 36
        Me.TreeView1.Visible = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(12, 63)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(213, 21)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Import From Outlook®"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(12, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(213, 21)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Export To Outlook®"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnImportNow
        '
        Me.btnImportNow.BackColor = System.Drawing.Color.White
        Me.btnImportNow.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnImportNow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImportNow.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImportNow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnImportNow.Location = New System.Drawing.Point(12, 87)
        Me.btnImportNow.Name = "btnImportNow"
        Me.btnImportNow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnImportNow.Size = New System.Drawing.Size(213, 25)
        Me.btnImportNow.TabIndex = 35
        Me.btnImportNow.Text = "Import Now!"
        Me.btnImportNow.UseVisualStyleBackColor = False
        '
        'btnExportNow
        '
        Me.btnExportNow.BackColor = System.Drawing.Color.White
        Me.btnExportNow.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExportNow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportNow.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExportNow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnExportNow.Location = New System.Drawing.Point(12, 35)
        Me.btnExportNow.Name = "btnExportNow"
        Me.btnExportNow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnExportNow.Size = New System.Drawing.Size(213, 25)
        Me.btnExportNow.TabIndex = 34
        Me.btnExportNow.Text = "Export Now!"
        Me.btnExportNow.UseVisualStyleBackColor = False
        '
        'oLabel1
        '
        Me.oLabel1.BackColor = System.Drawing.Color.Transparent
        Me.oLabel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.oLabel1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oLabel1.ForeColor = System.Drawing.Color.Black
        Me.oLabel1.Location = New System.Drawing.Point(12, 117)
        Me.oLabel1.Name = "oLabel1"
        Me.oLabel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oLabel1.Size = New System.Drawing.Size(213, 21)
        Me.oLabel1.TabIndex = 29
        '
        'txtOLExpStatus
        '
        Me.txtOLExpStatus.Location = New System.Drawing.Point(12, 178)
        Me.txtOLExpStatus.Multiline = True
        Me.txtOLExpStatus.Name = "txtOLExpStatus"
        Me.txtOLExpStatus.Size = New System.Drawing.Size(213, 26)
        Me.txtOLExpStatus.TabIndex = 37
        Me.txtOLExpStatus.Visible = False
        '
        'OutlookSyncPanel
        '
        Me.OutlookSyncPanel.Controls.Add(Me.btnClose)
        Me.OutlookSyncPanel.Controls.Add(Me.btnSyncNow)
        Me.OutlookSyncPanel.Controls.Add(Me.chExchange)
        Me.OutlookSyncPanel.Controls.Add(Me.SyncStatus1)
        Me.OutlookSyncPanel.Controls.Add(Me.oCombo1)
        Me.OutlookSyncPanel.Controls.Add(Me.oText1)
        Me.OutlookSyncPanel.Controls.Add(Me.oLabel2)
        Me.OutlookSyncPanel.Location = New System.Drawing.Point(494, 11)
        Me.OutlookSyncPanel.Name = "OutlookSyncPanel"
        Me.OutlookSyncPanel.Size = New System.Drawing.Size(518, 466)
        Me.OutlookSyncPanel.TabIndex = 25
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(384, 427)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnClose.Size = New System.Drawing.Size(120, 25)
        Me.btnClose.TabIndex = 28
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnSyncNow
        '
        Me.btnSyncNow.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSyncNow.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSyncNow.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnSyncNow.FlatAppearance.BorderSize = 0
        Me.btnSyncNow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSyncNow.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSyncNow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnSyncNow.Location = New System.Drawing.Point(254, 427)
        Me.btnSyncNow.Name = "btnSyncNow"
        Me.btnSyncNow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSyncNow.Size = New System.Drawing.Size(120, 25)
        Me.btnSyncNow.TabIndex = 27
        Me.btnSyncNow.Text = "Sync Now"
        Me.btnSyncNow.UseVisualStyleBackColor = False
        '
        'chExchange
        '
        Me.chExchange.AutoSize = True
        Me.chExchange.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chExchange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chExchange.Location = New System.Drawing.Point(12, 105)
        Me.chExchange.Name = "chExchange"
        Me.chExchange.Size = New System.Drawing.Size(179, 20)
        Me.chExchange.TabIndex = 23
        Me.chExchange.Text = "Export to Exchange Client"
        Me.chExchange.UseVisualStyleBackColor = True
        '
        'SyncStatus1
        '
        Me.SyncStatus1.BackColor = System.Drawing.Color.White
        Me.SyncStatus1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SyncStatus1.FormattingEnabled = True
        Me.SyncStatus1.ItemHeight = 14
        Me.SyncStatus1.Location = New System.Drawing.Point(12, 140)
        Me.SyncStatus1.Name = "SyncStatus1"
        Me.SyncStatus1.Size = New System.Drawing.Size(442, 184)
        Me.SyncStatus1.TabIndex = 22
        Me.SyncStatus1.Visible = False
        '
        'oCombo1
        '
        Me.oCombo1.BackColor = System.Drawing.Color.White
        Me.oCombo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.oCombo1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oCombo1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.oCombo1.Location = New System.Drawing.Point(12, 70)
        Me.oCombo1.Name = "oCombo1"
        Me.oCombo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oCombo1.Size = New System.Drawing.Size(442, 24)
        Me.oCombo1.TabIndex = 21
        Me.oCombo1.Text = "Import/Export Changes"
        '
        'oText1
        '
        Me.oText1.AcceptsReturn = True
        Me.oText1.BackColor = System.Drawing.Color.White
        Me.oText1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.oText1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.oText1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oText1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.oText1.Location = New System.Drawing.Point(12, 33)
        Me.oText1.MaxLength = 0
        Me.oText1.Name = "oText1"
        Me.oText1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oText1.Size = New System.Drawing.Size(442, 23)
        Me.oText1.TabIndex = 18
        '
        'oLabel2
        '
        Me.oLabel2.BackColor = System.Drawing.Color.Transparent
        Me.oLabel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.oLabel2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.oLabel2.Location = New System.Drawing.Point(9, 10)
        Me.oLabel2.Name = "oLabel2"
        Me.oLabel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.oLabel2.Size = New System.Drawing.Size(334, 20)
        Me.oLabel2.TabIndex = 20
        Me.oLabel2.Text = "Sync Records Modified After This Date:"
        '
        'Meter1
        '
        Me.Meter1.Location = New System.Drawing.Point(12, 216)
        Me.Meter1.Name = "Meter1"
        Me.Meter1.Size = New System.Drawing.Size(213, 20)
        Me.Meter1.TabIndex = 26
        Me.Meter1.Visible = False
        '
        'OUTLOOK
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.OultlookImportPanel)
        Me.Controls.Add(Me.Meter1)
        Me.Controls.Add(Me.OutlookSyncPanel)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "OUTLOOK"
        Me.Size = New System.Drawing.Size(1030, 578)
        Me.OultlookImportPanel.ResumeLayout(False)
        Me.OultlookImportPanel.PerformLayout()
        Me.OutlookSyncPanel.ResumeLayout(False)
        Me.OutlookSyncPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OultlookImportPanel As System.Windows.Forms.Panel
    Friend WithEvents OutlookSyncPanel As System.Windows.Forms.Panel
    Friend WithEvents oCombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents oText1 As System.Windows.Forms.TextBox
    Friend WithEvents oLabel2 As System.Windows.Forms.Label
    Friend WithEvents Meter1 As System.Windows.Forms.ProgressBar
    Friend WithEvents SyncStatus1 As System.Windows.Forms.ListBox
    Friend WithEvents oLabel1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnImportNow As System.Windows.Forms.Button
    Friend WithEvents btnExportNow As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents txtOLExpStatus As System.Windows.Forms.TextBox
    Friend WithEvents chExchange As CheckBox
    Friend WithEvents btnClose As Button
    Friend WithEvents btnSyncNow As Button
End Class
