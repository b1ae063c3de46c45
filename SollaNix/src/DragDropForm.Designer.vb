<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DragDropForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DragDropForm))
        Me.lbSomeNotAbleToBeProcessed = New System.Windows.Forms.Label()
        Me.lbNoneProcessable = New System.Windows.Forms.Label()
        Me.lbTALVINORNotSupportingDragDrop = New System.Windows.Forms.Label()
        Me.flNameAttachment = New System.Windows.Forms.FlowLayoutPanel()
        Me.NameAttachment = New SollaNix.TALVINORDragDropControl()
        Me.FlowDragDropLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lbAddEmailActivity = New System.Windows.Forms.Button()
        Me.lbNameAttachment = New System.Windows.Forms.Button()
        Me.lbPositionLink = New System.Windows.Forms.Button()
        Me.lbCompanyAttachment = New System.Windows.Forms.Button()
        Me.lbPositionAttachment = New System.Windows.Forms.Button()
        Me.lbUpdateResume = New System.Windows.Forms.Button()
        Me.lbAddNameRollup = New System.Windows.Forms.Button()
        Me.flAddNameRollup = New System.Windows.Forms.FlowLayoutPanel()
        Me.AddNameRollup = New SollaNix.TALVINORDragDropControl()
        Me.flUpdateResume = New System.Windows.Forms.FlowLayoutPanel()
        Me.UpdateResume = New SollaNix.TALVINORDragDropControl()
        Me.flPositionAttachment = New System.Windows.Forms.FlowLayoutPanel()
        Me.PositionAttachment = New SollaNix.TALVINORDragDropControl()
        Me.lbGlobalActions = New System.Windows.Forms.Label()
        Me.FlowGlobal = New System.Windows.Forms.FlowLayoutPanel()
        Me.AddNameActivity = New SollaNix.TALVINORDragDropControl()
        Me.AddName = New SollaNix.TALVINORDragDropControl()
        Me.GlobalAttachment = New SollaNix.TALVINORDragDropControl()
        Me.flCompanyAttachment = New System.Windows.Forms.FlowLayoutPanel()
        Me.CompanyAttachment = New SollaNix.TALVINORDragDropControl()
        Me.flPositionLink = New System.Windows.Forms.FlowLayoutPanel()
        Me.PositionLink = New SollaNix.TALVINORDragDropControl()
        Me.flAddEmailActivity = New System.Windows.Forms.FlowLayoutPanel()
        Me.AddEmailActivity = New SollaNix.TALVINORDragDropControl()
        Me.flNameAttachment.SuspendLayout()
        Me.FlowDragDropLayout.SuspendLayout()
        Me.flAddNameRollup.SuspendLayout()
        Me.flUpdateResume.SuspendLayout()
        Me.flPositionAttachment.SuspendLayout()
        Me.FlowGlobal.SuspendLayout()
        Me.flCompanyAttachment.SuspendLayout()
        Me.flPositionLink.SuspendLayout()
        Me.flAddEmailActivity.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbSomeNotAbleToBeProcessed
        '
        Me.lbSomeNotAbleToBeProcessed.AutoSize = True
        Me.lbSomeNotAbleToBeProcessed.BackColor = System.Drawing.Color.Transparent
        Me.lbSomeNotAbleToBeProcessed.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lbSomeNotAbleToBeProcessed.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSomeNotAbleToBeProcessed.ForeColor = System.Drawing.Color.Tomato
        Me.lbSomeNotAbleToBeProcessed.Location = New System.Drawing.Point(0, 794)
        Me.lbSomeNotAbleToBeProcessed.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbSomeNotAbleToBeProcessed.Name = "lbSomeNotAbleToBeProcessed"
        Me.lbSomeNotAbleToBeProcessed.Size = New System.Drawing.Size(443, 25)
        Me.lbSomeNotAbleToBeProcessed.TabIndex = 2
        Me.lbSomeNotAbleToBeProcessed.Text = "NOTE: Some drag items are not processable"
        Me.lbSomeNotAbleToBeProcessed.Visible = False
        '
        'lbNoneProcessable
        '
        Me.lbNoneProcessable.AutoSize = True
        Me.lbNoneProcessable.BackColor = System.Drawing.Color.Transparent
        Me.lbNoneProcessable.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lbNoneProcessable.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNoneProcessable.ForeColor = System.Drawing.Color.Tomato
        Me.lbNoneProcessable.Location = New System.Drawing.Point(0, 769)
        Me.lbNoneProcessable.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbNoneProcessable.Name = "lbNoneProcessable"
        Me.lbNoneProcessable.Size = New System.Drawing.Size(462, 25)
        Me.lbNoneProcessable.TabIndex = 3
        Me.lbNoneProcessable.Text = "NOTE: None of the drag items are processable"
        Me.lbNoneProcessable.Visible = False
        '
        'lbTALVINORNotSupportingDragDrop
        '
        Me.lbTALVINORNotSupportingDragDrop.AutoSize = True
        Me.lbTALVINORNotSupportingDragDrop.BackColor = System.Drawing.Color.Transparent
        Me.lbTALVINORNotSupportingDragDrop.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lbTALVINORNotSupportingDragDrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTALVINORNotSupportingDragDrop.ForeColor = System.Drawing.Color.Tomato
        Me.lbTALVINORNotSupportingDragDrop.Location = New System.Drawing.Point(0, 819)
        Me.lbTALVINORNotSupportingDragDrop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbTALVINORNotSupportingDragDrop.Name = "lbTALVINORNotSupportingDragDrop"
        Me.lbTALVINORNotSupportingDragDrop.Size = New System.Drawing.Size(723, 25)
        Me.lbTALVINORNotSupportingDragDrop.TabIndex = 7
        Me.lbTALVINORNotSupportingDragDrop.Text = "NOTE: The current TALVINOR page does not support any drag and drop actions"
        Me.lbTALVINORNotSupportingDragDrop.Visible = False
        '
        'flNameAttachment
        '
        Me.flNameAttachment.AutoSize = True
        Me.flNameAttachment.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flNameAttachment.BackColor = System.Drawing.Color.Transparent
        Me.flNameAttachment.Controls.Add(Me.NameAttachment)
        Me.flNameAttachment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flNameAttachment.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flNameAttachment.Location = New System.Drawing.Point(0, 55)
        Me.flNameAttachment.Margin = New System.Windows.Forms.Padding(0)
        Me.flNameAttachment.Name = "flNameAttachment"
        Me.flNameAttachment.Size = New System.Drawing.Size(201, 542)
        Me.flNameAttachment.TabIndex = 18
        Me.flNameAttachment.Visible = False
        '
        'NameAttachment
        '
        Me.NameAttachment.AllowDrop = True
        Me.NameAttachment.AllowedDragDropSource = SollaNix.TALVINORDragDropControl.DragDropSource.ALL
        Me.NameAttachment.Associated_Id = Nothing
        Me.NameAttachment.BackColor = System.Drawing.Color.White
        Me.NameAttachment.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameAttachment.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.NameAttachment.isGlobalAction = False
        Me.NameAttachment.Location = New System.Drawing.Point(4, 4)
        Me.NameAttachment.Margin = New System.Windows.Forms.Padding(4)
        Me.NameAttachment.Name = "NameAttachment"
        Me.NameAttachment.Size = New System.Drawing.Size(195, 118)
        Me.NameAttachment.TabIndex = 6
        Me.NameAttachment.Text = "Add Name Attachment"
        Me.NameAttachment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NameAttachment.Visible = False
        '
        'FlowDragDropLayout
        '
        Me.FlowDragDropLayout.BackgroundImage = CType(resources.GetObject("FlowDragDropLayout.BackgroundImage"), System.Drawing.Image)
        Me.FlowDragDropLayout.ColumnCount = 7
        Me.FlowDragDropLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.FlowDragDropLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.FlowDragDropLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.FlowDragDropLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.FlowDragDropLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.FlowDragDropLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.FlowDragDropLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.FlowDragDropLayout.Controls.Add(Me.lbAddEmailActivity, 6, 0)
        Me.FlowDragDropLayout.Controls.Add(Me.lbNameAttachment, 0, 0)
        Me.FlowDragDropLayout.Controls.Add(Me.lbPositionLink, 5, 0)
        Me.FlowDragDropLayout.Controls.Add(Me.lbCompanyAttachment, 1, 0)
        Me.FlowDragDropLayout.Controls.Add(Me.lbPositionAttachment, 2, 0)
        Me.FlowDragDropLayout.Controls.Add(Me.lbUpdateResume, 3, 0)
        Me.FlowDragDropLayout.Controls.Add(Me.lbAddNameRollup, 4, 0)
        Me.FlowDragDropLayout.Controls.Add(Me.flAddNameRollup, 4, 1)
        Me.FlowDragDropLayout.Controls.Add(Me.flUpdateResume, 3, 1)
        Me.FlowDragDropLayout.Controls.Add(Me.flPositionAttachment, 2, 1)
        Me.FlowDragDropLayout.Controls.Add(Me.lbGlobalActions, 0, 2)
        Me.FlowDragDropLayout.Controls.Add(Me.flNameAttachment, 0, 1)
        Me.FlowDragDropLayout.Controls.Add(Me.FlowGlobal, 0, 3)
        Me.FlowDragDropLayout.Controls.Add(Me.flCompanyAttachment, 1, 1)
        Me.FlowDragDropLayout.Controls.Add(Me.flPositionLink, 5, 1)
        Me.FlowDragDropLayout.Controls.Add(Me.flAddEmailActivity, 6, 1)
        Me.FlowDragDropLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowDragDropLayout.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.FlowDragDropLayout.Location = New System.Drawing.Point(0, 0)
        Me.FlowDragDropLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowDragDropLayout.Name = "FlowDragDropLayout"
        Me.FlowDragDropLayout.RowCount = 4
        Me.FlowDragDropLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.FlowDragDropLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.FlowDragDropLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.FlowDragDropLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 129.0!))
        Me.FlowDragDropLayout.Size = New System.Drawing.Size(1412, 769)
        Me.FlowDragDropLayout.TabIndex = 19
        '
        'lbAddEmailActivity
        '
        Me.lbAddEmailActivity.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lbAddEmailActivity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbAddEmailActivity.FlatAppearance.BorderSize = 0
        Me.lbAddEmailActivity.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbAddEmailActivity.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbAddEmailActivity.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbAddEmailActivity.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAddEmailActivity.ForeColor = System.Drawing.Color.White
        Me.lbAddEmailActivity.Image = My.Resources.Resources.Activities_w
        Me.lbAddEmailActivity.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lbAddEmailActivity.Location = New System.Drawing.Point(1206, 0)
        Me.lbAddEmailActivity.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lbAddEmailActivity.Name = "lbAddEmailActivity"
        Me.lbAddEmailActivity.Size = New System.Drawing.Size(203, 55)
        Me.lbAddEmailActivity.TabIndex = 40
        Me.lbAddEmailActivity.Text = "Add Email Activity"
        Me.lbAddEmailActivity.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.lbAddEmailActivity.UseVisualStyleBackColor = False
        Me.lbAddEmailActivity.Visible = False
        '
        'lbNameAttachment
        '
        Me.lbNameAttachment.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lbNameAttachment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbNameAttachment.FlatAppearance.BorderSize = 0
        Me.lbNameAttachment.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbNameAttachment.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbNameAttachment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbNameAttachment.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNameAttachment.ForeColor = System.Drawing.Color.White
        Me.lbNameAttachment.Image = My.Resources.Resources.Attachment
        Me.lbNameAttachment.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lbNameAttachment.Location = New System.Drawing.Point(0, 0)
        Me.lbNameAttachment.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lbNameAttachment.Name = "lbNameAttachment"
        Me.lbNameAttachment.Size = New System.Drawing.Size(198, 55)
        Me.lbNameAttachment.TabIndex = 39
        Me.lbNameAttachment.Text = "Add Name Attachment"
        Me.lbNameAttachment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.lbNameAttachment.UseVisualStyleBackColor = False
        Me.lbNameAttachment.Visible = False
        '
        'lbPositionLink
        '
        Me.lbPositionLink.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lbPositionLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbPositionLink.FlatAppearance.BorderSize = 0
        Me.lbPositionLink.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbPositionLink.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbPositionLink.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbPositionLink.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPositionLink.ForeColor = System.Drawing.Color.White
        Me.lbPositionLink.Image = My.Resources.Resources.Position
        Me.lbPositionLink.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lbPositionLink.Location = New System.Drawing.Point(1005, 0)
        Me.lbPositionLink.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lbPositionLink.Name = "lbPositionLink"
        Me.lbPositionLink.Size = New System.Drawing.Size(198, 55)
        Me.lbPositionLink.TabIndex = 15
        Me.lbPositionLink.Text = "Link To Position"
        Me.lbPositionLink.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.lbPositionLink.UseVisualStyleBackColor = False
        Me.lbPositionLink.Visible = False
        '
        'lbCompanyAttachment
        '
        Me.lbCompanyAttachment.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lbCompanyAttachment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbCompanyAttachment.FlatAppearance.BorderSize = 0
        Me.lbCompanyAttachment.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbCompanyAttachment.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbCompanyAttachment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbCompanyAttachment.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCompanyAttachment.ForeColor = System.Drawing.Color.White
        Me.lbCompanyAttachment.Image = My.Resources.Resources.Attachment
        Me.lbCompanyAttachment.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lbCompanyAttachment.Location = New System.Drawing.Point(201, 0)
        Me.lbCompanyAttachment.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lbCompanyAttachment.Name = "lbCompanyAttachment"
        Me.lbCompanyAttachment.Size = New System.Drawing.Size(198, 55)
        Me.lbCompanyAttachment.TabIndex = 38
        Me.lbCompanyAttachment.Text = "Add Company Attachment"
        Me.lbCompanyAttachment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.lbCompanyAttachment.UseVisualStyleBackColor = False
        Me.lbCompanyAttachment.Visible = False
        '
        'lbPositionAttachment
        '
        Me.lbPositionAttachment.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lbPositionAttachment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbPositionAttachment.FlatAppearance.BorderSize = 0
        Me.lbPositionAttachment.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbPositionAttachment.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbPositionAttachment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbPositionAttachment.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPositionAttachment.ForeColor = System.Drawing.Color.White
        Me.lbPositionAttachment.Image = My.Resources.Resources.Attachment
        Me.lbPositionAttachment.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lbPositionAttachment.Location = New System.Drawing.Point(402, 0)
        Me.lbPositionAttachment.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lbPositionAttachment.Name = "lbPositionAttachment"
        Me.lbPositionAttachment.Size = New System.Drawing.Size(198, 55)
        Me.lbPositionAttachment.TabIndex = 37
        Me.lbPositionAttachment.Text = "Add Position Attachment"
        Me.lbPositionAttachment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.lbPositionAttachment.UseVisualStyleBackColor = False
        Me.lbPositionAttachment.Visible = False
        '
        'lbUpdateResume
        '
        Me.lbUpdateResume.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lbUpdateResume.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbUpdateResume.FlatAppearance.BorderSize = 0
        Me.lbUpdateResume.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbUpdateResume.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbUpdateResume.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbUpdateResume.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUpdateResume.ForeColor = System.Drawing.Color.White
        Me.lbUpdateResume.Image = My.Resources.Resources._resume
        Me.lbUpdateResume.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lbUpdateResume.Location = New System.Drawing.Point(603, 0)
        Me.lbUpdateResume.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lbUpdateResume.Name = "lbUpdateResume"
        Me.lbUpdateResume.Size = New System.Drawing.Size(198, 55)
        Me.lbUpdateResume.TabIndex = 36
        Me.lbUpdateResume.Text = "Add/Update Resume"
        Me.lbUpdateResume.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.lbUpdateResume.UseVisualStyleBackColor = False
        Me.lbUpdateResume.Visible = False
        '
        'lbAddNameRollup
        '
        Me.lbAddNameRollup.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lbAddNameRollup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbAddNameRollup.FlatAppearance.BorderSize = 0
        Me.lbAddNameRollup.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbAddNameRollup.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.lbAddNameRollup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbAddNameRollup.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAddNameRollup.ForeColor = System.Drawing.Color.White
        Me.lbAddNameRollup.Image = My.Resources.Resources.Rollup
        Me.lbAddNameRollup.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lbAddNameRollup.Location = New System.Drawing.Point(804, 0)
        Me.lbAddNameRollup.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lbAddNameRollup.Name = "lbAddNameRollup"
        Me.lbAddNameRollup.Size = New System.Drawing.Size(198, 55)
        Me.lbAddNameRollup.TabIndex = 35
        Me.lbAddNameRollup.Text = "Add To Rollup List"
        Me.lbAddNameRollup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.lbAddNameRollup.UseVisualStyleBackColor = False
        Me.lbAddNameRollup.Visible = False
        '
        'flAddNameRollup
        '
        Me.flAddNameRollup.BackColor = System.Drawing.Color.Transparent
        Me.flAddNameRollup.Controls.Add(Me.AddNameRollup)
        Me.flAddNameRollup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flAddNameRollup.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flAddNameRollup.Location = New System.Drawing.Point(804, 55)
        Me.flAddNameRollup.Margin = New System.Windows.Forms.Padding(0)
        Me.flAddNameRollup.Name = "flAddNameRollup"
        Me.flAddNameRollup.Size = New System.Drawing.Size(201, 542)
        Me.flAddNameRollup.TabIndex = 33
        Me.flAddNameRollup.Visible = False
        '
        'AddNameRollup
        '
        Me.AddNameRollup.AllowDrop = True
        Me.AddNameRollup.AllowedDragDropSource = SollaNix.TALVINORDragDropControl.DragDropSource.EMAIL
        Me.AddNameRollup.Associated_Id = Nothing
        Me.AddNameRollup.BackColor = System.Drawing.Color.White
        Me.AddNameRollup.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddNameRollup.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.AddNameRollup.isGlobalAction = False
        Me.AddNameRollup.Location = New System.Drawing.Point(4, 4)
        Me.AddNameRollup.Margin = New System.Windows.Forms.Padding(4)
        Me.AddNameRollup.Name = "AddNameRollup"
        Me.AddNameRollup.Size = New System.Drawing.Size(195, 118)
        Me.AddNameRollup.TabIndex = 12
        Me.AddNameRollup.Text = "Add Name Rollup"
        Me.AddNameRollup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AddNameRollup.Visible = False
        '
        'flUpdateResume
        '
        Me.flUpdateResume.BackColor = System.Drawing.Color.Transparent
        Me.flUpdateResume.Controls.Add(Me.UpdateResume)
        Me.flUpdateResume.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flUpdateResume.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flUpdateResume.Location = New System.Drawing.Point(603, 55)
        Me.flUpdateResume.Margin = New System.Windows.Forms.Padding(0)
        Me.flUpdateResume.Name = "flUpdateResume"
        Me.flUpdateResume.Size = New System.Drawing.Size(201, 542)
        Me.flUpdateResume.TabIndex = 32
        Me.flUpdateResume.Visible = False
        '
        'UpdateResume
        '
        Me.UpdateResume.AllowDrop = True
        Me.UpdateResume.AllowedDragDropSource = SollaNix.TALVINORDragDropControl.DragDropSource.ALL
        Me.UpdateResume.Associated_Id = Nothing
        Me.UpdateResume.BackColor = System.Drawing.Color.White
        Me.UpdateResume.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateResume.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.UpdateResume.isGlobalAction = False
        Me.UpdateResume.Location = New System.Drawing.Point(4, 4)
        Me.UpdateResume.Margin = New System.Windows.Forms.Padding(4)
        Me.UpdateResume.Name = "UpdateResume"
        Me.UpdateResume.Size = New System.Drawing.Size(195, 118)
        Me.UpdateResume.TabIndex = 8
        Me.UpdateResume.Text = "Add/Update Name Resume"
        Me.UpdateResume.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UpdateResume.Visible = False
        '
        'flPositionAttachment
        '
        Me.flPositionAttachment.BackColor = System.Drawing.Color.Transparent
        Me.flPositionAttachment.Controls.Add(Me.PositionAttachment)
        Me.flPositionAttachment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flPositionAttachment.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flPositionAttachment.Location = New System.Drawing.Point(402, 55)
        Me.flPositionAttachment.Margin = New System.Windows.Forms.Padding(0)
        Me.flPositionAttachment.Name = "flPositionAttachment"
        Me.flPositionAttachment.Size = New System.Drawing.Size(201, 542)
        Me.flPositionAttachment.TabIndex = 31
        Me.flPositionAttachment.Visible = False
        '
        'PositionAttachment
        '
        Me.PositionAttachment.AllowDrop = True
        Me.PositionAttachment.AllowedDragDropSource = SollaNix.TALVINORDragDropControl.DragDropSource.ALL
        Me.PositionAttachment.Associated_Id = Nothing
        Me.PositionAttachment.BackColor = System.Drawing.Color.White
        Me.PositionAttachment.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PositionAttachment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PositionAttachment.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.PositionAttachment.isGlobalAction = False
        Me.PositionAttachment.Location = New System.Drawing.Point(4, 4)
        Me.PositionAttachment.Margin = New System.Windows.Forms.Padding(4)
        Me.PositionAttachment.Name = "PositionAttachment"
        Me.PositionAttachment.Size = New System.Drawing.Size(195, 118)
        Me.PositionAttachment.TabIndex = 10
        Me.PositionAttachment.Text = "Add Position Attachment"
        Me.PositionAttachment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.PositionAttachment.Visible = False
        '
        'lbGlobalActions
        '
        Me.lbGlobalActions.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.FlowDragDropLayout.SetColumnSpan(Me.lbGlobalActions, 7)
        Me.lbGlobalActions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbGlobalActions.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbGlobalActions.ForeColor = System.Drawing.Color.White
        Me.lbGlobalActions.Location = New System.Drawing.Point(0, 597)
        Me.lbGlobalActions.Margin = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.lbGlobalActions.Name = "lbGlobalActions"
        Me.lbGlobalActions.Size = New System.Drawing.Size(1408, 43)
        Me.lbGlobalActions.TabIndex = 21
        Me.lbGlobalActions.Text = "Global Actions"
        Me.lbGlobalActions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FlowGlobal
        '
        Me.FlowGlobal.BackColor = System.Drawing.Color.Transparent
        Me.FlowDragDropLayout.SetColumnSpan(Me.FlowGlobal, 7)
        Me.FlowGlobal.Controls.Add(Me.AddNameActivity)
        Me.FlowGlobal.Controls.Add(Me.AddName)
        Me.FlowGlobal.Controls.Add(Me.GlobalAttachment)
        Me.FlowGlobal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowGlobal.Location = New System.Drawing.Point(4, 644)
        Me.FlowGlobal.Margin = New System.Windows.Forms.Padding(4)
        Me.FlowGlobal.Name = "FlowGlobal"
        Me.FlowGlobal.Size = New System.Drawing.Size(1404, 121)
        Me.FlowGlobal.TabIndex = 29
        '
        'AddNameActivity
        '
        Me.AddNameActivity.AllowDrop = True
        Me.AddNameActivity.AllowedDragDropSource = SollaNix.TALVINORDragDropControl.DragDropSource.EMAIL
        Me.AddNameActivity.Associated_Id = Nothing
        Me.AddNameActivity.BackColor = System.Drawing.Color.White
        Me.AddNameActivity.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddNameActivity.Image = My.Resources.Resources.Activities
        Me.AddNameActivity.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.AddNameActivity.isGlobalAction = True
        Me.AddNameActivity.Location = New System.Drawing.Point(4, 0)
        Me.AddNameActivity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AddNameActivity.Name = "AddNameActivity"
        Me.AddNameActivity.Size = New System.Drawing.Size(195, 118)
        Me.AddNameActivity.TabIndex = 16
        Me.AddNameActivity.Text = "Add New Name Activity"
        Me.AddNameActivity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AddNameActivity.Visible = False
        '
        'AddName
        '
        Me.AddName.AllowDrop = True
        Me.AddName.AllowedDragDropSource = SollaNix.TALVINORDragDropControl.DragDropSource.ALL
        Me.AddName.Associated_Id = Nothing
        Me.AddName.BackColor = System.Drawing.Color.White
        Me.AddName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddName.Image = My.Resources.Resources.Names
        Me.AddName.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.AddName.isGlobalAction = True
        Me.AddName.Location = New System.Drawing.Point(207, 0)
        Me.AddName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AddName.Name = "AddName"
        Me.AddName.Size = New System.Drawing.Size(195, 118)
        Me.AddName.TabIndex = 15
        Me.AddName.Text = "Create New Name Record"
        Me.AddName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AddName.Visible = False
        '
        'GlobalAttachment
        '
        Me.GlobalAttachment.AllowDrop = True
        Me.GlobalAttachment.AllowedDragDropSource = SollaNix.TALVINORDragDropControl.DragDropSource.ALL
        Me.GlobalAttachment.Associated_Id = Nothing
        Me.GlobalAttachment.BackColor = System.Drawing.Color.White
        Me.GlobalAttachment.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GlobalAttachment.Image = My.Resources.Resources.GlobalAttachment
        Me.GlobalAttachment.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.GlobalAttachment.isGlobalAction = True
        Me.GlobalAttachment.Location = New System.Drawing.Point(410, 0)
        Me.GlobalAttachment.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.GlobalAttachment.Name = "GlobalAttachment"
        Me.GlobalAttachment.Size = New System.Drawing.Size(195, 118)
        Me.GlobalAttachment.TabIndex = 11
        Me.GlobalAttachment.Text = "Add Global Attachment"
        Me.GlobalAttachment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GlobalAttachment.Visible = False
        '
        'flCompanyAttachment
        '
        Me.flCompanyAttachment.BackColor = System.Drawing.Color.Transparent
        Me.flCompanyAttachment.Controls.Add(Me.CompanyAttachment)
        Me.flCompanyAttachment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flCompanyAttachment.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flCompanyAttachment.Location = New System.Drawing.Point(201, 55)
        Me.flCompanyAttachment.Margin = New System.Windows.Forms.Padding(0)
        Me.flCompanyAttachment.Name = "flCompanyAttachment"
        Me.flCompanyAttachment.Size = New System.Drawing.Size(201, 542)
        Me.flCompanyAttachment.TabIndex = 30
        Me.flCompanyAttachment.Visible = False
        '
        'CompanyAttachment
        '
        Me.CompanyAttachment.AllowDrop = True
        Me.CompanyAttachment.AllowedDragDropSource = SollaNix.TALVINORDragDropControl.DragDropSource.ALL
        Me.CompanyAttachment.Associated_Id = Nothing
        Me.CompanyAttachment.BackColor = System.Drawing.Color.White
        Me.CompanyAttachment.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CompanyAttachment.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CompanyAttachment.isGlobalAction = False
        Me.CompanyAttachment.Location = New System.Drawing.Point(4, 4)
        Me.CompanyAttachment.Margin = New System.Windows.Forms.Padding(4)
        Me.CompanyAttachment.Name = "CompanyAttachment"
        Me.CompanyAttachment.Size = New System.Drawing.Size(195, 118)
        Me.CompanyAttachment.TabIndex = 23
        Me.CompanyAttachment.Text = "Add Company Attachment"
        Me.CompanyAttachment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CompanyAttachment.Visible = False
        '
        'flPositionLink
        '
        Me.flPositionLink.BackColor = System.Drawing.Color.Transparent
        Me.flPositionLink.Controls.Add(Me.PositionLink)
        Me.flPositionLink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flPositionLink.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flPositionLink.Location = New System.Drawing.Point(1005, 55)
        Me.flPositionLink.Margin = New System.Windows.Forms.Padding(0)
        Me.flPositionLink.Name = "flPositionLink"
        Me.flPositionLink.Size = New System.Drawing.Size(201, 542)
        Me.flPositionLink.TabIndex = 34
        Me.flPositionLink.Visible = False
        '
        'PositionLink
        '
        Me.PositionLink.AllowDrop = True
        Me.PositionLink.AllowedDragDropSource = SollaNix.TALVINORDragDropControl.DragDropSource.EMAIL
        Me.PositionLink.Associated_Id = Nothing
        Me.PositionLink.BackColor = System.Drawing.Color.White
        Me.PositionLink.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PositionLink.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.PositionLink.isGlobalAction = False
        Me.PositionLink.Location = New System.Drawing.Point(4, 4)
        Me.PositionLink.Margin = New System.Windows.Forms.Padding(4)
        Me.PositionLink.Name = "PositionLink"
        Me.PositionLink.Size = New System.Drawing.Size(195, 118)
        Me.PositionLink.TabIndex = 14
        Me.PositionLink.Text = "Link to Position"
        Me.PositionLink.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.PositionLink.Visible = False
        '
        'flAddEmailActivity
        '
        Me.flAddEmailActivity.BackColor = System.Drawing.Color.Transparent
        Me.flAddEmailActivity.Controls.Add(Me.AddEmailActivity)
        Me.flAddEmailActivity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flAddEmailActivity.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flAddEmailActivity.Location = New System.Drawing.Point(1206, 55)
        Me.flAddEmailActivity.Margin = New System.Windows.Forms.Padding(0)
        Me.flAddEmailActivity.Name = "flAddEmailActivity"
        Me.flAddEmailActivity.Size = New System.Drawing.Size(206, 542)
        Me.flAddEmailActivity.TabIndex = 34
        Me.flAddEmailActivity.Visible = False
        '
        'AddEmailActivity
        '
        Me.AddEmailActivity.AllowDrop = True
        Me.AddEmailActivity.AllowedDragDropSource = SollaNix.TALVINORDragDropControl.DragDropSource.EMAIL
        Me.AddEmailActivity.Associated_Id = Nothing
        Me.AddEmailActivity.BackColor = System.Drawing.Color.White
        Me.AddEmailActivity.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddEmailActivity.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.AddEmailActivity.isGlobalAction = False
        Me.AddEmailActivity.Location = New System.Drawing.Point(4, 4)
        Me.AddEmailActivity.Margin = New System.Windows.Forms.Padding(4)
        Me.AddEmailActivity.Name = "AddEmailActivity"
        Me.AddEmailActivity.Size = New System.Drawing.Size(195, 118)
        Me.AddEmailActivity.TabIndex = 41
        Me.AddEmailActivity.Text = "Add Email Activity"
        Me.AddEmailActivity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AddEmailActivity.Visible = False
        '
        'DragDropForm
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1412, 844)
        Me.ControlBox = False
        Me.Controls.Add(Me.FlowDragDropLayout)
        Me.Controls.Add(Me.lbNoneProcessable)
        Me.Controls.Add(Me.lbSomeNotAbleToBeProcessed)
        Me.Controls.Add(Me.lbTALVINORNotSupportingDragDrop)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DragDropForm"
        Me.Opacity = 0.95R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.flNameAttachment.ResumeLayout(False)
        Me.FlowDragDropLayout.ResumeLayout(False)
        Me.FlowDragDropLayout.PerformLayout()
        Me.flAddNameRollup.ResumeLayout(False)
        Me.flUpdateResume.ResumeLayout(False)
        Me.flPositionAttachment.ResumeLayout(False)
        Me.FlowGlobal.ResumeLayout(False)
        Me.flCompanyAttachment.ResumeLayout(False)
        Me.flPositionLink.ResumeLayout(False)
        Me.flAddEmailActivity.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbSomeNotAbleToBeProcessed As System.Windows.Forms.Label
    Friend WithEvents lbNoneProcessable As System.Windows.Forms.Label
    Friend WithEvents lbTALVINORNotSupportingDragDrop As System.Windows.Forms.Label
    Friend WithEvents NameAttachment As SollaNix.TALVINORDragDropControl
    Friend WithEvents UpdateResume As SollaNix.TALVINORDragDropControl
    Friend WithEvents PositionAttachment As SollaNix.TALVINORDragDropControl
    Friend WithEvents GlobalAttachment As SollaNix.TALVINORDragDropControl
    Friend WithEvents AddNameRollup As SollaNix.TALVINORDragDropControl
    Friend WithEvents PositionLink As SollaNix.TALVINORDragDropControl
    Friend WithEvents AddName As SollaNix.TALVINORDragDropControl
    Friend WithEvents AddNameActivity As SollaNix.TALVINORDragDropControl
    Friend WithEvents flNameAttachment As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FlowDragDropLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbGlobalActions As System.Windows.Forms.Label
    Friend WithEvents CompanyAttachment As SollaNix.TALVINORDragDropControl
    Friend WithEvents FlowGlobal As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flAddNameRollup As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flUpdateResume As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flPositionAttachment As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flCompanyAttachment As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flPositionLink As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flAddEmailActivity As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lbPositionLink As System.Windows.Forms.Button
    Friend WithEvents lbUpdateResume As System.Windows.Forms.Button
    Friend WithEvents lbAddNameRollup As System.Windows.Forms.Button
    Friend WithEvents lbPositionAttachment As System.Windows.Forms.Button
    Friend WithEvents lbNameAttachment As System.Windows.Forms.Button
    Friend WithEvents lbCompanyAttachment As System.Windows.Forms.Button
    Friend WithEvents AddEmailActivity As SollaNix.TALVINORDragDropControl
    Friend WithEvents lbAddEmailActivity As System.Windows.Forms.Button
End Class
