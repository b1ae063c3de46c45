<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMergeRecord
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMergeRecord))
        Me.lbTALVINORNewer = New System.Windows.Forms.Label()
        Me.lbOutlookNewer = New System.Windows.Forms.Label()
        Me.btnSkip = New System.Windows.Forms.Button()
        Me.ckApplyToAll = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbEmailExists = New System.Windows.Forms.Label()
        Me.lbMerge = New System.Windows.Forms.Label()
        Me.btnCopyOutlookToTALVINOR = New System.Windows.Forms.Panel()
        Me.lbOutlooktoTALVINOR2 = New System.Windows.Forms.Label()
        Me.pbOutlookToTALVINOR = New System.Windows.Forms.PictureBox()
        Me.lbOutlooktoTALVINOR1 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lbName2 = New System.Windows.Forms.Label()
        Me.btnCopyTALVINORToOutlook = New System.Windows.Forms.Panel()
        Me.lbPCRtoOutlook2 = New System.Windows.Forms.Label()
        Me.pbTALVINORToOutlook = New System.Windows.Forms.PictureBox()
        Me.lbPCRtoOutlook1 = New System.Windows.Forms.Label()
        Me.pbGears = New System.Windows.Forms.PictureBox()
        Me.lbName1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.btnCopyOutlookToTALVINOR.SuspendLayout()
        CType(Me.pbOutlookToTALVINOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.btnCopyTALVINORToOutlook.SuspendLayout()
        CType(Me.pbTALVINORToOutlook, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbGears, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbTALVINORNewer
        '
        Me.lbTALVINORNewer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTALVINORNewer.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbTALVINORNewer.Location = New System.Drawing.Point(9, 9)
        Me.lbTALVINORNewer.Name = "lbTALVINORNewer"
        Me.lbTALVINORNewer.Size = New System.Drawing.Size(439, 42)
        Me.lbTALVINORNewer.TabIndex = 0
        Me.lbTALVINORNewer.Text = "The data in this record has a last modified date in PCRecruiter that is newer than" &
    " in Outlook."
        Me.lbTALVINORNewer.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbTALVINORNewer.Visible = False
        '
        'lbOutlookNewer
        '
        Me.lbOutlookNewer.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOutlookNewer.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbOutlookNewer.Location = New System.Drawing.Point(9, 9)
        Me.lbOutlookNewer.Name = "lbOutlookNewer"
        Me.lbOutlookNewer.Size = New System.Drawing.Size(439, 47)
        Me.lbOutlookNewer.TabIndex = 1
        Me.lbOutlookNewer.Text = "The data in this record has a last modified date in Outlook that is newer than in" &
    " PCRecruiter." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "How would you like to merge the record:"
        Me.lbOutlookNewer.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbOutlookNewer.Visible = False
        '
        'btnSkip
        '
        Me.btnSkip.Location = New System.Drawing.Point(296, 8)
        Me.btnSkip.Name = "btnSkip"
        Me.btnSkip.Size = New System.Drawing.Size(75, 25)
        Me.btnSkip.TabIndex = 4
        Me.btnSkip.Text = "Skip"
        Me.btnSkip.UseVisualStyleBackColor = True
        Me.btnSkip.Visible = False
        '
        'ckApplyToAll
        '
        Me.ckApplyToAll.AutoSize = True
        Me.ckApplyToAll.BackColor = System.Drawing.SystemColors.Control
        Me.ckApplyToAll.Location = New System.Drawing.Point(12, 13)
        Me.ckApplyToAll.Name = "ckApplyToAll"
        Me.ckApplyToAll.Size = New System.Drawing.Size(182, 17)
        Me.ckApplyToAll.TabIndex = 6
        Me.ckApplyToAll.Text = "Do this for the remaining conflicts"
        Me.ckApplyToAll.UseVisualStyleBackColor = False
        Me.ckApplyToAll.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(377, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnSkip)
        Me.Panel1.Controls.Add(Me.ckApplyToAll)
        Me.Panel1.Location = New System.Drawing.Point(0, 350)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 42)
        Me.Panel1.TabIndex = 8
        '
        'lbEmailExists
        '
        Me.lbEmailExists.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbEmailExists.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbEmailExists.Location = New System.Drawing.Point(5, 9)
        Me.lbEmailExists.Name = "lbEmailExists"
        Me.lbEmailExists.Size = New System.Drawing.Size(443, 47)
        Me.lbEmailExists.TabIndex = 9
        Me.lbEmailExists.Text = "The data in this record has not been synchronized yet, but an email address exist" &
    "s linking the records."
        Me.lbEmailExists.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lbEmailExists.Visible = False
        '
        'lbMerge
        '
        Me.lbMerge.AutoSize = True
        Me.lbMerge.Location = New System.Drawing.Point(25, 51)
        Me.lbMerge.Name = "lbMerge"
        Me.lbMerge.Size = New System.Drawing.Size(197, 13)
        Me.lbMerge.TabIndex = 14
        Me.lbMerge.Text = "How would you like to merge the record:"
        '
        'btnCopyOutlookToTALVINOR
        '
        Me.btnCopyOutlookToTALVINOR.BackColor = System.Drawing.Color.Transparent
        Me.btnCopyOutlookToTALVINOR.Controls.Add(Me.lbOutlooktoTALVINOR2)
        Me.btnCopyOutlookToTALVINOR.Controls.Add(Me.pbOutlookToTALVINOR)
        Me.btnCopyOutlookToTALVINOR.Controls.Add(Me.lbOutlooktoTALVINOR1)
        Me.btnCopyOutlookToTALVINOR.Controls.Add(Me.PictureBox3)
        Me.btnCopyOutlookToTALVINOR.Controls.Add(Me.lbName2)
        Me.btnCopyOutlookToTALVINOR.Location = New System.Drawing.Point(12, 196)
        Me.btnCopyOutlookToTALVINOR.Name = "btnCopyOutlookToTALVINOR"
        Me.btnCopyOutlookToTALVINOR.Size = New System.Drawing.Size(436, 123)
        Me.btnCopyOutlookToTALVINOR.TabIndex = 23
        '
        'lbOutlooktoTALVINOR2
        '
        Me.lbOutlooktoTALVINOR2.AutoSize = True
        Me.lbOutlooktoTALVINOR2.BackColor = System.Drawing.Color.Transparent
        Me.lbOutlooktoTALVINOR2.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbOutlooktoTALVINOR2.Location = New System.Drawing.Point(13, 33)
        Me.lbOutlooktoTALVINOR2.Name = "lbOutlooktoTALVINOR2"
        Me.lbOutlooktoTALVINOR2.Size = New System.Drawing.Size(401, 13)
        Me.lbOutlooktoTALVINOR2.TabIndex = 24
        Me.lbOutlooktoTALVINOR2.Text = "Overwrite the record changes in PCRecruiter with the existing information in Outlo" &
    "ok"
        '
        'pbOutlookToTALVINOR
        '
        Me.pbOutlookToTALVINOR.BackColor = System.Drawing.Color.Transparent
        Me.pbOutlookToTALVINOR.Image = My.Resources.Resources.arrow
        Me.pbOutlookToTALVINOR.Location = New System.Drawing.Point(7, 13)
        Me.pbOutlookToTALVINOR.Name = "pbOutlookToTALVINOR"
        Me.pbOutlookToTALVINOR.Size = New System.Drawing.Size(19, 17)
        Me.pbOutlookToTALVINOR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbOutlookToTALVINOR.TabIndex = 22
        Me.pbOutlookToTALVINOR.TabStop = False
        '
        'lbOutlooktoTALVINOR1
        '
        Me.lbOutlooktoTALVINOR1.AutoSize = True
        Me.lbOutlooktoTALVINOR1.BackColor = System.Drawing.Color.Transparent
        Me.lbOutlooktoTALVINOR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOutlooktoTALVINOR1.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbOutlooktoTALVINOR1.Location = New System.Drawing.Point(23, 12)
        Me.lbOutlooktoTALVINOR1.Name = "lbOutlooktoTALVINOR1"
        Me.lbOutlooktoTALVINOR1.Size = New System.Drawing.Size(281, 20)
        Me.lbOutlooktoTALVINOR1.TabIndex = 23
        Me.lbOutlooktoTALVINOR1.Text = "Merge Outlook Contact to PCRecruiter"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.gears
        Me.PictureBox3.Location = New System.Drawing.Point(27, 60)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(60, 50)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 21
        Me.PictureBox3.TabStop = False
        '
        'lbName2
        '
        Me.lbName2.BackColor = System.Drawing.Color.Transparent
        Me.lbName2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbName2.Location = New System.Drawing.Point(93, 60)
        Me.lbName2.Name = "lbName2"
        Me.lbName2.Size = New System.Drawing.Size(321, 50)
        Me.lbName2.TabIndex = 20
        Me.lbName2.Text = "OUTLOOK NAME"
        '
        'btnCopyTALVINORToOutlook
        '
        Me.btnCopyTALVINORToOutlook.BackColor = System.Drawing.Color.Transparent
        Me.btnCopyTALVINORToOutlook.Controls.Add(Me.lbPCRtoOutlook2)
        Me.btnCopyTALVINORToOutlook.Controls.Add(Me.pbTALVINORToOutlook)
        Me.btnCopyTALVINORToOutlook.Controls.Add(Me.lbPCRtoOutlook1)
        Me.btnCopyTALVINORToOutlook.Controls.Add(Me.pbGears)
        Me.btnCopyTALVINORToOutlook.Controls.Add(Me.lbName1)
        Me.btnCopyTALVINORToOutlook.Location = New System.Drawing.Point(12, 67)
        Me.btnCopyTALVINORToOutlook.Name = "btnCopyTALVINORToOutlook"
        Me.btnCopyTALVINORToOutlook.Size = New System.Drawing.Size(436, 123)
        Me.btnCopyTALVINORToOutlook.TabIndex = 24
        '
        'lbPCRtoOutlook2
        '
        Me.lbPCRtoOutlook2.AutoSize = True
        Me.lbPCRtoOutlook2.BackColor = System.Drawing.Color.Transparent
        Me.lbPCRtoOutlook2.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbPCRtoOutlook2.Location = New System.Drawing.Point(13, 33)
        Me.lbPCRtoOutlook2.Name = "lbPCRtoOutlook2"
        Me.lbPCRtoOutlook2.Size = New System.Drawing.Size(401, 13)
        Me.lbPCRtoOutlook2.TabIndex = 18
        Me.lbPCRtoOutlook2.Text = "Overwrite the record changes in Outlook with the existing information in PCRecruit" &
    "er"
        '
        'pbTALVINORToOutlook
        '
        Me.pbTALVINORToOutlook.BackColor = System.Drawing.Color.Transparent
        Me.pbTALVINORToOutlook.Image = My.Resources.Resources.arrow
        Me.pbTALVINORToOutlook.Location = New System.Drawing.Point(7, 13)
        Me.pbTALVINORToOutlook.Name = "pbTALVINORToOutlook"
        Me.pbTALVINORToOutlook.Size = New System.Drawing.Size(19, 17)
        Me.pbTALVINORToOutlook.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbTALVINORToOutlook.TabIndex = 16
        Me.pbTALVINORToOutlook.TabStop = False
        '
        'lbPCRtoOutlook1
        '
        Me.lbPCRtoOutlook1.AutoSize = True
        Me.lbPCRtoOutlook1.BackColor = System.Drawing.Color.Transparent
        Me.lbPCRtoOutlook1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPCRtoOutlook1.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbPCRtoOutlook1.Location = New System.Drawing.Point(23, 12)
        Me.lbPCRtoOutlook1.Name = "lbPCRtoOutlook1"
        Me.lbPCRtoOutlook1.Size = New System.Drawing.Size(267, 20)
        Me.lbPCRtoOutlook1.TabIndex = 17
        Me.lbPCRtoOutlook1.Text = "Merge PCRecruiter Name to Outlook"
        '
        'pbGears
        '
        Me.pbGears.Image = My.Resources.Resources.gears
        Me.pbGears.Location = New System.Drawing.Point(27, 60)
        Me.pbGears.Name = "pbGears"
        Me.pbGears.Size = New System.Drawing.Size(60, 50)
        Me.pbGears.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbGears.TabIndex = 15
        Me.pbGears.TabStop = False
        '
        'lbName1
        '
        Me.lbName1.BackColor = System.Drawing.Color.Transparent
        Me.lbName1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbName1.Location = New System.Drawing.Point(93, 60)
        Me.lbName1.Name = "lbName1"
        Me.lbName1.Size = New System.Drawing.Size(321, 50)
        Me.lbName1.TabIndex = 14
        Me.lbName1.Text = "TALVINOR NAME"
        '
        'frmMergeRecord
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ClientSize = New System.Drawing.Size(464, 392)
        Me.Controls.Add(Me.btnCopyTALVINORToOutlook)
        Me.Controls.Add(Me.btnCopyOutlookToTALVINOR)
        Me.Controls.Add(Me.lbMerge)
        Me.Controls.Add(Me.lbEmailExists)
        Me.Controls.Add(Me.lbOutlookNewer)
        Me.Controls.Add(Me.lbTALVINORNewer)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMergeRecord"
        Me.Text = "Record Conflict Resolution"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.btnCopyOutlookToTALVINOR.ResumeLayout(False)
        Me.btnCopyOutlookToTALVINOR.PerformLayout()
        CType(Me.pbOutlookToTALVINOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.btnCopyTALVINORToOutlook.ResumeLayout(False)
        Me.btnCopyTALVINORToOutlook.PerformLayout()
        CType(Me.pbTALVINORToOutlook, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbGears, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lbTALVINORNewer As Label
    Friend WithEvents lbOutlookNewer As Label
    Friend WithEvents btnSkip As Button
    Friend WithEvents ckApplyToAll As CheckBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lbEmailExists As Label
    Friend WithEvents lbMerge As Label
    Friend WithEvents btnCopyOutlookToTALVINOR As Panel
    Friend WithEvents lbOutlooktoTALVINOR1 As Label
    Friend WithEvents lbOutlooktoTALVINOR2 As Label
    Friend WithEvents pbOutlookToTALVINOR As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents lbName2 As Label
    Friend WithEvents btnCopyTALVINORToOutlook As Panel
    Friend WithEvents lbPCRtoOutlook2 As Label
    Friend WithEvents lbPCRtoOutlook1 As Label
    Friend WithEvents pbTALVINORToOutlook As PictureBox
    Friend WithEvents pbGears As PictureBox
    Friend WithEvents lbName1 As Label
End Class
