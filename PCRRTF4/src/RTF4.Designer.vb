<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RTF4
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        On Error Resume Next
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As ToolTip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Public CMDialog2Font As System.Windows.Forms.FontDialog
    Public CMDialog2Color As System.Windows.Forms.ColorDialog
    Public CMDialog1Open As OpenFileDialog
    Public CMDialog1Save As SaveFileDialog
    Public CMDialog1Print As PrintDialog
    Friend WithEvents Command22 As System.Windows.Forms.Button
    Friend WithEvents Command15 As System.Windows.Forms.Button
    Friend WithEvents Command13 As System.Windows.Forms.Button
    Friend WithEvents Command11 As System.Windows.Forms.Button
    Friend WithEvents Command10 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Picture1 As System.Windows.Forms.Panel
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Command19 As System.Windows.Forms.Button
    Friend WithEvents Shield As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Picture2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Button1 As Button

    'Required method for Designer support - do not modify
    'the contents of this method with the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RTF4))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Command22 = New System.Windows.Forms.Button()
        Me.Command15 = New System.Windows.Forms.Button()
        Me.Command13 = New System.Windows.Forms.Button()
        Me.Command11 = New System.Windows.Forms.Button()
        Me.Command10 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.CMDialog2Font = New System.Windows.Forms.FontDialog()
        Me.CMDialog2Color = New System.Windows.Forms.ColorDialog()
        Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.CMDialog1Print = New System.Windows.Forms.PrintDialog()
        Me.Picture1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Command19 = New System.Windows.Forms.Button()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Shield = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Picture2 = New System.Windows.Forms.Panel()
        Me.Picture1.SuspendLayout()
        Me.Shield.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Command22
        '
        Me.Command22.BackColor = System.Drawing.SystemColors.Control
        Me.Command22.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command22.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command22.Image = CType(resources.GetObject("Command22.Image"), System.Drawing.Image)
        Me.Command22.Location = New System.Drawing.Point(100, 4)
        Me.Command22.Name = "Command22"
        Me.Command22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command22.Size = New System.Drawing.Size(25, 25)
        Me.Command22.TabIndex = 26
        Me.Command22.TabStop = False
        Me.Command22.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command22, "Page Setup")
        Me.Command22.UseVisualStyleBackColor = False
        '
        'Command15
        '
        Me.Command15.BackColor = System.Drawing.Color.Silver
        Me.Command15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command15.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command15.Image = CType(resources.GetObject("Command15.Image"), System.Drawing.Image)
        Me.Command15.Location = New System.Drawing.Point(52, 4)
        Me.Command15.Name = "Command15"
        Me.Command15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command15.Size = New System.Drawing.Size(25, 25)
        Me.Command15.TabIndex = 15
        Me.Command15.TabStop = False
        Me.Command15.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command15, "Save Document")
        Me.Command15.UseVisualStyleBackColor = False
        '
        'Command13
        '
        Me.Command13.BackColor = System.Drawing.Color.Silver
        Me.Command13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command13.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command13.Image = CType(resources.GetObject("Command13.Image"), System.Drawing.Image)
        Me.Command13.Location = New System.Drawing.Point(76, 4)
        Me.Command13.Name = "Command13"
        Me.Command13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command13.Size = New System.Drawing.Size(25, 25)
        Me.Command13.TabIndex = 13
        Me.Command13.TabStop = False
        Me.Command13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command13, "Print Document")
        Me.Command13.UseVisualStyleBackColor = False
        '
        'Command11
        '
        Me.Command11.BackColor = System.Drawing.Color.Silver
        Me.Command11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command11.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command11.Image = CType(resources.GetObject("Command11.Image"), System.Drawing.Image)
        Me.Command11.Location = New System.Drawing.Point(28, 4)
        Me.Command11.Name = "Command11"
        Me.Command11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command11.Size = New System.Drawing.Size(25, 25)
        Me.Command11.TabIndex = 11
        Me.Command11.TabStop = False
        Me.Command11.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command11, "Open Document")
        Me.Command11.UseVisualStyleBackColor = False
        '
        'Command10
        '
        Me.Command10.BackColor = System.Drawing.Color.Silver
        Me.Command10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command10.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command10.Image = CType(resources.GetObject("Command10.Image"), System.Drawing.Image)
        Me.Command10.Location = New System.Drawing.Point(4, 4)
        Me.Command10.Name = "Command10"
        Me.Command10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command10.Size = New System.Drawing.Size(25, 25)
        Me.Command10.TabIndex = 10
        Me.Command10.TabStop = False
        Me.Command10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command10, "New Document")
        Me.Command10.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.HideSelection = False
        Me.RichTextBox1.Location = New System.Drawing.Point(6, 81)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.RightMargin = 1000
        Me.RichTextBox1.Size = New System.Drawing.Size(316, 232)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = "..."
        Me.RichTextBox1.Visible = False
        '
        'Picture1
        '
        Me.Picture1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.Controls.Add(Me.Button1)
        Me.Picture1.Controls.Add(Me.Command19)
        Me.Picture1.Controls.Add(Me.Check1)
        Me.Picture1.Controls.Add(Me.Command22)
        Me.Picture1.Controls.Add(Me.Command15)
        Me.Picture1.Controls.Add(Me.Command13)
        Me.Picture1.Controls.Add(Me.Command11)
        Me.Picture1.Controls.Add(Me.Command10)
        Me.Picture1.Controls.Add(Me.Label1)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Location = New System.Drawing.Point(0, -3)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(837, 50)
        Me.Picture1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(419, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(167, 22)
        Me.Button1.TabIndex = 33
        Me.Button1.Text = "Toggle Ribbon"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Command19
        '
        Me.Command19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Command19.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Command19.Location = New System.Drawing.Point(131, 3)
        Me.Command19.Name = "Command19"
        Me.Command19.Size = New System.Drawing.Size(92, 25)
        Me.Command19.TabIndex = 32
        Me.Command19.Text = "Insert Fields"
        Me.Command19.UseVisualStyleBackColor = True
        '
        'Check1
        '
        Me.Check1.AutoSize = True
        Me.Check1.Location = New System.Drawing.Point(235, 7)
        Me.Check1.Name = "Check1"
        Me.Check1.Size = New System.Drawing.Size(104, 18)
        Me.Check1.TabIndex = 30
        Me.Check1.Text = "Use Word Editor"
        Me.Check1.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(3, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(501, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "32/64bit RTF and Word Editor 8.60 (c) Contoso Software"
        Me.Label1.UseCompatibleTextRendering = True
        '
        'Shield
        '
        Me.Shield.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Shield.Controls.Add(Me.Label2)
        Me.Shield.Controls.Add(Me.PictureBox1)
        Me.Shield.Location = New System.Drawing.Point(0, 319)
        Me.Shield.Name = "Shield"
        Me.Shield.Size = New System.Drawing.Size(731, 176)
        Me.Shield.TabIndex = 3
        Me.Shield.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(63, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(275, 30)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Loading Microsoft Word..."
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = Global.My.Resources.Resources.submitwait
        Me.PictureBox1.Location = New System.Drawing.Point(6, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(118, 86)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.Color.White
        Me.Picture2.ForeColor = System.Drawing.Color.White
        Me.Picture2.Location = New System.Drawing.Point(343, 81)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(388, 232)
        Me.Picture2.TabIndex = 4
        '
        'RTF4
        '
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.Shield)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.Picture1)
        Me.DoubleBuffered = True
        Me.Name = "RTF4"
        Me.Size = New System.Drawing.Size(837, 508)
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        Me.Shield.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
