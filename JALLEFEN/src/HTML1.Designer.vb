Partial Class HTML1
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HTML1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Command23 = New System.Windows.Forms.Button()
        Me.Edit11 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Activate11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebPage11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditHTML11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Source11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditDash4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindWord11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Format12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Clean11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Autoclean11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Insert11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TH11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HR11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Undo11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Cut11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Copy11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Paste11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectAll11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Back11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BGCLR11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BImage11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Indent11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Indent22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutDent22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Delete11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Command8 = New System.Windows.Forms.Button()
        Me.Command16 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command14 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command17 = New System.Windows.Forms.Button()
        Me.Command12 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.Command15 = New System.Windows.Forms.Button()
        Me.Command11 = New System.Windows.Forms.Button()
        Me.Command20 = New System.Windows.Forms.Button()
        Me.Command18 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Command13 = New System.Windows.Forms.Button()
        Me.Command7 = New System.Windows.Forms.Button()
        Me.butNew = New System.Windows.Forms.Button()
        Me.Command9 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command24 = New System.Windows.Forms.Button()
        Me.Command22 = New System.Windows.Forms.Button()
        Me.Command21 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Picture3 = New System.Windows.Forms.Panel()
        Me.Comand33 = New System.Windows.Forms.Button()
        Me.Command32 = New System.Windows.Forms.Button()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Picture4 = New System.Windows.Forms.Panel()
        Me.Command37 = New System.Windows.Forms.Button()
        Me.Command36 = New System.Windows.Forms.Button()
        Me.Command35 = New System.Windows.Forms.Button()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Picture2 = New System.Windows.Forms.Panel()
        Me.OKcmd = New System.Windows.Forms.Button()
        Me.CancelCMD = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Button()
        Me.Command31 = New System.Windows.Forms.Button()
        Me.Tcolor = New System.Windows.Forms.TextBox()
        Me.Trows = New System.Windows.Forms.TextBox()
        Me.Tcols = New System.Windows.Forms.TextBox()
        Me.Tborder = New System.Windows.Forms.TextBox()
        Me.Twidth = New System.Windows.Forms.TextBox()
        Me.CommonDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.CommonDialog1Color = New System.Windows.Forms.ColorDialog()
        Me.DHTMLedit1 = New System.Windows.Forms.WebBrowser()
        Me.RightClick1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextPasteFromWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextViewSource = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Undo = New System.Windows.Forms.ToolStripMenuItem()
        Me.Redo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextInsertImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.Command10 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbedit = New System.Windows.Forms.Button()
        Me.Command19 = New System.Windows.Forms.Button()
        Me.Check2 = New System.Windows.Forms.CheckBox()
        Me.Command41 = New System.Windows.Forms.Button()
        Me.Command42 = New System.Windows.Forms.Button()
        Me.cbAutoSpell = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.List2 = New System.Windows.Forms.ListBox()
        Me.Command25 = New System.Windows.Forms.Button()
        Me.Command38 = New System.Windows.Forms.LinkLabel()
        Me.Command39 = New System.Windows.Forms.LinkLabel()
        Me.TblMenu11 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Table11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsRow11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsColumn11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsCell11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.DelRows11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Delcolumn11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Delcells11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Merge11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Split11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Format11 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Normal11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Formatted11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Address11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Heading1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Heading2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Heading3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Heading4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Heading5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Heading6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Numbered11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bulleted11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Directory11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuList11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Property11 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Background11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BGImage11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BGColor11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Details11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScreenFont11 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FG11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BG11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblinfo = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Edit11.SuspendLayout()
        Me.Picture3.SuspendLayout()
        Me.Picture4.SuspendLayout()
        Me.Picture2.SuspendLayout()
        Me.RightClick1.SuspendLayout()
        Me.TblMenu11.SuspendLayout()
        Me.Format11.SuspendLayout()
        Me.Property11.SuspendLayout()
        Me.ScreenFont11.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(4, 32)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(143, 23)
        Me.Text1.TabIndex = 0
        Me.Text1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Text1, "Font Name")
        '
        'Command23
        '
        Me.Command23.BackColor = System.Drawing.Color.LightGray
        Me.Command23.ContextMenuStrip = Me.Edit11
        Me.Command23.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command23.Image = CType(resources.GetObject("Command23.Image"), System.Drawing.Image)
        Me.Command23.Location = New System.Drawing.Point(460, 31)
        Me.Command23.Name = "Command23"
        Me.Command23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command23.Size = New System.Drawing.Size(25, 24)
        Me.Command23.TabIndex = 23
        Me.Command23.TabStop = False
        Me.Command23.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command23, "Background Properties")
        Me.Command23.UseVisualStyleBackColor = False
        '
        'Edit11
        '
        Me.Edit11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Activate11, Me.EditDash4, Me.Format12, Me.Insert11, Me.ToolStripMenuItem1, Me.Undo11, Me.ToolStripMenuItem2, Me.Cut11, Me.Copy11, Me.Paste11, Me.SelectAll11, Me.ToolStripMenuItem3, Me.Back11, Me.Indent11, Me.Delete11})
        Me.Edit11.Name = "menuProperties"
        Me.Edit11.Size = New System.Drawing.Size(165, 286)
        Me.Edit11.Text = "EditMenu"
        '
        'Activate11
        '
        Me.Activate11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WebPage11, Me.EditHTML11, Me.Source11})
        Me.Activate11.Name = "Activate11"
        Me.Activate11.Size = New System.Drawing.Size(164, 22)
        Me.Activate11.Text = "View"
        '
        'WebPage11
        '
        Me.WebPage11.Name = "WebPage11"
        Me.WebPage11.Size = New System.Drawing.Size(152, 22)
        Me.WebPage11.Text = "As Web Page"
        '
        'EditHTML11
        '
        Me.EditHTML11.Name = "EditHTML11"
        Me.EditHTML11.Size = New System.Drawing.Size(152, 22)
        Me.EditHTML11.Text = "Edit HTML"
        '
        'Source11
        '
        Me.Source11.Name = "Source11"
        Me.Source11.Size = New System.Drawing.Size(152, 22)
        Me.Source11.Text = "View Source"
        '
        'EditDash4
        '
        Me.EditDash4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindWord11})
        Me.EditDash4.Name = "EditDash4"
        Me.EditDash4.Size = New System.Drawing.Size(164, 22)
        Me.EditDash4.Text = "Find"
        '
        'FindWord11
        '
        Me.FindWord11.Name = "FindWord11"
        Me.FindWord11.Size = New System.Drawing.Size(97, 22)
        Me.FindWord11.Text = "Find"
        '
        'Format12
        '
        Me.Format12.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Clean11, Me.Autoclean11})
        Me.Format12.Name = "Format12"
        Me.Format12.Size = New System.Drawing.Size(164, 22)
        Me.Format12.Text = "Format"
        '
        'Clean11
        '
        Me.Clean11.Name = "Clean11"
        Me.Clean11.Size = New System.Drawing.Size(150, 22)
        Me.Clean11.Text = "&HTML Cleaner"
        '
        'Autoclean11
        '
        Me.Autoclean11.Name = "Autoclean11"
        Me.Autoclean11.Size = New System.Drawing.Size(150, 22)
        Me.Autoclean11.Text = "&Autoclean"
        Me.Autoclean11.Visible = False
        '
        'Insert11
        '
        Me.Insert11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TH11, Me.HR11})
        Me.Insert11.Name = "Insert11"
        Me.Insert11.Size = New System.Drawing.Size(164, 22)
        Me.Insert11.Text = "Insert"
        '
        'TH11
        '
        Me.TH11.Name = "TH11"
        Me.TH11.Size = New System.Drawing.Size(155, 22)
        Me.TH11.Text = "Text or HTML"
        '
        'HR11
        '
        Me.HR11.Name = "HR11"
        Me.HR11.Size = New System.Drawing.Size(155, 22)
        Me.HR11.Text = "Horizontal Rule"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(161, 6)
        '
        'Undo11
        '
        Me.Undo11.Name = "Undo11"
        Me.Undo11.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.Undo11.Size = New System.Drawing.Size(164, 22)
        Me.Undo11.Text = "Undo"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(161, 6)
        '
        'Cut11
        '
        Me.Cut11.Name = "Cut11"
        Me.Cut11.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.Cut11.Size = New System.Drawing.Size(164, 22)
        Me.Cut11.Text = "Cut"
        '
        'Copy11
        '
        Me.Copy11.Name = "Copy11"
        Me.Copy11.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.Copy11.Size = New System.Drawing.Size(164, 22)
        Me.Copy11.Text = "Copy"
        '
        'Paste11
        '
        Me.Paste11.Name = "Paste11"
        Me.Paste11.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.Paste11.Size = New System.Drawing.Size(164, 22)
        Me.Paste11.Text = "Paste"
        '
        'SelectAll11
        '
        Me.SelectAll11.Name = "SelectAll11"
        Me.SelectAll11.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAll11.Size = New System.Drawing.Size(164, 22)
        Me.SelectAll11.Text = "Select All"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(161, 6)
        '
        'Back11
        '
        Me.Back11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BGCLR11, Me.BImage11})
        Me.Back11.Name = "Back11"
        Me.Back11.Size = New System.Drawing.Size(164, 22)
        Me.Back11.Text = "Background"
        '
        'BGCLR11
        '
        Me.BGCLR11.Name = "BGCLR11"
        Me.BGCLR11.Size = New System.Drawing.Size(174, 22)
        Me.BGCLR11.Text = "Background Color"
        '
        'BImage11
        '
        Me.BImage11.Name = "BImage11"
        Me.BImage11.Size = New System.Drawing.Size(174, 22)
        Me.BImage11.Text = "Background Image"
        '
        'Indent11
        '
        Me.Indent11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Indent22, Me.OutDent22})
        Me.Indent11.Name = "Indent11"
        Me.Indent11.Size = New System.Drawing.Size(164, 22)
        Me.Indent11.Text = "Indent"
        '
        'Indent22
        '
        Me.Indent22.Name = "Indent22"
        Me.Indent22.Size = New System.Drawing.Size(118, 22)
        Me.Indent22.Text = "Indent"
        '
        'OutDent22
        '
        Me.OutDent22.Name = "OutDent22"
        Me.OutDent22.Size = New System.Drawing.Size(118, 22)
        Me.OutDent22.Text = "Outdent"
        '
        'Delete11
        '
        Me.Delete11.Name = "Delete11"
        Me.Delete11.Size = New System.Drawing.Size(164, 22)
        Me.Delete11.Text = "Delete"
        '
        'Command8
        '
        Me.Command8.BackColor = System.Drawing.Color.Silver
        Me.Command8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command8.Image = CType(resources.GetObject("Command8.Image"), System.Drawing.Image)
        Me.Command8.Location = New System.Drawing.Point(400, 4)
        Me.Command8.Name = "Command8"
        Me.Command8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command8.Size = New System.Drawing.Size(25, 24)
        Me.Command8.TabIndex = 16
        Me.Command8.TabStop = False
        Me.Command8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command8, "Italic")
        Me.Command8.UseVisualStyleBackColor = False
        '
        'Command16
        '
        Me.Command16.BackColor = System.Drawing.Color.Silver
        Me.Command16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command16.Image = CType(resources.GetObject("Command16.Image"), System.Drawing.Image)
        Me.Command16.Location = New System.Drawing.Point(376, 4)
        Me.Command16.Name = "Command16"
        Me.Command16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command16.Size = New System.Drawing.Size(25, 24)
        Me.Command16.TabIndex = 15
        Me.Command16.TabStop = False
        Me.Command16.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command16, "Underline")
        Me.Command16.UseVisualStyleBackColor = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.Color.LightGray
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Image = CType(resources.GetObject("Command2.Image"), System.Drawing.Image)
        Me.Command2.Location = New System.Drawing.Point(352, 4)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(25, 24)
        Me.Command2.TabIndex = 14
        Me.Command2.TabStop = False
        Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command2, "Bold")
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command14
        '
        Me.Command14.BackColor = System.Drawing.Color.LightGray
        Me.Command14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command14.Image = CType(resources.GetObject("Command14.Image"), System.Drawing.Image)
        Me.Command14.Location = New System.Drawing.Point(294, 4)
        Me.Command14.Name = "Command14"
        Me.Command14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command14.Size = New System.Drawing.Size(25, 24)
        Me.Command14.TabIndex = 11
        Me.Command14.TabStop = False
        Me.Command14.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command14, "Right Justify")
        Me.Command14.UseVisualStyleBackColor = False
        '
        'Command4
        '
        Me.Command4.BackColor = System.Drawing.Color.Silver
        Me.Command4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
        Me.Command4.Location = New System.Drawing.Point(270, 4)
        Me.Command4.Name = "Command4"
        Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command4.Size = New System.Drawing.Size(25, 24)
        Me.Command4.TabIndex = 10
        Me.Command4.TabStop = False
        Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command4, "Center")
        Me.Command4.UseVisualStyleBackColor = False
        '
        'Command17
        '
        Me.Command17.BackColor = System.Drawing.Color.Silver
        Me.Command17.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command17.Image = CType(resources.GetObject("Command17.Image"), System.Drawing.Image)
        Me.Command17.Location = New System.Drawing.Point(212, 4)
        Me.Command17.Name = "Command17"
        Me.Command17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command17.Size = New System.Drawing.Size(25, 24)
        Me.Command17.TabIndex = 8
        Me.Command17.TabStop = False
        Me.Command17.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command17, "Undo")
        Me.Command17.UseVisualStyleBackColor = False
        '
        'Command12
        '
        Me.Command12.BackColor = System.Drawing.Color.Silver
        Me.Command12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command12.Image = CType(resources.GetObject("Command12.Image"), System.Drawing.Image)
        Me.Command12.Location = New System.Drawing.Point(164, 4)
        Me.Command12.Name = "Command12"
        Me.Command12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command12.Size = New System.Drawing.Size(25, 24)
        Me.Command12.TabIndex = 7
        Me.Command12.TabStop = False
        Me.Command12.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command12, "Paste")
        Me.Command12.UseVisualStyleBackColor = False
        '
        'Command6
        '
        Me.Command6.BackColor = System.Drawing.Color.Silver
        Me.Command6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command6.Image = CType(resources.GetObject("Command6.Image"), System.Drawing.Image)
        Me.Command6.Location = New System.Drawing.Point(140, 4)
        Me.Command6.Name = "Command6"
        Me.Command6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command6.Size = New System.Drawing.Size(25, 24)
        Me.Command6.TabIndex = 6
        Me.Command6.TabStop = False
        Me.Command6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command6, "Copy")
        Me.Command6.UseVisualStyleBackColor = False
        '
        'Command15
        '
        Me.Command15.BackColor = System.Drawing.Color.Silver
        Me.Command15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command15.Image = CType(resources.GetObject("Command15.Image"), System.Drawing.Image)
        Me.Command15.Location = New System.Drawing.Point(52, 4)
        Me.Command15.Name = "Command15"
        Me.Command15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command15.Size = New System.Drawing.Size(25, 24)
        Me.Command15.TabIndex = 3
        Me.Command15.TabStop = False
        Me.Command15.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command15, "Save Document")
        Me.Command15.UseVisualStyleBackColor = False
        '
        'Command11
        '
        Me.Command11.BackColor = System.Drawing.Color.Silver
        Me.Command11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command11.Image = CType(resources.GetObject("Command11.Image"), System.Drawing.Image)
        Me.Command11.Location = New System.Drawing.Point(28, 4)
        Me.Command11.Name = "Command11"
        Me.Command11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command11.Size = New System.Drawing.Size(25, 24)
        Me.Command11.TabIndex = 2
        Me.Command11.TabStop = False
        Me.Command11.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command11, "Open Document")
        Me.Command11.UseVisualStyleBackColor = False
        '
        'Command20
        '
        Me.Command20.BackColor = System.Drawing.Color.Silver
        Me.Command20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command20.Image = CType(resources.GetObject("Command20.Image"), System.Drawing.Image)
        Me.Command20.Location = New System.Drawing.Point(460, 4)
        Me.Command20.Name = "Command20"
        Me.Command20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command20.Size = New System.Drawing.Size(25, 24)
        Me.Command20.TabIndex = 18
        Me.Command20.TabStop = False
        Me.Command20.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command20, "Spell Checker (Requires Microsoft Word®)")
        Me.Command20.UseVisualStyleBackColor = False
        '
        'Command18
        '
        Me.Command18.BackColor = System.Drawing.Color.LightGray
        Me.Command18.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command18.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command18.Image = CType(resources.GetObject("Command18.Image"), System.Drawing.Image)
        Me.Command18.Location = New System.Drawing.Point(328, 4)
        Me.Command18.Name = "Command18"
        Me.Command18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command18.Size = New System.Drawing.Size(25, 24)
        Me.Command18.TabIndex = 13
        Me.Command18.TabStop = False
        Me.Command18.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command18, "Format Paragraph")
        Me.Command18.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(149, 31)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(25, 24)
        Me.Command1.TabIndex = 19
        Me.Command1.TabStop = False
        Me.Command1.Text = "..."
        Me.ToolTip1.SetToolTip(Me.Command1, "Select Font")
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Combo1
        '
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Location = New System.Drawing.Point(178, 31)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(56, 24)
        Me.Combo1.TabIndex = 20
        Me.Combo1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Combo1, "Font Size")
        '
        'Command13
        '
        Me.Command13.BackColor = System.Drawing.Color.Silver
        Me.Command13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command13.Image = CType(resources.GetObject("Command13.Image"), System.Drawing.Image)
        Me.Command13.Location = New System.Drawing.Point(84, 4)
        Me.Command13.Name = "Command13"
        Me.Command13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command13.Size = New System.Drawing.Size(25, 24)
        Me.Command13.TabIndex = 4
        Me.Command13.TabStop = False
        Me.Command13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command13, "Print Document")
        Me.Command13.UseVisualStyleBackColor = False
        '
        'Command7
        '
        Me.Command7.BackColor = System.Drawing.Color.Silver
        Me.Command7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command7.Image = CType(resources.GetObject("Command7.Image"), System.Drawing.Image)
        Me.Command7.Location = New System.Drawing.Point(116, 4)
        Me.Command7.Name = "Command7"
        Me.Command7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command7.Size = New System.Drawing.Size(25, 24)
        Me.Command7.TabIndex = 5
        Me.Command7.TabStop = False
        Me.Command7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command7, "Cut")
        Me.Command7.UseVisualStyleBackColor = False
        '
        'butNew
        '
        Me.butNew.BackColor = System.Drawing.Color.Silver
        Me.butNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butNew.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.butNew.Image = CType(resources.GetObject("butNew.Image"), System.Drawing.Image)
        Me.butNew.Location = New System.Drawing.Point(4, 4)
        Me.butNew.Name = "butNew"
        Me.butNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.butNew.Size = New System.Drawing.Size(25, 24)
        Me.butNew.TabIndex = 1
        Me.butNew.TabStop = False
        Me.butNew.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.butNew, "New Document")
        Me.butNew.UseVisualStyleBackColor = False
        '
        'Command9
        '
        Me.Command9.BackColor = System.Drawing.Color.Silver
        Me.Command9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command9.Image = CType(resources.GetObject("Command9.Image"), System.Drawing.Image)
        Me.Command9.Location = New System.Drawing.Point(246, 4)
        Me.Command9.Name = "Command9"
        Me.Command9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command9.Size = New System.Drawing.Size(25, 24)
        Me.Command9.TabIndex = 9
        Me.Command9.TabStop = False
        Me.Command9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command9, "Left Justify")
        Me.Command9.UseVisualStyleBackColor = False
        '
        'Command5
        '
        Me.Command5.BackColor = System.Drawing.Color.Silver
        Me.Command5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command5.Image = CType(resources.GetObject("Command5.Image"), System.Drawing.Image)
        Me.Command5.Location = New System.Drawing.Point(432, 4)
        Me.Command5.Name = "Command5"
        Me.Command5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command5.Size = New System.Drawing.Size(25, 24)
        Me.Command5.TabIndex = 17
        Me.Command5.TabStop = False
        Me.Command5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command5, "Color")
        Me.Command5.UseVisualStyleBackColor = False
        '
        'Command24
        '
        Me.Command24.BackColor = System.Drawing.Color.LightGray
        Me.Command24.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command24.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command24.Image = CType(resources.GetObject("Command24.Image"), System.Drawing.Image)
        Me.Command24.Location = New System.Drawing.Point(436, 31)
        Me.Command24.Name = "Command24"
        Me.Command24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command24.Size = New System.Drawing.Size(25, 24)
        Me.Command24.TabIndex = 27
        Me.Command24.TabStop = False
        Me.Command24.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command24, "Insert Table")
        Me.Command24.UseVisualStyleBackColor = False
        '
        'Command22
        '
        Me.Command22.BackColor = System.Drawing.Color.LightGray
        Me.Command22.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command22.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command22.Image = CType(resources.GetObject("Command22.Image"), System.Drawing.Image)
        Me.Command22.Location = New System.Drawing.Point(412, 31)
        Me.Command22.Name = "Command22"
        Me.Command22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command22.Size = New System.Drawing.Size(25, 24)
        Me.Command22.TabIndex = 22
        Me.Command22.TabStop = False
        Me.Command22.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command22, "Insert Picture")
        Me.Command22.UseVisualStyleBackColor = False
        '
        'Command21
        '
        Me.Command21.BackColor = System.Drawing.Color.LightGray
        Me.Command21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command21.Image = CType(resources.GetObject("Command21.Image"), System.Drawing.Image)
        Me.Command21.Location = New System.Drawing.Point(388, 31)
        Me.Command21.Name = "Command21"
        Me.Command21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command21.Size = New System.Drawing.Size(25, 24)
        Me.Command21.TabIndex = 21
        Me.Command21.TabStop = False
        Me.Command21.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command21, "Insert Hyperlink")
        Me.Command21.UseVisualStyleBackColor = False
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.Color.LightGray
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Image = CType(resources.GetObject("Command3.Image"), System.Drawing.Image)
        Me.Command3.Location = New System.Drawing.Point(188, 4)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(25, 24)
        Me.Command3.TabIndex = 78
        Me.Command3.TabStop = False
        Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command3, "Paste From Microsoft Word")
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Timer3
        '
        Me.Timer3.Interval = 500
        '
        'Timer2
        '
        Me.Timer2.Interval = 5
        '
        'Picture3
        '
        Me.Picture3.BackColor = System.Drawing.Color.LightGray
        Me.Picture3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture3.Controls.Add(Me.Comand33)
        Me.Picture3.Controls.Add(Me.Command32)
        Me.Picture3.Controls.Add(Me.List1)
        Me.Picture3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture3.Location = New System.Drawing.Point(516, 8)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture3.Size = New System.Drawing.Size(393, 137)
        Me.Picture3.TabIndex = 36
        Me.Picture3.Visible = False
        '
        'Comand33
        '
        Me.Comand33.BackColor = System.Drawing.Color.DarkGray
        Me.Comand33.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Comand33.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Comand33.Location = New System.Drawing.Point(327, 74)
        Me.Comand33.Name = "Comand33"
        Me.Comand33.Size = New System.Drawing.Size(57, 23)
        Me.Comand33.TabIndex = 48
        Me.Comand33.Text = "Cancel"
        Me.Comand33.UseVisualStyleBackColor = False
        '
        'Command32
        '
        Me.Command32.BackColor = System.Drawing.Color.DarkGray
        Me.Command32.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command32.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command32.Location = New System.Drawing.Point(327, 103)
        Me.Command32.Name = "Command32"
        Me.Command32.Size = New System.Drawing.Size(57, 23)
        Me.Command32.TabIndex = 47
        Me.Command32.Text = "OK"
        Me.Command32.UseVisualStyleBackColor = False
        '
        'List1
        '
        Me.List1.FormattingEnabled = True
        Me.List1.ItemHeight = 14
        Me.List1.Location = New System.Drawing.Point(7, 10)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(311, 116)
        Me.List1.TabIndex = 46
        '
        'Picture4
        '
        Me.Picture4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Picture4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture4.Controls.Add(Me.Command37)
        Me.Picture4.Controls.Add(Me.Command36)
        Me.Picture4.Controls.Add(Me.Command35)
        Me.Picture4.Controls.Add(Me.Text3)
        Me.Picture4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture4.Location = New System.Drawing.Point(516, 296)
        Me.Picture4.Name = "Picture4"
        Me.Picture4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture4.Size = New System.Drawing.Size(250, 33)
        Me.Picture4.TabIndex = 38
        Me.Picture4.TabStop = True
        Me.Picture4.Visible = False
        '
        'Command37
        '
        Me.Command37.BackColor = System.Drawing.SystemColors.Control
        Me.Command37.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command37.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command37.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command37.Location = New System.Drawing.Point(193, 4)
        Me.Command37.Name = "Command37"
        Me.Command37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command37.Size = New System.Drawing.Size(45, 20)
        Me.Command37.TabIndex = 42
        Me.Command37.TabStop = False
        Me.Command37.Text = "Close"
        Me.Command37.UseVisualStyleBackColor = False
        '
        'Command36
        '
        Me.Command36.BackColor = System.Drawing.SystemColors.Control
        Me.Command36.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command36.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command36.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command36.Location = New System.Drawing.Point(144, 4)
        Me.Command36.Name = "Command36"
        Me.Command36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command36.Size = New System.Drawing.Size(45, 20)
        Me.Command36.TabIndex = 41
        Me.Command36.TabStop = False
        Me.Command36.Text = "Next"
        Me.Command36.UseVisualStyleBackColor = False
        '
        'Command35
        '
        Me.Command35.BackColor = System.Drawing.SystemColors.Control
        Me.Command35.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command35.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command35.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command35.Location = New System.Drawing.Point(98, 4)
        Me.Command35.Name = "Command35"
        Me.Command35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command35.Size = New System.Drawing.Size(41, 20)
        Me.Command35.TabIndex = 40
        Me.Command35.TabStop = False
        Me.Command35.Text = "Find"
        Me.Command35.UseVisualStyleBackColor = False
        '
        'Text3
        '
        Me.Text3.AcceptsReturn = True
        Me.Text3.BackColor = System.Drawing.SystemColors.Window
        Me.Text3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text3.Location = New System.Drawing.Point(4, 4)
        Me.Text3.MaxLength = 0
        Me.Text3.Name = "Text3"
        Me.Text3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text3.Size = New System.Drawing.Size(81, 20)
        Me.Text3.TabIndex = 39
        Me.Text3.TabStop = False
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.Color.LightGray
        Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture2.Controls.Add(Me.OKcmd)
        Me.Picture2.Controls.Add(Me.CancelCMD)
        Me.Picture2.Controls.Add(Me.Button4)
        Me.Picture2.Controls.Add(Me.Button3)
        Me.Picture2.Controls.Add(Me.Button2)
        Me.Picture2.Controls.Add(Me.Button1)
        Me.Picture2.Controls.Add(Me.Label3)
        Me.Picture2.Controls.Add(Me.Command31)
        Me.Picture2.Controls.Add(Me.Tcolor)
        Me.Picture2.Controls.Add(Me.Trows)
        Me.Picture2.Controls.Add(Me.Tcols)
        Me.Picture2.Controls.Add(Me.Tborder)
        Me.Picture2.Controls.Add(Me.Twidth)
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture2.Location = New System.Drawing.Point(516, 151)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(285, 137)
        Me.Picture2.TabIndex = 28
        Me.Picture2.Visible = False
        '
        'OKcmd
        '
        Me.OKcmd.BackColor = System.Drawing.Color.DarkGray
        Me.OKcmd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OKcmd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OKcmd.Location = New System.Drawing.Point(216, 100)
        Me.OKcmd.Name = "OKcmd"
        Me.OKcmd.Size = New System.Drawing.Size(54, 24)
        Me.OKcmd.TabIndex = 59
        Me.OKcmd.Text = "OK"
        Me.OKcmd.UseVisualStyleBackColor = False
        '
        'CancelCMD
        '
        Me.CancelCMD.BackColor = System.Drawing.Color.DarkGray
        Me.CancelCMD.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelCMD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CancelCMD.Location = New System.Drawing.Point(216, 70)
        Me.CancelCMD.Name = "CancelCMD"
        Me.CancelCMD.Size = New System.Drawing.Size(54, 24)
        Me.CancelCMD.TabIndex = 58
        Me.CancelCMD.Text = "Cancel"
        Me.CancelCMD.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.Location = New System.Drawing.Point(8, 104)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(73, 22)
        Me.Button4.TabIndex = 57
        Me.Button4.Text = "Cell Color"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.Location = New System.Drawing.Point(8, 80)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(73, 21)
        Me.Button3.TabIndex = 56
        Me.Button3.Text = "Border"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.Location = New System.Drawing.Point(8, 56)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(73, 21)
        Me.Button2.TabIndex = 55
        Me.Button2.Text = "Width"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Location = New System.Drawing.Point(7, 32)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(73, 21)
        Me.Button1.TabIndex = 54
        Me.Button1.Text = "Columns"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label3.Location = New System.Drawing.Point(7, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 21)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "Rows"
        Me.Label3.UseVisualStyleBackColor = True
        '
        'Command31
        '
        Me.Command31.BackColor = System.Drawing.SystemColors.Control
        Me.Command31.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command31.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command31.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command31.Location = New System.Drawing.Point(161, 104)
        Me.Command31.Name = "Command31"
        Me.Command31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command31.Size = New System.Drawing.Size(25, 21)
        Me.Command31.TabIndex = 35
        Me.Command31.TabStop = False
        Me.Command31.Text = "..."
        Me.Command31.UseVisualStyleBackColor = False
        '
        'Tcolor
        '
        Me.Tcolor.AcceptsReturn = True
        Me.Tcolor.BackColor = System.Drawing.SystemColors.Window
        Me.Tcolor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Tcolor.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tcolor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Tcolor.Location = New System.Drawing.Point(92, 103)
        Me.Tcolor.MaxLength = 0
        Me.Tcolor.Name = "Tcolor"
        Me.Tcolor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Tcolor.Size = New System.Drawing.Size(66, 21)
        Me.Tcolor.TabIndex = 33
        Me.Tcolor.Text = "#FFFFFF"
        '
        'Trows
        '
        Me.Trows.AcceptsReturn = True
        Me.Trows.BackColor = System.Drawing.SystemColors.Window
        Me.Trows.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Trows.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Trows.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Trows.Location = New System.Drawing.Point(92, 8)
        Me.Trows.MaxLength = 0
        Me.Trows.Name = "Trows"
        Me.Trows.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Trows.Size = New System.Drawing.Size(66, 21)
        Me.Trows.TabIndex = 29
        Me.Trows.Text = "3"
        '
        'Tcols
        '
        Me.Tcols.AcceptsReturn = True
        Me.Tcols.BackColor = System.Drawing.SystemColors.Window
        Me.Tcols.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Tcols.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tcols.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Tcols.Location = New System.Drawing.Point(92, 32)
        Me.Tcols.MaxLength = 0
        Me.Tcols.Name = "Tcols"
        Me.Tcols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Tcols.Size = New System.Drawing.Size(66, 21)
        Me.Tcols.TabIndex = 30
        Me.Tcols.Text = "3"
        '
        'Tborder
        '
        Me.Tborder.AcceptsReturn = True
        Me.Tborder.BackColor = System.Drawing.SystemColors.Window
        Me.Tborder.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Tborder.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tborder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Tborder.Location = New System.Drawing.Point(92, 80)
        Me.Tborder.MaxLength = 0
        Me.Tborder.Name = "Tborder"
        Me.Tborder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Tborder.Size = New System.Drawing.Size(66, 21)
        Me.Tborder.TabIndex = 32
        Me.Tborder.Text = "1"
        '
        'Twidth
        '
        Me.Twidth.AcceptsReturn = True
        Me.Twidth.BackColor = System.Drawing.SystemColors.Window
        Me.Twidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Twidth.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Twidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Twidth.Location = New System.Drawing.Point(92, 56)
        Me.Twidth.MaxLength = 0
        Me.Twidth.Name = "Twidth"
        Me.Twidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Twidth.Size = New System.Drawing.Size(66, 21)
        Me.Twidth.TabIndex = 31
        Me.Twidth.Text = "60%"
        '
        'DHTMLedit1
        '
        Me.DHTMLedit1.CausesValidation = False
        Me.DHTMLedit1.ContextMenuStrip = Me.RightClick1
        Me.DHTMLedit1.Location = New System.Drawing.Point(4, 80)
        Me.DHTMLedit1.Name = "DHTMLedit1"
        Me.DHTMLedit1.ScriptErrorsSuppressed = True
        Me.DHTMLedit1.Size = New System.Drawing.Size(481, 83)
        Me.DHTMLedit1.TabIndex = 0
        Me.DHTMLedit1.Url = New System.Uri("about:blank", System.UriKind.Absolute)
        Me.DHTMLedit1.Visible = False
        '
        'RightClick1
        '
        Me.RightClick1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContextCut, Me.ContextCopy, Me.ContextPaste, Me.ContextPasteFromWord, Me.ContextSelectAll, Me.ContextSeparator1, Me.ContextViewSource, Me.ContextSeparator2, Me.Undo, Me.Redo, Me.ContextSeparator3, Me.ContextInsertImage})
        Me.RightClick1.Name = "RightClick1"
        Me.RightClick1.Size = New System.Drawing.Size(166, 220)
        '
        'ContextCut
        '
        Me.ContextCut.Name = "ContextCut"
        Me.ContextCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ContextCut.Size = New System.Drawing.Size(165, 22)
        Me.ContextCut.Text = "Cut"
        '
        'ContextCopy
        '
        Me.ContextCopy.Name = "ContextCopy"
        Me.ContextCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ContextCopy.Size = New System.Drawing.Size(165, 22)
        Me.ContextCopy.Text = "Copy"
        '
        'ContextPaste
        '
        Me.ContextPaste.Name = "ContextPaste"
        Me.ContextPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ContextPaste.Size = New System.Drawing.Size(165, 22)
        Me.ContextPaste.Text = "Paste"
        '
        'ContextPasteFromWord
        '
        Me.ContextPasteFromWord.Name = "ContextPasteFromWord"
        Me.ContextPasteFromWord.Size = New System.Drawing.Size(165, 22)
        Me.ContextPasteFromWord.Text = "Paste From Word"
        '
        'ContextSelectAll
        '
        Me.ContextSelectAll.Name = "ContextSelectAll"
        Me.ContextSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.ContextSelectAll.Size = New System.Drawing.Size(165, 22)
        Me.ContextSelectAll.Text = "Select All"
        '
        'ContextSeparator1
        '
        Me.ContextSeparator1.Name = "ContextSeparator1"
        Me.ContextSeparator1.Size = New System.Drawing.Size(162, 6)
        '
        'ContextViewSource
        '
        Me.ContextViewSource.Name = "ContextViewSource"
        Me.ContextViewSource.Size = New System.Drawing.Size(165, 22)
        Me.ContextViewSource.Text = "View Souce"
        '
        'ContextSeparator2
        '
        Me.ContextSeparator2.Name = "ContextSeparator2"
        Me.ContextSeparator2.Size = New System.Drawing.Size(162, 6)
        '
        'Undo
        '
        Me.Undo.Name = "Undo"
        Me.Undo.Size = New System.Drawing.Size(165, 22)
        Me.Undo.Text = "Undo"
        '
        'Redo
        '
        Me.Redo.Name = "Redo"
        Me.Redo.Size = New System.Drawing.Size(165, 22)
        Me.Redo.Text = "Redo"
        '
        'ContextSeparator3
        '
        Me.ContextSeparator3.Name = "ContextSeparator3"
        Me.ContextSeparator3.Size = New System.Drawing.Size(162, 6)
        '
        'ContextInsertImage
        '
        Me.ContextInsertImage.Name = "ContextInsertImage"
        Me.ContextInsertImage.Size = New System.Drawing.Size(165, 22)
        Me.ContextInsertImage.Text = "Insert Image"
        '
        'Command10
        '
        Me.Command10.BackColor = System.Drawing.SystemColors.Control
        Me.Command10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command10.Location = New System.Drawing.Point(6, 6)
        Me.Command10.Name = "Command10"
        Me.Command10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command10.Size = New System.Drawing.Size(73, 21)
        Me.Command10.TabIndex = 63
        Me.Command10.Text = "&Cancel"
        Me.Command10.UseVisualStyleBackColor = False
        Me.Command10.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Silver
        Me.Label1.Location = New System.Drawing.Point(4, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(290, 10)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "32/64bit HTML Editor 8.15 (for 2000/XP/Vista) 6/17/2012 © TELNEREX"
        '
        'lbedit
        '
        Me.lbedit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbedit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbedit.Location = New System.Drawing.Point(240, 31)
        Me.lbedit.Name = "lbedit"
        Me.lbedit.Size = New System.Drawing.Size(54, 24)
        Me.lbedit.TabIndex = 64
        Me.lbedit.TabStop = False
        Me.lbedit.Text = "EDIT"
        Me.lbedit.UseVisualStyleBackColor = True
        '
        'Command19
        '
        Me.Command19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command19.Location = New System.Drawing.Point(298, 31)
        Me.Command19.Name = "Command19"
        Me.Command19.Size = New System.Drawing.Size(86, 24)
        Me.Command19.TabIndex = 65
        Me.Command19.TabStop = False
        Me.Command19.Text = "Insert Fields"
        Me.Command19.UseVisualStyleBackColor = True
        Me.Command19.Visible = False
        '
        'Check2
        '
        Me.Check2.AutoSize = True
        Me.Check2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check2.Location = New System.Drawing.Point(4, 336)
        Me.Check2.Name = "Check2"
        Me.Check2.Size = New System.Drawing.Size(176, 18)
        Me.Check2.TabIndex = 66
        Me.Check2.TabStop = False
        Me.Check2.Text = "Save Copy in Sent Items Folder"
        Me.Check2.UseVisualStyleBackColor = True
        Me.Check2.Visible = False
        '
        'Command41
        '
        Me.Command41.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command41.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command41.Location = New System.Drawing.Point(390, 281)
        Me.Command41.Name = "Command41"
        Me.Command41.Size = New System.Drawing.Size(98, 21)
        Me.Command41.TabIndex = 69
        Me.Command41.TabStop = False
        Me.Command41.Text = "<-- ADD"
        Me.Command41.UseVisualStyleBackColor = True
        Me.Command41.Visible = False
        '
        'Command42
        '
        Me.Command42.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command42.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command42.Location = New System.Drawing.Point(390, 306)
        Me.Command42.Name = "Command42"
        Me.Command42.Size = New System.Drawing.Size(98, 21)
        Me.Command42.TabIndex = 70
        Me.Command42.TabStop = False
        Me.Command42.Text = "REMOVE"
        Me.Command42.UseVisualStyleBackColor = True
        Me.Command42.Visible = False
        '
        'cbAutoSpell
        '
        Me.cbAutoSpell.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAutoSpell.Location = New System.Drawing.Point(336, 57)
        Me.cbAutoSpell.Name = "cbAutoSpell"
        Me.cbAutoSpell.Size = New System.Drawing.Size(164, 17)
        Me.cbAutoSpell.TabIndex = 71
        Me.cbAutoSpell.TabStop = False
        Me.cbAutoSpell.Text = "Check Spelling Before Sending"
        Me.cbAutoSpell.UseVisualStyleBackColor = True
        Me.cbAutoSpell.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(197, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 14)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "Label2"
        Me.Label2.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(1, 259)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 14)
        Me.Label7.TabIndex = 73
        Me.Label7.Text = "File Attachments"
        Me.Label7.Visible = False
        '
        'List2
        '
        Me.List2.FormattingEnabled = True
        Me.List2.ItemHeight = 14
        Me.List2.Location = New System.Drawing.Point(4, 281)
        Me.List2.Name = "List2"
        Me.List2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.List2.Size = New System.Drawing.Size(380, 46)
        Me.List2.TabIndex = 74
        Me.List2.TabStop = False
        Me.List2.Visible = False
        '
        'Command25
        '
        Me.Command25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command25.Location = New System.Drawing.Point(4, 2)
        Me.Command25.Name = "Command25"
        Me.Command25.Size = New System.Drawing.Size(187, 28)
        Me.Command25.TabIndex = 75
        Me.Command25.Text = "Return To Web Page"
        Me.Command25.UseVisualStyleBackColor = True
        Me.Command25.Visible = False
        '
        'Command38
        '
        Me.Command38.AutoEllipsis = True
        Me.Command38.Location = New System.Drawing.Point(293, 337)
        Me.Command38.Name = "Command38"
        Me.Command38.Size = New System.Drawing.Size(108, 17)
        Me.Command38.TabIndex = 76
        Me.Command38.TabStop = True
        Me.Command38.Text = "Set Location"
        Me.Command38.Visible = False
        '
        'Command39
        '
        Me.Command39.AutoEllipsis = True
        Me.Command39.Location = New System.Drawing.Point(407, 337)
        Me.Command39.Name = "Command39"
        Me.Command39.Size = New System.Drawing.Size(81, 17)
        Me.Command39.TabIndex = 77
        Me.Command39.TabStop = True
        Me.Command39.Text = "Open"
        Me.Command39.Visible = False
        '
        'TblMenu11
        '
        Me.TblMenu11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Table11, Me.ToolStripMenuItem4, Me.InsRow11, Me.InsColumn11, Me.InsCell11, Me.ToolStripMenuItem5, Me.DelRows11, Me.Delcolumn11, Me.Delcells11, Me.ToolStripMenuItem6, Me.Merge11, Me.Split11})
        Me.TblMenu11.Name = "TblMenu11"
        Me.TblMenu11.Size = New System.Drawing.Size(159, 220)
        Me.TblMenu11.Text = "TableMenu"
        '
        'Table11
        '
        Me.Table11.Name = "Table11"
        Me.Table11.Size = New System.Drawing.Size(158, 22)
        Me.Table11.Text = "Insert Table"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(155, 6)
        '
        'InsRow11
        '
        Me.InsRow11.Name = "InsRow11"
        Me.InsRow11.Size = New System.Drawing.Size(158, 22)
        Me.InsRow11.Text = "Insert Row"
        '
        'InsColumn11
        '
        Me.InsColumn11.Name = "InsColumn11"
        Me.InsColumn11.Size = New System.Drawing.Size(158, 22)
        Me.InsColumn11.Text = "Insert Column"
        '
        'InsCell11
        '
        Me.InsCell11.Name = "InsCell11"
        Me.InsCell11.Size = New System.Drawing.Size(158, 22)
        Me.InsCell11.Text = "Insert Cell"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(155, 6)
        '
        'DelRows11
        '
        Me.DelRows11.Name = "DelRows11"
        Me.DelRows11.Size = New System.Drawing.Size(158, 22)
        Me.DelRows11.Text = "Delete Rows"
        '
        'Delcolumn11
        '
        Me.Delcolumn11.Name = "Delcolumn11"
        Me.Delcolumn11.Size = New System.Drawing.Size(158, 22)
        Me.Delcolumn11.Text = "Delete Columns"
        '
        'Delcells11
        '
        Me.Delcells11.Name = "Delcells11"
        Me.Delcells11.Size = New System.Drawing.Size(158, 22)
        Me.Delcells11.Text = "Delete Cells"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(155, 6)
        '
        'Merge11
        '
        Me.Merge11.Name = "Merge11"
        Me.Merge11.Size = New System.Drawing.Size(158, 22)
        Me.Merge11.Text = "Merge Cells"
        '
        'Split11
        '
        Me.Split11.Name = "Split11"
        Me.Split11.Size = New System.Drawing.Size(158, 22)
        Me.Split11.Text = "Split Cell"
        '
        'Format11
        '
        Me.Format11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Normal11, Me.Formatted11, Me.Address11, Me.Heading1, Me.Heading2, Me.Heading3, Me.Heading4, Me.Heading5, Me.Heading6, Me.Numbered11, Me.Bulleted11, Me.Directory11, Me.MenuList11})
        Me.Format11.Name = "Format11"
        Me.Format11.Size = New System.Drawing.Size(143, 290)
        Me.Format11.Text = "Format Menu"
        '
        'Normal11
        '
        Me.Normal11.Name = "Normal11"
        Me.Normal11.Size = New System.Drawing.Size(142, 22)
        Me.Normal11.Text = "Normal"
        '
        'Formatted11
        '
        Me.Formatted11.Name = "Formatted11"
        Me.Formatted11.Size = New System.Drawing.Size(142, 22)
        Me.Formatted11.Text = "Formatted"
        '
        'Address11
        '
        Me.Address11.Name = "Address11"
        Me.Address11.Size = New System.Drawing.Size(142, 22)
        Me.Address11.Text = "Address"
        '
        'Heading1
        '
        Me.Heading1.Name = "Heading1"
        Me.Heading1.Size = New System.Drawing.Size(142, 22)
        Me.Heading1.Text = "Heading 1"
        '
        'Heading2
        '
        Me.Heading2.Name = "Heading2"
        Me.Heading2.Size = New System.Drawing.Size(142, 22)
        Me.Heading2.Text = "Heading 2"
        '
        'Heading3
        '
        Me.Heading3.Name = "Heading3"
        Me.Heading3.Size = New System.Drawing.Size(142, 22)
        Me.Heading3.Text = "Heading 3"
        '
        'Heading4
        '
        Me.Heading4.Name = "Heading4"
        Me.Heading4.Size = New System.Drawing.Size(142, 22)
        Me.Heading4.Text = "Heading 4"
        '
        'Heading5
        '
        Me.Heading5.Name = "Heading5"
        Me.Heading5.Size = New System.Drawing.Size(142, 22)
        Me.Heading5.Text = "Heading 5"
        '
        'Heading6
        '
        Me.Heading6.Name = "Heading6"
        Me.Heading6.Size = New System.Drawing.Size(142, 22)
        Me.Heading6.Text = "Heading 6"
        '
        'Numbered11
        '
        Me.Numbered11.Name = "Numbered11"
        Me.Numbered11.Size = New System.Drawing.Size(142, 22)
        Me.Numbered11.Text = "Numbered List"
        '
        'Bulleted11
        '
        Me.Bulleted11.Name = "Bulleted11"
        Me.Bulleted11.Size = New System.Drawing.Size(142, 22)
        Me.Bulleted11.Text = "Bulleted List"
        '
        'Directory11
        '
        Me.Directory11.Name = "Directory11"
        Me.Directory11.Size = New System.Drawing.Size(142, 22)
        Me.Directory11.Text = "Directory List"
        '
        'MenuList11
        '
        Me.MenuList11.Name = "MenuList11"
        Me.MenuList11.Size = New System.Drawing.Size(142, 22)
        Me.MenuList11.Text = "Menu List"
        '
        'Property11
        '
        Me.Property11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Background11, Me.Details11})
        Me.Property11.Name = "Property11"
        Me.Property11.Size = New System.Drawing.Size(136, 48)
        Me.Property11.Text = "Property Menu"
        '
        'Background11
        '
        Me.Background11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BGImage11, Me.BGColor11})
        Me.Background11.Name = "Background11"
        Me.Background11.Size = New System.Drawing.Size(135, 22)
        Me.Background11.Text = "Background"
        '
        'BGImage11
        '
        Me.BGImage11.Name = "BGImage11"
        Me.BGImage11.Size = New System.Drawing.Size(107, 22)
        Me.BGImage11.Text = "Image"
        '
        'BGColor11
        '
        Me.BGColor11.Name = "BGColor11"
        Me.BGColor11.Size = New System.Drawing.Size(107, 22)
        Me.BGColor11.Text = "Color"
        '
        'Details11
        '
        Me.Details11.Name = "Details11"
        Me.Details11.Size = New System.Drawing.Size(135, 22)
        Me.Details11.Text = "Show Details"
        '
        'ScreenFont11
        '
        Me.ScreenFont11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FG11, Me.BG11})
        Me.ScreenFont11.Name = "ScreenFont11"
        Me.ScreenFont11.Size = New System.Drawing.Size(159, 48)
        Me.ScreenFont11.Text = "Font"
        '
        'FG11
        '
        Me.FG11.Name = "FG11"
        Me.FG11.Size = New System.Drawing.Size(158, 22)
        Me.FG11.Text = "Foreground Color"
        '
        'BG11
        '
        Me.BG11.Name = "BG11"
        Me.BG11.Size = New System.Drawing.Size(158, 22)
        Me.BG11.Text = "Background Color"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblinfo)
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Location = New System.Drawing.Point(4, 80)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(481, 44)
        Me.Panel1.TabIndex = 79
        Me.Panel1.Visible = False
        '
        'lblinfo
        '
        Me.lblinfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.lblinfo.Location = New System.Drawing.Point(3, 2)
        Me.lblinfo.Name = "lblinfo"
        Me.lblinfo.Size = New System.Drawing.Size(403, 31)
        Me.lblinfo.TabIndex = 1
        Me.lblinfo.Text = "Label4"
        '
        'Button5
        '
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Location = New System.Drawing.Point(425, 10)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(51, 23)
        Me.Button5.TabIndex = 0
        Me.Button5.Text = "OK"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Text2
        '
        Me.Text2.AcceptsReturn = True
        Me.Text2.AcceptsTab = True
        Me.Text2.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text2.HideSelection = False
        Me.Text2.Location = New System.Drawing.Point(4, 169)
        Me.Text2.Multiline = True
        Me.Text2.Name = "Text2"
        Me.Text2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Text2.Size = New System.Drawing.Size(481, 78)
        Me.Text2.TabIndex = 81
        Me.Text2.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'HTML1
        '
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ContextMenuStrip = Me.RightClick1
        Me.Controls.Add(Me.cbAutoSpell)
        Me.Controls.Add(Me.DHTMLedit1)
        Me.Controls.Add(Me.List2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Picture3)
        Me.Controls.Add(Me.Command38)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Command42)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.Command39)
        Me.Controls.Add(Me.Command41)
        Me.Controls.Add(Me.Command19)
        Me.Controls.Add(Me.lbedit)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Command23)
        Me.Controls.Add(Me.Command8)
        Me.Controls.Add(Me.Check2)
        Me.Controls.Add(Me.Command16)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command12)
        Me.Controls.Add(Me.Command6)
        Me.Controls.Add(Me.Command20)
        Me.Controls.Add(Me.Command18)
        Me.Controls.Add(Me.Command14)
        Me.Controls.Add(Me.Command17)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Command13)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.Picture4)
        Me.Controls.Add(Me.Command15)
        Me.Controls.Add(Me.Command11)
        Me.Controls.Add(Me.Command9)
        Me.Controls.Add(Me.Command24)
        Me.Controls.Add(Me.Command22)
        Me.Controls.Add(Me.Command21)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.butNew)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Command10)
        Me.Controls.Add(Me.Command25)
        Me.Controls.Add(Me.Label7)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "HTML1"
        Me.Size = New System.Drawing.Size(1225, 707)
        Me.Tag = "1"
        Me.Edit11.ResumeLayout(False)
        Me.Picture3.ResumeLayout(False)
        Me.Picture4.ResumeLayout(False)
        Me.Picture4.PerformLayout()
        Me.Picture2.ResumeLayout(False)
        Me.Picture2.PerformLayout()
        Me.RightClick1.ResumeLayout(False)
        Me.TblMenu11.ResumeLayout(False)
        Me.Format11.ResumeLayout(False)
        Me.Property11.ResumeLayout(False)
        Me.ScreenFont11.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
