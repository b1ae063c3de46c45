<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfiguration))
        Me.tcConfigure = New System.Windows.Forms.TabControl()
        Me.Credentials = New System.Windows.Forms.TabPage()
        Me.lbName = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnLookupDB = New System.Windows.Forms.Button()
        Me.ckRemember = New System.Windows.Forms.CheckBox()
        Me.tbPass = New System.Windows.Forms.TextBox()
        Me.lbPass = New System.Windows.Forms.Label()
        Me.tbUser = New System.Windows.Forms.TextBox()
        Me.lbUser = New System.Windows.Forms.Label()
        Me.tbUID = New System.Windows.Forms.TextBox()
        Me.lbUID = New System.Windows.Forms.Label()
        Me.tbURL = New System.Windows.Forms.TextBox()
        Me.lbURL = New System.Windows.Forms.Label()
        Me.Options = New System.Windows.Forms.TabPage()
        Me.ckDisableCalendarCategorySync = New System.Windows.Forms.CheckBox()
        Me.cbCalendarDirection = New System.Windows.Forms.ComboBox()
        Me.pbCalendar = New System.Windows.Forms.PictureBox()
        Me.lbCalendar = New System.Windows.Forms.Label()
        Me.AutoActivities = New System.Windows.Forms.TabPage()
        Me.cbActivitiesProfile = New System.Windows.Forms.ComboBox()
        Me.pbMail = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnTestConnection = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnAddConnection = New System.Windows.Forms.Button()
        Me.cbDatabases = New System.Windows.Forms.ComboBox()
        Me.btnRemoveConnection = New System.Windows.Forms.Button()
        Me.tbCustomerId = New System.Windows.Forms.TextBox()
        Me.btnMonitor = New System.Windows.Forms.Button()
        Me.btnViewLog = New System.Windows.Forms.Button()
        Me.btnClearLog = New System.Windows.Forms.Button()
        Me.tbEmailSupport = New System.Windows.Forms.TextBox()
        Me.btnEmailLog = New System.Windows.Forms.Button()
        Me.ckLogging = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabUpdate = New System.Windows.Forms.TabPage()
        Me.lbVersion = New System.Windows.Forms.Label()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.tabConnections = New System.Windows.Forms.TabPage()
        Me.btnMakeConnectionPrimary = New System.Windows.Forms.Button()
        Me.tabIncomingMarkings = New System.Windows.Forms.TabPage()
        Me.cbMailTaggingProfile = New System.Windows.Forms.ComboBox()
        Me.panelMailTagging = New System.Windows.Forms.Panel()
        Me.btnConfigureCategories = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbMailTagging_StatusDeveloped = New System.Windows.Forms.ComboBox()
        Me.ckMailTagging_StatusDeveloped = New System.Windows.Forms.CheckBox()
        Me.cbMailTagging_StatusNotAvailable = New System.Windows.Forms.ComboBox()
        Me.ckMailTagging_StatusNotAvailable = New System.Windows.Forms.CheckBox()
        Me.cbMailTagging_StatusUnverified = New System.Windows.Forms.ComboBox()
        Me.ckMailTagging_StatusUnverified = New System.Windows.Forms.CheckBox()
        Me.cbMailTagging_StatusInternal = New System.Windows.Forms.ComboBox()
        Me.cbMailTagging_StatusReference = New System.Windows.Forms.ComboBox()
        Me.cbMailTagging_StatusSubmitted = New System.Windows.Forms.ComboBox()
        Me.cbMailTagging_StatusAcceptedOffer = New System.Windows.Forms.ComboBox()
        Me.cbMailTagging_StatusOnAssignment = New System.Windows.Forms.ComboBox()
        Me.cbMailTagging_StatusContractor = New System.Windows.Forms.ComboBox()
        Me.cbMailTagging_StatusPlaced = New System.Windows.Forms.ComboBox()
        Me.cbMailTagging_StatusVendor = New System.Windows.Forms.ComboBox()
        Me.cbMailTagging_StatusManager = New System.Windows.Forms.ComboBox()
        Me.cbMailTagging_StatusEmployee = New System.Windows.Forms.ComboBox()
        Me.ckMailTagging_StatusInternal = New System.Windows.Forms.CheckBox()
        Me.ckMailTagging_StatusReference = New System.Windows.Forms.CheckBox()
        Me.ckMailTagging_StatusSubmitted = New System.Windows.Forms.CheckBox()
        Me.ckMailTagging_StatusAcceptedOffer = New System.Windows.Forms.CheckBox()
        Me.ckMailTagging_StatusOnAssignment = New System.Windows.Forms.CheckBox()
        Me.ckMailTagging_StatusContractor = New System.Windows.Forms.CheckBox()
        Me.ckMailTagging_StatusPlaced = New System.Windows.Forms.CheckBox()
        Me.ckMailTagging_StatusVendor = New System.Windows.Forms.CheckBox()
        Me.ckMailTagging_StatusManager = New System.Windows.Forms.CheckBox()
        Me.ckMailTagging_StatusEmployee = New System.Windows.Forms.CheckBox()
        Me.cbMailTagging_StatusHiringAuthority = New System.Windows.Forms.ComboBox()
        Me.ckMailTagging_StatusHiringAuthority = New System.Windows.Forms.CheckBox()
        Me.cbMailTagging_StatusCandidate = New System.Windows.Forms.ComboBox()
        Me.ckMailTagging_StatusCandidate = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tabTech = New System.Windows.Forms.TabPage()
        Me.tbReprocessActivities = New System.Windows.Forms.TextBox()
        Me.ckReprocessActivities = New System.Windows.Forms.CheckBox()
        Me.btnClearExchangeCache = New System.Windows.Forms.Button()
        Me.ckCacheAddressBookConflicts = New System.Windows.Forms.CheckBox()
        Me.ckEnableTNEF = New System.Windows.Forms.CheckBox()
        Me.lbMSCorLibVersion = New System.Windows.Forms.Label()
        Me.ckScriptErrors = New System.Windows.Forms.CheckBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.ckSuppressSignature = New System.Windows.Forms.CheckBox()
        Me.tcConfigure.SuspendLayout()
        Me.Credentials.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Options.SuspendLayout()
        CType(Me.pbCalendar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AutoActivities.SuspendLayout()
        CType(Me.pbMail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tabUpdate.SuspendLayout()
        Me.tabConnections.SuspendLayout()
        Me.tabIncomingMarkings.SuspendLayout()
        Me.panelMailTagging.SuspendLayout()
        Me.tabTech.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcConfigure
        '
        Me.tcConfigure.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tcConfigure.Controls.Add(Me.Credentials)
        Me.tcConfigure.Controls.Add(Me.Options)
        Me.tcConfigure.Controls.Add(Me.AutoActivities)
        Me.tcConfigure.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tcConfigure.HotTrack = True
        Me.tcConfigure.Location = New System.Drawing.Point(3, 197)
        Me.tcConfigure.Multiline = True
        Me.tcConfigure.Name = "tcConfigure"
        Me.tcConfigure.SelectedIndex = 0
        Me.tcConfigure.Size = New System.Drawing.Size(425, 246)
        Me.tcConfigure.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tcConfigure.TabIndex = 5
        Me.tcConfigure.Visible = False
        '
        'Credentials
        '
        Me.Credentials.BackColor = System.Drawing.SystemColors.Control
        Me.Credentials.Controls.Add(Me.lbName)
        Me.Credentials.Controls.Add(Me.tbName)
        Me.Credentials.Controls.Add(Me.PictureBox1)
        Me.Credentials.Controls.Add(Me.btnLookupDB)
        Me.Credentials.Controls.Add(Me.ckRemember)
        Me.Credentials.Controls.Add(Me.tbPass)
        Me.Credentials.Controls.Add(Me.lbPass)
        Me.Credentials.Controls.Add(Me.tbUser)
        Me.Credentials.Controls.Add(Me.lbUser)
        Me.Credentials.Controls.Add(Me.tbUID)
        Me.Credentials.Controls.Add(Me.lbUID)
        Me.Credentials.Controls.Add(Me.tbURL)
        Me.Credentials.Controls.Add(Me.lbURL)
        Me.Credentials.Location = New System.Drawing.Point(4, 25)
        Me.Credentials.Name = "Credentials"
        Me.Credentials.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.Credentials.Size = New System.Drawing.Size(417, 217)
        Me.Credentials.TabIndex = 0
        Me.Credentials.Text = "Credentials"
        '
        'lbName
        '
        Me.lbName.AutoSize = True
        Me.lbName.BackColor = System.Drawing.Color.Transparent
        Me.lbName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbName.Location = New System.Drawing.Point(57, 36)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(41, 15)
        Me.lbName.TabIndex = 23
        Me.lbName.Text = "Name"
        '
        'tbName
        '
        Me.tbName.BackColor = System.Drawing.SystemColors.Window
        Me.tbName.Location = New System.Drawing.Point(94, 33)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(302, 20)
        Me.tbName.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.mst
        Me.PictureBox1.Location = New System.Drawing.Point(10, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 31)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'btnLookupDB
        '
        Me.btnLookupDB.BackColor = System.Drawing.SystemColors.Control
        Me.btnLookupDB.Location = New System.Drawing.Point(372, 67)
        Me.btnLookupDB.Name = "btnLookupDB"
        Me.btnLookupDB.Size = New System.Drawing.Size(24, 20)
        Me.btnLookupDB.TabIndex = 1
        Me.btnLookupDB.Text = "..."
        Me.btnLookupDB.UseVisualStyleBackColor = False
        '
        'ckRemember
        '
        Me.ckRemember.AutoSize = True
        Me.ckRemember.BackColor = System.Drawing.SystemColors.Control
        Me.ckRemember.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ckRemember.Location = New System.Drawing.Point(94, 197)
        Me.ckRemember.Name = "ckRemember"
        Me.ckRemember.Size = New System.Drawing.Size(269, 19)
        Me.ckRemember.TabIndex = 5
        Me.ckRemember.Text = "Remember My Password (stored encrypted)"
        Me.ckRemember.UseVisualStyleBackColor = False
        '
        'tbPass
        '
        Me.tbPass.BackColor = System.Drawing.SystemColors.Window
        Me.tbPass.Location = New System.Drawing.Point(94, 174)
        Me.tbPass.Name = "tbPass"
        Me.tbPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPass.Size = New System.Drawing.Size(302, 20)
        Me.tbPass.TabIndex = 4
        '
        'lbPass
        '
        Me.lbPass.AutoSize = True
        Me.lbPass.BackColor = System.Drawing.Color.Transparent
        Me.lbPass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbPass.Location = New System.Drawing.Point(39, 177)
        Me.lbPass.Name = "lbPass"
        Me.lbPass.Size = New System.Drawing.Size(61, 15)
        Me.lbPass.TabIndex = 21
        Me.lbPass.Text = "Password"
        '
        'tbUser
        '
        Me.tbUser.BackColor = System.Drawing.SystemColors.Window
        Me.tbUser.Location = New System.Drawing.Point(93, 138)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(302, 20)
        Me.tbUser.TabIndex = 3
        '
        'lbUser
        '
        Me.lbUser.AutoSize = True
        Me.lbUser.BackColor = System.Drawing.Color.Transparent
        Me.lbUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbUser.Location = New System.Drawing.Point(36, 141)
        Me.lbUser.Name = "lbUser"
        Me.lbUser.Size = New System.Drawing.Size(65, 15)
        Me.lbUser.TabIndex = 19
        Me.lbUser.Text = "Username"
        '
        'tbUID
        '
        Me.tbUID.BackColor = System.Drawing.SystemColors.Window
        Me.tbUID.Location = New System.Drawing.Point(94, 103)
        Me.tbUID.Name = "tbUID"
        Me.tbUID.Size = New System.Drawing.Size(302, 20)
        Me.tbUID.TabIndex = 2
        '
        'lbUID
        '
        Me.lbUID.AutoSize = True
        Me.lbUID.BackColor = System.Drawing.Color.Transparent
        Me.lbUID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbUID.Location = New System.Drawing.Point(-1, 106)
        Me.lbUID.Name = "lbUID"
        Me.lbUID.Size = New System.Drawing.Size(105, 15)
        Me.lbUID.TabIndex = 17
        Me.lbUID.Text = "Database Id (UID)"
        '
        'tbURL
        '
        Me.tbURL.BackColor = System.Drawing.SystemColors.Window
        Me.tbURL.Location = New System.Drawing.Point(94, 68)
        Me.tbURL.Name = "tbURL"
        Me.tbURL.Size = New System.Drawing.Size(275, 20)
        Me.tbURL.TabIndex = 1
        '
        'lbURL
        '
        Me.lbURL.AutoSize = True
        Me.lbURL.BackColor = System.Drawing.Color.Transparent
        Me.lbURL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbURL.Location = New System.Drawing.Point(14, 71)
        Me.lbURL.Name = "lbURL"
        Me.lbURL.Size = New System.Drawing.Size(84, 15)
        Me.lbURL.TabIndex = 15
        Me.lbURL.Text = "Server IP/URL"
        '
        'Options
        '
        Me.Options.BackColor = System.Drawing.SystemColors.Control
        Me.Options.Controls.Add(Me.ckDisableCalendarCategorySync)
        Me.Options.Controls.Add(Me.cbCalendarDirection)
        Me.Options.Controls.Add(Me.pbCalendar)
        Me.Options.Controls.Add(Me.lbCalendar)
        Me.Options.Location = New System.Drawing.Point(4, 25)
        Me.Options.Name = "Options"
        Me.Options.Size = New System.Drawing.Size(419, 217)
        Me.Options.TabIndex = 2
        Me.Options.Text = "Calendar Sync"
        '
        'ckDisableCalendarCategorySync
        '
        Me.ckDisableCalendarCategorySync.AutoSize = True
        Me.ckDisableCalendarCategorySync.Location = New System.Drawing.Point(48, 68)
        Me.ckDisableCalendarCategorySync.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ckDisableCalendarCategorySync.Name = "ckDisableCalendarCategorySync"
        Me.ckDisableCalendarCategorySync.Size = New System.Drawing.Size(310, 19)
        Me.ckDisableCalendarCategorySync.TabIndex = 4
        Me.ckDisableCalendarCategorySync.Text = "Disable Synchronizing Calendar Categories (colors)"
        Me.ckDisableCalendarCategorySync.UseVisualStyleBackColor = True
        '
        'cbCalendarDirection
        '
        Me.cbCalendarDirection.BackColor = System.Drawing.SystemColors.Window
        Me.cbCalendarDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCalendarDirection.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbCalendarDirection.FormattingEnabled = True
        Me.cbCalendarDirection.Items.AddRange(New Object() {"No Synchronization", "Sync Changes In Both Directions", "Sync Changes From Outlook To PCRecruiter", "Sync Changes From PCRecruiter To Outlook"})
        Me.cbCalendarDirection.Location = New System.Drawing.Point(48, 33)
        Me.cbCalendarDirection.Name = "cbCalendarDirection"
        Me.cbCalendarDirection.Size = New System.Drawing.Size(252, 21)
        Me.cbCalendarDirection.TabIndex = 0
        '
        'pbCalendar
        '
        Me.pbCalendar.Image = My.Resources.Resources.calendar
        Me.pbCalendar.Location = New System.Drawing.Point(15, 32)
        Me.pbCalendar.Name = "pbCalendar"
        Me.pbCalendar.Size = New System.Drawing.Size(27, 22)
        Me.pbCalendar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbCalendar.TabIndex = 3
        Me.pbCalendar.TabStop = False
        '
        'lbCalendar
        '
        Me.lbCalendar.AutoSize = True
        Me.lbCalendar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbCalendar.Location = New System.Drawing.Point(45, 17)
        Me.lbCalendar.Name = "lbCalendar"
        Me.lbCalendar.Size = New System.Drawing.Size(126, 15)
        Me.lbCalendar.TabIndex = 2
        Me.lbCalendar.Text = "Synchronize Direction"
        '
        'AutoActivities
        '
        Me.AutoActivities.BackColor = System.Drawing.SystemColors.Control
        Me.AutoActivities.Controls.Add(Me.cbActivitiesProfile)
        Me.AutoActivities.Controls.Add(Me.pbMail)
        Me.AutoActivities.Controls.Add(Me.Label3)
        Me.AutoActivities.Location = New System.Drawing.Point(4, 25)
        Me.AutoActivities.Name = "AutoActivities"
        Me.AutoActivities.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.AutoActivities.Size = New System.Drawing.Size(419, 217)
        Me.AutoActivities.TabIndex = 3
        Me.AutoActivities.Text = "Auto Activities"
        '
        'cbActivitiesProfile
        '
        Me.cbActivitiesProfile.BackColor = System.Drawing.SystemColors.Window
        Me.cbActivitiesProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbActivitiesProfile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbActivitiesProfile.FormattingEnabled = True
        Me.cbActivitiesProfile.Location = New System.Drawing.Point(48, 33)
        Me.cbActivitiesProfile.Name = "cbActivitiesProfile"
        Me.cbActivitiesProfile.Size = New System.Drawing.Size(168, 21)
        Me.cbActivitiesProfile.TabIndex = 5
        '
        'pbMail
        '
        Me.pbMail.Image = My.Resources.Resources.mail
        Me.pbMail.Location = New System.Drawing.Point(15, 27)
        Me.pbMail.Name = "pbMail"
        Me.pbMail.Size = New System.Drawing.Size(27, 27)
        Me.pbMail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbMail.TabIndex = 6
        Me.pbMail.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(45, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(183, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Monitor Incoming/Outgoing Mail"
        '
        'btnTestConnection
        '
        Me.btnTestConnection.BackColor = System.Drawing.SystemColors.Control
        Me.btnTestConnection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestConnection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTestConnection.Location = New System.Drawing.Point(30, 89)
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.Size = New System.Drawing.Size(129, 22)
        Me.btnTestConnection.TabIndex = 3
        Me.btnTestConnection.Text = "Test Connection"
        Me.btnTestConnection.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(299, 563)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(129, 24)
        Me.btnClose.TabIndex = 200
        Me.btnClose.Text = "Save && Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnAddConnection
        '
        Me.btnAddConnection.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddConnection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddConnection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddConnection.Location = New System.Drawing.Point(30, 58)
        Me.btnAddConnection.Name = "btnAddConnection"
        Me.btnAddConnection.Size = New System.Drawing.Size(129, 22)
        Me.btnAddConnection.TabIndex = 2
        Me.btnAddConnection.Text = "Add Connection"
        Me.btnAddConnection.UseVisualStyleBackColor = False
        '
        'cbDatabases
        '
        Me.cbDatabases.BackColor = System.Drawing.SystemColors.Window
        Me.cbDatabases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDatabases.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbDatabases.FormattingEnabled = True
        Me.cbDatabases.Location = New System.Drawing.Point(30, 21)
        Me.cbDatabases.Name = "cbDatabases"
        Me.cbDatabases.Size = New System.Drawing.Size(277, 21)
        Me.cbDatabases.TabIndex = 1
        '
        'btnRemoveConnection
        '
        Me.btnRemoveConnection.BackColor = System.Drawing.SystemColors.Control
        Me.btnRemoveConnection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveConnection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRemoveConnection.Location = New System.Drawing.Point(273, 89)
        Me.btnRemoveConnection.Name = "btnRemoveConnection"
        Me.btnRemoveConnection.Size = New System.Drawing.Size(129, 22)
        Me.btnRemoveConnection.TabIndex = 4
        Me.btnRemoveConnection.Text = "Remove Connection"
        Me.btnRemoveConnection.UseVisualStyleBackColor = False
        '
        'tbCustomerId
        '
        Me.tbCustomerId.BackColor = System.Drawing.SystemColors.Control
        Me.tbCustomerId.ForeColor = System.Drawing.Color.MidnightBlue
        Me.tbCustomerId.Location = New System.Drawing.Point(21, 565)
        Me.tbCustomerId.Name = "tbCustomerId"
        Me.tbCustomerId.ReadOnly = True
        Me.tbCustomerId.Size = New System.Drawing.Size(270, 20)
        Me.tbCustomerId.TabIndex = 110
        Me.tbCustomerId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnMonitor
        '
        Me.btnMonitor.BackColor = System.Drawing.SystemColors.Control
        Me.btnMonitor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMonitor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMonitor.Location = New System.Drawing.Point(6, 25)
        Me.btnMonitor.Name = "btnMonitor"
        Me.btnMonitor.Size = New System.Drawing.Size(417, 22)
        Me.btnMonitor.TabIndex = 120
        Me.btnMonitor.Text = "View Background Processes"
        Me.btnMonitor.UseVisualStyleBackColor = False
        '
        'btnViewLog
        '
        Me.btnViewLog.BackColor = System.Drawing.SystemColors.Control
        Me.btnViewLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnViewLog.Location = New System.Drawing.Point(272, 221)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(73, 22)
        Me.btnViewLog.TabIndex = 132
        Me.btnViewLog.Text = "View Log"
        Me.btnViewLog.UseVisualStyleBackColor = False
        Me.btnViewLog.Visible = False
        '
        'btnClearLog
        '
        Me.btnClearLog.BackColor = System.Drawing.SystemColors.Control
        Me.btnClearLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClearLog.Location = New System.Drawing.Point(351, 221)
        Me.btnClearLog.Name = "btnClearLog"
        Me.btnClearLog.Size = New System.Drawing.Size(72, 22)
        Me.btnClearLog.TabIndex = 133
        Me.btnClearLog.Text = "Clear Log"
        Me.btnClearLog.UseVisualStyleBackColor = False
        Me.btnClearLog.Visible = False
        '
        'tbEmailSupport
        '
        Me.tbEmailSupport.BackColor = System.Drawing.SystemColors.Control
        Me.tbEmailSupport.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbEmailSupport.Location = New System.Drawing.Point(23, 249)
        Me.tbEmailSupport.Name = "tbEmailSupport"
        Me.tbEmailSupport.Size = New System.Drawing.Size(322, 20)
        Me.tbEmailSupport.TabIndex = 134
        Me.tbEmailSupport.Text = "support@helpdesk.example"
        Me.tbEmailSupport.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbEmailSupport.Visible = False
        '
        'btnEmailLog
        '
        Me.btnEmailLog.BackColor = System.Drawing.SystemColors.Control
        Me.btnEmailLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEmailLog.Location = New System.Drawing.Point(351, 247)
        Me.btnEmailLog.Name = "btnEmailLog"
        Me.btnEmailLog.Size = New System.Drawing.Size(72, 22)
        Me.btnEmailLog.TabIndex = 135
        Me.btnEmailLog.Text = "Email Log"
        Me.btnEmailLog.UseVisualStyleBackColor = False
        Me.btnEmailLog.Visible = False
        '
        'ckLogging
        '
        Me.ckLogging.AutoSize = True
        Me.ckLogging.BackColor = System.Drawing.SystemColors.Control
        Me.ckLogging.Location = New System.Drawing.Point(6, 225)
        Me.ckLogging.Name = "ckLogging"
        Me.ckLogging.Size = New System.Drawing.Size(301, 19)
        Me.ckLogging.TabIndex = 131
        Me.ckLogging.Text = "Enable Logging (only if requested by tech support)"
        Me.ckLogging.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.tabUpdate)
        Me.TabControl1.Controls.Add(Me.tabConnections)
        Me.TabControl1.Controls.Add(Me.tabIncomingMarkings)
        Me.TabControl1.Controls.Add(Me.tabTech)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(439, 475)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 121
        '
        'tabUpdate
        '
        Me.tabUpdate.BackColor = System.Drawing.Color.White
        Me.tabUpdate.Controls.Add(Me.lbVersion)
        Me.tabUpdate.Controls.Add(Me.btnDownload)
        Me.tabUpdate.Location = New System.Drawing.Point(4, 25)
        Me.tabUpdate.Name = "tabUpdate"
        Me.tabUpdate.Size = New System.Drawing.Size(431, 446)
        Me.tabUpdate.TabIndex = 2
        Me.tabUpdate.Text = "Update"
        Me.tabUpdate.UseVisualStyleBackColor = True
        '
        'lbVersion
        '
        Me.lbVersion.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVersion.Location = New System.Drawing.Point(8, 61)
        Me.lbVersion.Name = "lbVersion"
        Me.lbVersion.Size = New System.Drawing.Size(415, 195)
        Me.lbVersion.TabIndex = 1
        Me.lbVersion.Text = "Version String"
        Me.lbVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDownload
        '
        Me.btnDownload.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDownload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDownload.Location = New System.Drawing.Point(102, 273)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(220, 94)
        Me.btnDownload.TabIndex = 0
        Me.btnDownload.Text = "Download Update"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'tabConnections
        '
        Me.tabConnections.BackColor = System.Drawing.SystemColors.ControlLight
        Me.tabConnections.Controls.Add(Me.btnMakeConnectionPrimary)
        Me.tabConnections.Controls.Add(Me.tcConfigure)
        Me.tabConnections.Controls.Add(Me.btnTestConnection)
        Me.tabConnections.Controls.Add(Me.btnRemoveConnection)
        Me.tabConnections.Controls.Add(Me.btnAddConnection)
        Me.tabConnections.Controls.Add(Me.cbDatabases)
        Me.tabConnections.Location = New System.Drawing.Point(4, 25)
        Me.tabConnections.Name = "tabConnections"
        Me.tabConnections.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tabConnections.Size = New System.Drawing.Size(431, 446)
        Me.tabConnections.TabIndex = 0
        Me.tabConnections.Text = "Connections"
        Me.tabConnections.UseVisualStyleBackColor = True
        '
        'btnMakeConnectionPrimary
        '
        Me.btnMakeConnectionPrimary.BackColor = System.Drawing.SystemColors.Control
        Me.btnMakeConnectionPrimary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMakeConnectionPrimary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnMakeConnectionPrimary.Location = New System.Drawing.Point(313, 21)
        Me.btnMakeConnectionPrimary.Name = "btnMakeConnectionPrimary"
        Me.btnMakeConnectionPrimary.Size = New System.Drawing.Size(89, 22)
        Me.btnMakeConnectionPrimary.TabIndex = 6
        Me.btnMakeConnectionPrimary.Text = "Make Primary"
        Me.btnMakeConnectionPrimary.UseVisualStyleBackColor = False
        '
        'tabIncomingMarkings
        '
        Me.tabIncomingMarkings.Controls.Add(Me.cbMailTaggingProfile)
        Me.tabIncomingMarkings.Controls.Add(Me.panelMailTagging)
        Me.tabIncomingMarkings.Controls.Add(Me.Label2)
        Me.tabIncomingMarkings.Location = New System.Drawing.Point(4, 25)
        Me.tabIncomingMarkings.Name = "tabIncomingMarkings"
        Me.tabIncomingMarkings.Size = New System.Drawing.Size(431, 446)
        Me.tabIncomingMarkings.TabIndex = 3
        Me.tabIncomingMarkings.Text = "Mail Tagging"
        Me.tabIncomingMarkings.UseVisualStyleBackColor = True
        '
        'cbMailTaggingProfile
        '
        Me.cbMailTaggingProfile.BackColor = System.Drawing.SystemColors.Window
        Me.cbMailTaggingProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMailTaggingProfile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbMailTaggingProfile.FormattingEnabled = True
        Me.cbMailTaggingProfile.Location = New System.Drawing.Point(20, 27)
        Me.cbMailTaggingProfile.Name = "cbMailTaggingProfile"
        Me.cbMailTaggingProfile.Size = New System.Drawing.Size(178, 21)
        Me.cbMailTaggingProfile.TabIndex = 6
        '
        'panelMailTagging
        '
        Me.panelMailTagging.Controls.Add(Me.btnConfigureCategories)
        Me.panelMailTagging.Controls.Add(Me.Label1)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusDeveloped)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusDeveloped)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusNotAvailable)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusNotAvailable)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusUnverified)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusUnverified)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusInternal)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusReference)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusSubmitted)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusAcceptedOffer)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusOnAssignment)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusContractor)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusPlaced)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusVendor)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusManager)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusEmployee)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusInternal)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusReference)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusSubmitted)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusAcceptedOffer)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusOnAssignment)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusContractor)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusPlaced)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusVendor)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusManager)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusEmployee)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusHiringAuthority)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusHiringAuthority)
        Me.panelMailTagging.Controls.Add(Me.cbMailTagging_StatusCandidate)
        Me.panelMailTagging.Controls.Add(Me.ckMailTagging_StatusCandidate)
        Me.panelMailTagging.Location = New System.Drawing.Point(20, 57)
        Me.panelMailTagging.Name = "panelMailTagging"
        Me.panelMailTagging.Size = New System.Drawing.Size(401, 386)
        Me.panelMailTagging.TabIndex = 1
        '
        'btnConfigureCategories
        '
        Me.btnConfigureCategories.Location = New System.Drawing.Point(198, 3)
        Me.btnConfigureCategories.Name = "btnConfigureCategories"
        Me.btnConfigureCategories.Size = New System.Drawing.Size(200, 24)
        Me.btnConfigureCategories.TabIndex = 31
        Me.btnConfigureCategories.Text = "Configure Category Colors"
        Me.btnConfigureCategories.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 15)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "If matching record status is..."
        '
        'cbMailTagging_StatusDeveloped
        '
        Me.cbMailTagging_StatusDeveloped.FormattingEnabled = True
        Me.cbMailTagging_StatusDeveloped.Location = New System.Drawing.Point(198, 56)
        Me.cbMailTagging_StatusDeveloped.Name = "cbMailTagging_StatusDeveloped"
        Me.cbMailTagging_StatusDeveloped.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusDeveloped.TabIndex = 3
        '
        'ckMailTagging_StatusDeveloped
        '
        Me.ckMailTagging_StatusDeveloped.AutoSize = True
        Me.ckMailTagging_StatusDeveloped.Location = New System.Drawing.Point(80, 58)
        Me.ckMailTagging_StatusDeveloped.Name = "ckMailTagging_StatusDeveloped"
        Me.ckMailTagging_StatusDeveloped.Size = New System.Drawing.Size(88, 19)
        Me.ckMailTagging_StatusDeveloped.TabIndex = 2
        Me.ckMailTagging_StatusDeveloped.Text = "Developed"
        Me.ckMailTagging_StatusDeveloped.UseVisualStyleBackColor = True
        '
        'cbMailTagging_StatusNotAvailable
        '
        Me.cbMailTagging_StatusNotAvailable.FormattingEnabled = True
        Me.cbMailTagging_StatusNotAvailable.Location = New System.Drawing.Point(198, 356)
        Me.cbMailTagging_StatusNotAvailable.Name = "cbMailTagging_StatusNotAvailable"
        Me.cbMailTagging_StatusNotAvailable.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusNotAvailable.TabIndex = 29
        '
        'ckMailTagging_StatusNotAvailable
        '
        Me.ckMailTagging_StatusNotAvailable.AutoSize = True
        Me.ckMailTagging_StatusNotAvailable.Location = New System.Drawing.Point(80, 358)
        Me.ckMailTagging_StatusNotAvailable.Name = "ckMailTagging_StatusNotAvailable"
        Me.ckMailTagging_StatusNotAvailable.Size = New System.Drawing.Size(100, 19)
        Me.ckMailTagging_StatusNotAvailable.TabIndex = 28
        Me.ckMailTagging_StatusNotAvailable.Text = "Not Available"
        Me.ckMailTagging_StatusNotAvailable.UseVisualStyleBackColor = True
        '
        'cbMailTagging_StatusUnverified
        '
        Me.cbMailTagging_StatusUnverified.FormattingEnabled = True
        Me.cbMailTagging_StatusUnverified.Location = New System.Drawing.Point(198, 333)
        Me.cbMailTagging_StatusUnverified.Name = "cbMailTagging_StatusUnverified"
        Me.cbMailTagging_StatusUnverified.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusUnverified.TabIndex = 27
        '
        'ckMailTagging_StatusUnverified
        '
        Me.ckMailTagging_StatusUnverified.AutoSize = True
        Me.ckMailTagging_StatusUnverified.Location = New System.Drawing.Point(80, 335)
        Me.ckMailTagging_StatusUnverified.Name = "ckMailTagging_StatusUnverified"
        Me.ckMailTagging_StatusUnverified.Size = New System.Drawing.Size(84, 19)
        Me.ckMailTagging_StatusUnverified.TabIndex = 26
        Me.ckMailTagging_StatusUnverified.Text = "Unverified"
        Me.ckMailTagging_StatusUnverified.UseVisualStyleBackColor = True
        '
        'cbMailTagging_StatusInternal
        '
        Me.cbMailTagging_StatusInternal.FormattingEnabled = True
        Me.cbMailTagging_StatusInternal.Location = New System.Drawing.Point(198, 310)
        Me.cbMailTagging_StatusInternal.Name = "cbMailTagging_StatusInternal"
        Me.cbMailTagging_StatusInternal.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusInternal.TabIndex = 25
        '
        'cbMailTagging_StatusReference
        '
        Me.cbMailTagging_StatusReference.FormattingEnabled = True
        Me.cbMailTagging_StatusReference.Location = New System.Drawing.Point(198, 287)
        Me.cbMailTagging_StatusReference.Name = "cbMailTagging_StatusReference"
        Me.cbMailTagging_StatusReference.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusReference.TabIndex = 23
        '
        'cbMailTagging_StatusSubmitted
        '
        Me.cbMailTagging_StatusSubmitted.FormattingEnabled = True
        Me.cbMailTagging_StatusSubmitted.Location = New System.Drawing.Point(198, 264)
        Me.cbMailTagging_StatusSubmitted.Name = "cbMailTagging_StatusSubmitted"
        Me.cbMailTagging_StatusSubmitted.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusSubmitted.TabIndex = 21
        '
        'cbMailTagging_StatusAcceptedOffer
        '
        Me.cbMailTagging_StatusAcceptedOffer.FormattingEnabled = True
        Me.cbMailTagging_StatusAcceptedOffer.Location = New System.Drawing.Point(198, 241)
        Me.cbMailTagging_StatusAcceptedOffer.Name = "cbMailTagging_StatusAcceptedOffer"
        Me.cbMailTagging_StatusAcceptedOffer.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusAcceptedOffer.TabIndex = 19
        '
        'cbMailTagging_StatusOnAssignment
        '
        Me.cbMailTagging_StatusOnAssignment.FormattingEnabled = True
        Me.cbMailTagging_StatusOnAssignment.Location = New System.Drawing.Point(198, 218)
        Me.cbMailTagging_StatusOnAssignment.Name = "cbMailTagging_StatusOnAssignment"
        Me.cbMailTagging_StatusOnAssignment.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusOnAssignment.TabIndex = 17
        '
        'cbMailTagging_StatusContractor
        '
        Me.cbMailTagging_StatusContractor.FormattingEnabled = True
        Me.cbMailTagging_StatusContractor.Location = New System.Drawing.Point(198, 195)
        Me.cbMailTagging_StatusContractor.Name = "cbMailTagging_StatusContractor"
        Me.cbMailTagging_StatusContractor.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusContractor.TabIndex = 15
        '
        'cbMailTagging_StatusPlaced
        '
        Me.cbMailTagging_StatusPlaced.FormattingEnabled = True
        Me.cbMailTagging_StatusPlaced.Location = New System.Drawing.Point(198, 172)
        Me.cbMailTagging_StatusPlaced.Name = "cbMailTagging_StatusPlaced"
        Me.cbMailTagging_StatusPlaced.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusPlaced.TabIndex = 13
        '
        'cbMailTagging_StatusVendor
        '
        Me.cbMailTagging_StatusVendor.FormattingEnabled = True
        Me.cbMailTagging_StatusVendor.Location = New System.Drawing.Point(198, 149)
        Me.cbMailTagging_StatusVendor.Name = "cbMailTagging_StatusVendor"
        Me.cbMailTagging_StatusVendor.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusVendor.TabIndex = 11
        '
        'cbMailTagging_StatusManager
        '
        Me.cbMailTagging_StatusManager.FormattingEnabled = True
        Me.cbMailTagging_StatusManager.Location = New System.Drawing.Point(198, 126)
        Me.cbMailTagging_StatusManager.Name = "cbMailTagging_StatusManager"
        Me.cbMailTagging_StatusManager.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusManager.TabIndex = 9
        '
        'cbMailTagging_StatusEmployee
        '
        Me.cbMailTagging_StatusEmployee.FormattingEnabled = True
        Me.cbMailTagging_StatusEmployee.Location = New System.Drawing.Point(198, 103)
        Me.cbMailTagging_StatusEmployee.Name = "cbMailTagging_StatusEmployee"
        Me.cbMailTagging_StatusEmployee.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusEmployee.TabIndex = 7
        '
        'ckMailTagging_StatusInternal
        '
        Me.ckMailTagging_StatusInternal.AutoSize = True
        Me.ckMailTagging_StatusInternal.Location = New System.Drawing.Point(80, 312)
        Me.ckMailTagging_StatusInternal.Name = "ckMailTagging_StatusInternal"
        Me.ckMailTagging_StatusInternal.Size = New System.Drawing.Size(70, 19)
        Me.ckMailTagging_StatusInternal.TabIndex = 24
        Me.ckMailTagging_StatusInternal.Text = "Internal"
        Me.ckMailTagging_StatusInternal.UseVisualStyleBackColor = True
        '
        'ckMailTagging_StatusReference
        '
        Me.ckMailTagging_StatusReference.AutoSize = True
        Me.ckMailTagging_StatusReference.Location = New System.Drawing.Point(80, 289)
        Me.ckMailTagging_StatusReference.Name = "ckMailTagging_StatusReference"
        Me.ckMailTagging_StatusReference.Size = New System.Drawing.Size(86, 19)
        Me.ckMailTagging_StatusReference.TabIndex = 22
        Me.ckMailTagging_StatusReference.Text = "Reference"
        Me.ckMailTagging_StatusReference.UseVisualStyleBackColor = True
        '
        'ckMailTagging_StatusSubmitted
        '
        Me.ckMailTagging_StatusSubmitted.AutoSize = True
        Me.ckMailTagging_StatusSubmitted.Location = New System.Drawing.Point(80, 266)
        Me.ckMailTagging_StatusSubmitted.Name = "ckMailTagging_StatusSubmitted"
        Me.ckMailTagging_StatusSubmitted.Size = New System.Drawing.Size(85, 19)
        Me.ckMailTagging_StatusSubmitted.TabIndex = 20
        Me.ckMailTagging_StatusSubmitted.Text = "Submitted"
        Me.ckMailTagging_StatusSubmitted.UseVisualStyleBackColor = True
        '
        'ckMailTagging_StatusAcceptedOffer
        '
        Me.ckMailTagging_StatusAcceptedOffer.AutoSize = True
        Me.ckMailTagging_StatusAcceptedOffer.Location = New System.Drawing.Point(80, 243)
        Me.ckMailTagging_StatusAcceptedOffer.Name = "ckMailTagging_StatusAcceptedOffer"
        Me.ckMailTagging_StatusAcceptedOffer.Size = New System.Drawing.Size(108, 19)
        Me.ckMailTagging_StatusAcceptedOffer.TabIndex = 18
        Me.ckMailTagging_StatusAcceptedOffer.Text = "Accepted Offer"
        Me.ckMailTagging_StatusAcceptedOffer.UseVisualStyleBackColor = True
        '
        'ckMailTagging_StatusOnAssignment
        '
        Me.ckMailTagging_StatusOnAssignment.AutoSize = True
        Me.ckMailTagging_StatusOnAssignment.Location = New System.Drawing.Point(80, 220)
        Me.ckMailTagging_StatusOnAssignment.Name = "ckMailTagging_StatusOnAssignment"
        Me.ckMailTagging_StatusOnAssignment.Size = New System.Drawing.Size(112, 19)
        Me.ckMailTagging_StatusOnAssignment.TabIndex = 16
        Me.ckMailTagging_StatusOnAssignment.Text = "On Assignment"
        Me.ckMailTagging_StatusOnAssignment.UseVisualStyleBackColor = True
        '
        'ckMailTagging_StatusContractor
        '
        Me.ckMailTagging_StatusContractor.AutoSize = True
        Me.ckMailTagging_StatusContractor.Location = New System.Drawing.Point(80, 197)
        Me.ckMailTagging_StatusContractor.Name = "ckMailTagging_StatusContractor"
        Me.ckMailTagging_StatusContractor.Size = New System.Drawing.Size(85, 19)
        Me.ckMailTagging_StatusContractor.TabIndex = 14
        Me.ckMailTagging_StatusContractor.Text = "Contractor"
        Me.ckMailTagging_StatusContractor.UseVisualStyleBackColor = True
        '
        'ckMailTagging_StatusPlaced
        '
        Me.ckMailTagging_StatusPlaced.AutoSize = True
        Me.ckMailTagging_StatusPlaced.Location = New System.Drawing.Point(80, 174)
        Me.ckMailTagging_StatusPlaced.Name = "ckMailTagging_StatusPlaced"
        Me.ckMailTagging_StatusPlaced.Size = New System.Drawing.Size(67, 19)
        Me.ckMailTagging_StatusPlaced.TabIndex = 12
        Me.ckMailTagging_StatusPlaced.Text = "Placed"
        Me.ckMailTagging_StatusPlaced.UseVisualStyleBackColor = True
        '
        'ckMailTagging_StatusVendor
        '
        Me.ckMailTagging_StatusVendor.AutoSize = True
        Me.ckMailTagging_StatusVendor.Location = New System.Drawing.Point(80, 151)
        Me.ckMailTagging_StatusVendor.Name = "ckMailTagging_StatusVendor"
        Me.ckMailTagging_StatusVendor.Size = New System.Drawing.Size(68, 19)
        Me.ckMailTagging_StatusVendor.TabIndex = 10
        Me.ckMailTagging_StatusVendor.Text = "Vendor"
        Me.ckMailTagging_StatusVendor.UseVisualStyleBackColor = True
        '
        'ckMailTagging_StatusManager
        '
        Me.ckMailTagging_StatusManager.AutoSize = True
        Me.ckMailTagging_StatusManager.Location = New System.Drawing.Point(80, 128)
        Me.ckMailTagging_StatusManager.Name = "ckMailTagging_StatusManager"
        Me.ckMailTagging_StatusManager.Size = New System.Drawing.Size(79, 19)
        Me.ckMailTagging_StatusManager.TabIndex = 8
        Me.ckMailTagging_StatusManager.Text = "Manager"
        Me.ckMailTagging_StatusManager.UseVisualStyleBackColor = True
        '
        'ckMailTagging_StatusEmployee
        '
        Me.ckMailTagging_StatusEmployee.AutoSize = True
        Me.ckMailTagging_StatusEmployee.Location = New System.Drawing.Point(80, 105)
        Me.ckMailTagging_StatusEmployee.Name = "ckMailTagging_StatusEmployee"
        Me.ckMailTagging_StatusEmployee.Size = New System.Drawing.Size(84, 19)
        Me.ckMailTagging_StatusEmployee.TabIndex = 6
        Me.ckMailTagging_StatusEmployee.Text = "Employee"
        Me.ckMailTagging_StatusEmployee.UseVisualStyleBackColor = True
        '
        'cbMailTagging_StatusHiringAuthority
        '
        Me.cbMailTagging_StatusHiringAuthority.FormattingEnabled = True
        Me.cbMailTagging_StatusHiringAuthority.Location = New System.Drawing.Point(198, 80)
        Me.cbMailTagging_StatusHiringAuthority.Name = "cbMailTagging_StatusHiringAuthority"
        Me.cbMailTagging_StatusHiringAuthority.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusHiringAuthority.TabIndex = 5
        '
        'ckMailTagging_StatusHiringAuthority
        '
        Me.ckMailTagging_StatusHiringAuthority.AutoSize = True
        Me.ckMailTagging_StatusHiringAuthority.Location = New System.Drawing.Point(80, 82)
        Me.ckMailTagging_StatusHiringAuthority.Name = "ckMailTagging_StatusHiringAuthority"
        Me.ckMailTagging_StatusHiringAuthority.Size = New System.Drawing.Size(111, 19)
        Me.ckMailTagging_StatusHiringAuthority.TabIndex = 4
        Me.ckMailTagging_StatusHiringAuthority.Text = "Hiring Authority"
        Me.ckMailTagging_StatusHiringAuthority.UseVisualStyleBackColor = True
        '
        'cbMailTagging_StatusCandidate
        '
        Me.cbMailTagging_StatusCandidate.FormattingEnabled = True
        Me.cbMailTagging_StatusCandidate.Location = New System.Drawing.Point(198, 33)
        Me.cbMailTagging_StatusCandidate.Name = "cbMailTagging_StatusCandidate"
        Me.cbMailTagging_StatusCandidate.Size = New System.Drawing.Size(200, 21)
        Me.cbMailTagging_StatusCandidate.TabIndex = 1
        '
        'ckMailTagging_StatusCandidate
        '
        Me.ckMailTagging_StatusCandidate.AutoSize = True
        Me.ckMailTagging_StatusCandidate.Location = New System.Drawing.Point(80, 35)
        Me.ckMailTagging_StatusCandidate.Name = "ckMailTagging_StatusCandidate"
        Me.ckMailTagging_StatusCandidate.Size = New System.Drawing.Size(85, 19)
        Me.ckMailTagging_StatusCandidate.TabIndex = 0
        Me.ckMailTagging_StatusCandidate.Text = "Candidate"
        Me.ckMailTagging_StatusCandidate.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(451, 15)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Tag Incoming Email (uses the PRIMARY connection and it should be a TALVINOR9 link)"
        '
        'tabTech
        '
        Me.tabTech.BackColor = System.Drawing.SystemColors.Control
        Me.tabTech.Controls.Add(Me.ckSuppressSignature)
        Me.tabTech.Controls.Add(Me.tbReprocessActivities)
        Me.tabTech.Controls.Add(Me.ckReprocessActivities)
        Me.tabTech.Controls.Add(Me.btnClearExchangeCache)
        Me.tabTech.Controls.Add(Me.ckCacheAddressBookConflicts)
        Me.tabTech.Controls.Add(Me.ckEnableTNEF)
        Me.tabTech.Controls.Add(Me.lbMSCorLibVersion)
        Me.tabTech.Controls.Add(Me.ckScriptErrors)
        Me.tabTech.Controls.Add(Me.btnMonitor)
        Me.tabTech.Controls.Add(Me.btnViewLog)
        Me.tabTech.Controls.Add(Me.btnClearLog)
        Me.tabTech.Controls.Add(Me.ckLogging)
        Me.tabTech.Controls.Add(Me.tbEmailSupport)
        Me.tabTech.Controls.Add(Me.btnEmailLog)
        Me.tabTech.Location = New System.Drawing.Point(4, 25)
        Me.tabTech.Name = "tabTech"
        Me.tabTech.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tabTech.Size = New System.Drawing.Size(431, 446)
        Me.tabTech.TabIndex = 1
        Me.tabTech.Text = "Tech"
        Me.tabTech.UseVisualStyleBackColor = True
        '
        'tbReprocessActivities
        '
        Me.tbReprocessActivities.BackColor = System.Drawing.SystemColors.Control
        Me.tbReprocessActivities.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbReprocessActivities.Location = New System.Drawing.Point(279, 289)
        Me.tbReprocessActivities.Name = "tbReprocessActivities"
        Me.tbReprocessActivities.Size = New System.Drawing.Size(144, 20)
        Me.tbReprocessActivities.TabIndex = 137
        Me.tbReprocessActivities.Text = "YYYY-MM-DD HH:MM:SS"
        Me.tbReprocessActivities.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbReprocessActivities.Visible = False
        '
        'ckReprocessActivities
        '
        Me.ckReprocessActivities.AutoSize = True
        Me.ckReprocessActivities.Location = New System.Drawing.Point(6, 291)
        Me.ckReprocessActivities.Name = "ckReprocessActivities"
        Me.ckReprocessActivities.Size = New System.Drawing.Size(308, 19)
        Me.ckReprocessActivities.TabIndex = 136
        Me.ckReprocessActivities.Text = "Reprocess Email (only if requested by tech support)"
        Me.ckReprocessActivities.UseVisualStyleBackColor = True
        '
        'btnClearExchangeCache
        '
        Me.btnClearExchangeCache.BackColor = System.Drawing.SystemColors.Control
        Me.btnClearExchangeCache.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClearExchangeCache.Location = New System.Drawing.Point(351, 66)
        Me.btnClearExchangeCache.Name = "btnClearExchangeCache"
        Me.btnClearExchangeCache.Size = New System.Drawing.Size(73, 22)
        Me.btnClearExchangeCache.TabIndex = 128
        Me.btnClearExchangeCache.Text = "Clear Cache"
        Me.btnClearExchangeCache.UseVisualStyleBackColor = False
        Me.btnClearExchangeCache.Visible = False
        '
        'ckCacheAddressBookConflicts
        '
        Me.ckCacheAddressBookConflicts.AutoSize = True
        Me.ckCacheAddressBookConflicts.Location = New System.Drawing.Point(6, 70)
        Me.ckCacheAddressBookConflicts.Name = "ckCacheAddressBookConflicts"
        Me.ckCacheAddressBookConflicts.Size = New System.Drawing.Size(385, 19)
        Me.ckCacheAddressBookConflicts.TabIndex = 127
        Me.ckCacheAddressBookConflicts.Text = "Cache Exchange->SMTP addresses (stop address book conflicts)"
        Me.ckCacheAddressBookConflicts.UseVisualStyleBackColor = True
        '
        'ckEnableTNEF
        '
        Me.ckEnableTNEF.AutoSize = True
        Me.ckEnableTNEF.Location = New System.Drawing.Point(6, 107)
        Me.ckEnableTNEF.Name = "ckEnableTNEF"
        Me.ckEnableTNEF.Size = New System.Drawing.Size(426, 19)
        Me.ckEnableTNEF.TabIndex = 129
        Me.ckEnableTNEF.Text = "Re-enable winmail.dat (TNEF) attachments (restart Outlook to take effect)"
        Me.ckEnableTNEF.UseVisualStyleBackColor = True
        '
        'lbMSCorLibVersion
        '
        Me.lbMSCorLibVersion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbMSCorLibVersion.Location = New System.Drawing.Point(23, 355)
        Me.lbMSCorLibVersion.Name = "lbMSCorLibVersion"
        Me.lbMSCorLibVersion.Size = New System.Drawing.Size(400, 20)
        Me.lbMSCorLibVersion.TabIndex = 138
        '
        'ckScriptErrors
        '
        Me.ckScriptErrors.AutoSize = True
        Me.ckScriptErrors.Location = New System.Drawing.Point(6, 144)
        Me.ckScriptErrors.Name = "ckScriptErrors"
        Me.ckScriptErrors.Size = New System.Drawing.Size(373, 19)
        Me.ckScriptErrors.TabIndex = 130
        Me.ckScriptErrors.Text = "Show Scripting Errors (only enable if requested by tech support)"
        Me.ckScriptErrors.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox2.Location = New System.Drawing.Point(0, 478)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(439, 120)
        Me.PictureBox2.TabIndex = 122
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox3.Location = New System.Drawing.Point(15, 503)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(407, 43)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 123
        Me.PictureBox3.TabStop = False
        '
        'ckSuppressSignature
        '
        Me.ckSuppressSignature.AutoSize = True
        Me.ckSuppressSignature.Location = New System.Drawing.Point(6, 178)
        Me.ckSuppressSignature.Name = "ckSuppressSignature"
        Me.ckSuppressSignature.Size = New System.Drawing.Size(241, 19)
        Me.ckSuppressSignature.TabIndex = 131
        Me.ckSuppressSignature.Text = "Suppress PCRecruiter Email Signature"
        Me.ckSuppressSignature.UseVisualStyleBackColor = True
        '
        'frmConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ClientSize = New System.Drawing.Size(439, 598)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.tbCustomerId)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.PictureBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PCRecruiter Database Configuration Screen"
        Me.tcConfigure.ResumeLayout(False)
        Me.Credentials.ResumeLayout(False)
        Me.Credentials.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Options.ResumeLayout(False)
        Me.Options.PerformLayout()
        CType(Me.pbCalendar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AutoActivities.ResumeLayout(False)
        Me.AutoActivities.PerformLayout()
        CType(Me.pbMail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tabUpdate.ResumeLayout(False)
        Me.tabConnections.ResumeLayout(False)
        Me.tabIncomingMarkings.ResumeLayout(False)
        Me.tabIncomingMarkings.PerformLayout()
        Me.panelMailTagging.ResumeLayout(False)
        Me.panelMailTagging.PerformLayout()
        Me.tabTech.ResumeLayout(False)
        Me.tabTech.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tcConfigure As System.Windows.Forms.TabControl
    Friend WithEvents Credentials As System.Windows.Forms.TabPage
    Friend WithEvents btnLookupDB As System.Windows.Forms.Button
    Friend WithEvents btnTestConnection As System.Windows.Forms.Button
    Friend WithEvents ckRemember As System.Windows.Forms.CheckBox
    Friend WithEvents tbPass As System.Windows.Forms.TextBox
    Friend WithEvents lbPass As System.Windows.Forms.Label
    Friend WithEvents tbUser As System.Windows.Forms.TextBox
    Friend WithEvents lbUser As System.Windows.Forms.Label
    Friend WithEvents tbUID As System.Windows.Forms.TextBox
    Friend WithEvents lbUID As System.Windows.Forms.Label
    Friend WithEvents tbURL As System.Windows.Forms.TextBox
    Friend WithEvents lbURL As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Options As System.Windows.Forms.TabPage
    Friend WithEvents cbCalendarDirection As System.Windows.Forms.ComboBox
    Friend WithEvents btnAddConnection As System.Windows.Forms.Button
    Friend WithEvents cbDatabases As System.Windows.Forms.ComboBox
    Friend WithEvents btnRemoveConnection As System.Windows.Forms.Button
    Friend WithEvents tbCustomerId As System.Windows.Forms.TextBox
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
    Friend WithEvents btnClearLog As System.Windows.Forms.Button
    Friend WithEvents tbEmailSupport As System.Windows.Forms.TextBox
    Friend WithEvents btnEmailLog As System.Windows.Forms.Button
    Friend WithEvents ckLogging As System.Windows.Forms.CheckBox
    Friend WithEvents btnMonitor As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabConnections As System.Windows.Forms.TabPage
    Friend WithEvents tabTech As System.Windows.Forms.TabPage
    Friend WithEvents AutoActivities As System.Windows.Forms.TabPage
    Friend WithEvents lbCalendar As System.Windows.Forms.Label
    Friend WithEvents cbActivitiesProfile As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnMakeConnectionPrimary As System.Windows.Forms.Button
    Friend WithEvents pbCalendar As System.Windows.Forms.PictureBox
    Friend WithEvents pbMail As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ckScriptErrors As System.Windows.Forms.CheckBox
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents tabUpdate As System.Windows.Forms.TabPage
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents lbVersion As System.Windows.Forms.Label
    Friend WithEvents lbMSCorLibVersion As System.Windows.Forms.Label
    Friend WithEvents ckEnableTNEF As CheckBox
    Friend WithEvents ckCacheAddressBookConflicts As CheckBox
    Friend WithEvents btnClearExchangeCache As Button
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents tbReprocessActivities As TextBox
    Friend WithEvents ckReprocessActivities As CheckBox
    Friend WithEvents tabIncomingMarkings As TabPage
    Friend WithEvents panelMailTagging As Panel
    Friend WithEvents cbMailTagging_StatusCandidate As ComboBox
    Friend WithEvents ckMailTagging_StatusCandidate As CheckBox
    Friend WithEvents cbMailTagging_StatusHiringAuthority As ComboBox
    Friend WithEvents ckMailTagging_StatusHiringAuthority As CheckBox
    Friend WithEvents cbMailTagging_StatusInternal As ComboBox
    Friend WithEvents cbMailTagging_StatusReference As ComboBox
    Friend WithEvents cbMailTagging_StatusSubmitted As ComboBox
    Friend WithEvents cbMailTagging_StatusAcceptedOffer As ComboBox
    Friend WithEvents cbMailTagging_StatusOnAssignment As ComboBox
    Friend WithEvents cbMailTagging_StatusContractor As ComboBox
    Friend WithEvents cbMailTagging_StatusPlaced As ComboBox
    Friend WithEvents cbMailTagging_StatusVendor As ComboBox
    Friend WithEvents cbMailTagging_StatusManager As ComboBox
    Friend WithEvents cbMailTagging_StatusEmployee As ComboBox
    Friend WithEvents ckMailTagging_StatusInternal As CheckBox
    Friend WithEvents ckMailTagging_StatusReference As CheckBox
    Friend WithEvents ckMailTagging_StatusSubmitted As CheckBox
    Friend WithEvents ckMailTagging_StatusAcceptedOffer As CheckBox
    Friend WithEvents ckMailTagging_StatusOnAssignment As CheckBox
    Friend WithEvents ckMailTagging_StatusContractor As CheckBox
    Friend WithEvents ckMailTagging_StatusPlaced As CheckBox
    Friend WithEvents ckMailTagging_StatusVendor As CheckBox
    Friend WithEvents ckMailTagging_StatusManager As CheckBox
    Friend WithEvents ckMailTagging_StatusEmployee As CheckBox
    Friend WithEvents cbMailTagging_StatusUnverified As ComboBox
    Friend WithEvents ckMailTagging_StatusUnverified As CheckBox
    Friend WithEvents cbMailTagging_StatusNotAvailable As ComboBox
    Friend WithEvents ckMailTagging_StatusNotAvailable As CheckBox
    Friend WithEvents cbMailTagging_StatusDeveloped As ComboBox
    Friend WithEvents ckMailTagging_StatusDeveloped As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cbMailTaggingProfile As ComboBox
    Friend WithEvents btnConfigureCategories As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents ckDisableCalendarCategorySync As CheckBox
    Friend WithEvents ckSuppressSignature As CheckBox
End Class
