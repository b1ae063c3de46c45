<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FILEM
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public ToolTip1 As ToolTip
    Public CMDialog1Save As SaveFileDialog
    Friend WithEvents Monitor_File_Date As Timer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FILEM))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.Monitor_File_Date = New System.Windows.Forms.Timer(Me.components)
        Me.CMDedit = New System.Windows.Forms.Label()
        Me.CMDsave = New System.Windows.Forms.Label()
        Me.CMDupload = New System.Windows.Forms.Label()
        Me.Meter1 = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'Monitor_File_Date
        '
        Me.Monitor_File_Date.Interval = 500
        '
        'CMDedit
        '
        Me.CMDedit.AutoEllipsis = True
        Me.CMDedit.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CMDedit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CMDedit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CMDedit.Location = New System.Drawing.Point(1, 0)
        Me.CMDedit.Name = "CMDedit"
        Me.CMDedit.Size = New System.Drawing.Size(58, 20)
        Me.CMDedit.TabIndex = 5
        Me.CMDedit.Text = "Edit"
        Me.CMDedit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CMDsave
        '
        Me.CMDsave.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CMDsave.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CMDsave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CMDsave.Image = CType(resources.GetObject("CMDsave.Image"), System.Drawing.Image)
        Me.CMDsave.Location = New System.Drawing.Point(63, 0)
        Me.CMDsave.Margin = New System.Windows.Forms.Padding(0)
        Me.CMDsave.Name = "CMDsave"
        Me.CMDsave.Size = New System.Drawing.Size(22, 20)
        Me.CMDsave.TabIndex = 6
        Me.CMDsave.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CMDupload
        '
        Me.CMDupload.AutoEllipsis = True
        Me.CMDupload.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CMDupload.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CMDupload.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CMDupload.Location = New System.Drawing.Point(89, 0)
        Me.CMDupload.Name = "CMDupload"
        Me.CMDupload.Size = New System.Drawing.Size(58, 20)
        Me.CMDupload.TabIndex = 7
        Me.CMDupload.Text = "Upload"
        Me.CMDupload.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Meter1
        '
        Me.Meter1.Location = New System.Drawing.Point(1, 23)
        Me.Meter1.Name = "Meter1"
        Me.Meter1.Size = New System.Drawing.Size(86, 10)
        Me.Meter1.TabIndex = 8
        Me.Meter1.Visible = False
        '
        'FILEM
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.Meter1)
        Me.Controls.Add(Me.CMDupload)
        Me.Controls.Add(Me.CMDsave)
        Me.Controls.Add(Me.CMDedit)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FILEM"
        Me.Size = New System.Drawing.Size(220, 111)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CMDedit As Label
    Friend WithEvents CMDsave As Label
    Friend WithEvents CMDupload As Label
    Friend WithEvents Meter1 As ProgressBar
End Class
