Imports System.ComponentModel
Imports AddinExpress.MSO

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
    Me.Toolbar_Main = New AddinExpress.MSO.ADXOlExplorerCommandBar(Me.components)
    Me.Toolbar_Icon = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
    Me.Toolbar_MyTALVINOR = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Company = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Name = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Position = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Activities = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Schedule = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Rollups = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Letters = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Reports = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Contract = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_System = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_PCRmail = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Help = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Config = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Logout = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.Toolbar_Indicator = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarDropDownDatabase = New AddinExpress.MSO.ADXCommandBarDropDownList(Me.components)
    Me.Toolbar_QueueStatus = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxOlFormsManager1 = New AddinExpress.OL.ADXOlFormsManager(Me.components)
    Me.TALVINORMailDropdown = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
    Me.TALVINORMain = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
    Me.AdxRibbonTabNewMails = New AddinExpress.MSO.ADXRibbonTab(Me.components)
    Me.AdxRibbonGroupNewMailRecipients = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonNewMailButtonToAddress = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.ImageListRibbonIcons = New System.Windows.Forms.ImageList(Me.components)
    Me.AdxRibbonNewMailButtonCCAddress = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonNewMailButtonBCCAddress = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroupNewMailAttachments = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonNewMailButtonNameAttachments = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonNewMailButtonCompanyAttachments = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonNewMailButtonPositionAttachments = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonSeparator1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
    Me.AdxRibbonNewMailCheckBoxPDF = New AddinExpress.MSO.ADXRibbonCheckBox(Me.components)
    Me.AdxRibbonNewMailButtonRecordAttachments = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonNewMailButtonGlobalAttachments = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonSeparator3 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
    Me.AdxRibbonNewMailCheckBoxPrivate = New AddinExpress.MSO.ADXRibbonCheckBox(Me.components)
    Me.AdxRibbonNewMailButtonProfileLink = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonNewMailButtonEditFeedbackForms = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonLabel1 = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
    Me.AdxRibbonNewMailLabelFeedbackForm = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
    Me.AdxRibbonLabel3 = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
    Me.AdxRibbonGroupNewMailOptions = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonNewMailButtonTemplate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonNewMailButtonRollup = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.ImageList32 = New System.Windows.Forms.ImageList(Me.components)
    Me.AdxRibbonNewMailButtonEditHeaderFooter = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonNewMailLabelTemplate = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
    Me.AdxRibbonNewMailLabelRollup = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
    Me.AdxRibbonSeparator2 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
    Me.AdxRibbonNewMailButtonEditTemplates = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroupNewMailLogin = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonNewMailButtonLogin = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
    Me.AdxRibbonTabContacts = New AddinExpress.MSO.ADXRibbonTab(Me.components)
    Me.AdxRibbonGroupContactsCreateNameRecord = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonContactButtonSynchronize = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxContextMenu_Attachments = New AddinExpress.MSO.ADXContextMenu(Me.components)
    Me.AdxCommandBar_AttachmentsADDR = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBar_AttachmentsInhale = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBar_AttachmentsAdd = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxContextMenu_Calendar = New AddinExpress.MSO.ADXContextMenu(Me.components)
    Me.AdxCommandBarCalendarJumpToRecord1 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarCalendarJumpToRecord2 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarCalendarJumpToRollup = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarCalendarViewActivities = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarCalendarCreateActivity = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxRibbonTabCalendar = New AddinExpress.MSO.ADXRibbonTab(Me.components)
    Me.AdxRibbonGroupCalendarLinks = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonCalendarButtonJumptoRecord1 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonCalendarButtonJumptoRecord2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonCalendarButtonJumptoRollup = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonSeparator5 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
    Me.AdxRibbonCalendarButtonViewRecordActivities = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonCalendarButtonCreateActivity = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroupCalendarLinkTo = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonCalendarButtonLinkTo = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonCalendarDropdownLinkTo = New AddinExpress.MSO.ADXRibbonDropDown(Me.components)
    Me.AdxRibbonCalendarDropdownLinkToName = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxRibbonCalendarDropdownLinkToCompany = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxRibbonCalendarDropdownLinkToPosition = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxRibbonCalendarDropdownLinkToRollupName = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxRibbonCalendarDropdownLinkToRollupCompany = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxRibbonCalendarDropdownLinkToRollupPosition = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxRibbonCalendarDropdownLinkToInterview = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxRibbonCalendarLabelLinkTo = New AddinExpress.MSO.ADXRibbonLabel(Me.components)
    Me.AdxContextMenu_Contacts = New AddinExpress.MSO.ADXContextMenu(Me.components)
    Me.AdxCommandBar_ContactsSynchronize = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxRibbonTab_Toolbar_Main = New AddinExpress.MSO.ADXRibbonTab(Me.components)
    Me.AdxRibbonGroup_TALVINOR_Records = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton_Company = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_Name = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_Position = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroup_TALVINOR_Action = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton_Rollups = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_Activities = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_Schedule = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroup_TALVINOR_Reports = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton_MyTALVINOR = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_Reports = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_Analytics = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroup_Contractor = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton_Contract = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroup_TALVINOR_Config = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton_Letters = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_System = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_Config = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroup_TALVINOR_Mail = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton_TALVINORMail = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroup_TALVINOR_Portal = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton_Indicator = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonDropDown_Database = New AddinExpress.MSO.ADXRibbonDropDown(Me.components)
    Me.AdxRibbonButton_Logout = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroup_TALVINOR_Help = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton_Help = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_LearningCenter = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_Notices = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroup_Activities = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton_QueueStatus = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonGroup_Outlook = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton1 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton3 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton4 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonContextMenu_Attachments = New AddinExpress.MSO.ADXRibbonContextMenu(Me.components)
    Me.AdxRibbonButton_AttachmentsADDR = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_AttachmentsInhale = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_AttachmentsAdd = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_AttachmentsResumeUpdate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonContextMenu_Contacts = New AddinExpress.MSO.ADXRibbonContextMenu(Me.components)
    Me.AdxRibbonButton_ContactsSynchronize = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonContextMenu_Email = New AddinExpress.MSO.ADXRibbonContextMenu(Me.components)
    Me.AdxRibbonButton_ADDREmailText = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.BGThreadTimer = New System.Windows.Forms.Timer(Me.components)
    Me.AdxContextMenu_Email = New AddinExpress.MSO.ADXContextMenu(Me.components)
    Me.AdxCommandBarButton_ADDREmailText = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxRibbonContextMenu_Calendar = New AddinExpress.MSO.ADXRibbonContextMenu(Me.components)
    Me.AdxRibbonButton_CalendarJumpToRecord1 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_CalendarJumpToRecord2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_CalendarJumpToRollup = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_CalendarViewActivities = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton_CalendarCreateActivity = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.NewMailTimer = New System.Windows.Forms.Timer(Me.components)
    Me.InitTimer = New System.Windows.Forms.Timer(Me.components)
    '
    'Toolbar_Main
    '
    Me.Toolbar_Main.CommandBarName = "PCRecruiter Toolbar"
    Me.Toolbar_Main.CommandBarTag = "673a9111-b9bf-46f1-bb33-1a868e562814"
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Icon)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_MyTALVINOR)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Company)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Name)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Position)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Activities)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Schedule)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Rollups)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Letters)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Reports)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Contract)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_System)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_PCRmail)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Help)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Config)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Logout)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_Indicator)
    Me.Toolbar_Main.Controls.Add(Me.AdxCommandBarDropDownDatabase)
    Me.Toolbar_Main.Controls.Add(Me.Toolbar_QueueStatus)
    Me.Toolbar_Main.ItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Main.Temporary = True
    Me.Toolbar_Main.UpdateCounter = 20
    '
    'Toolbar_Icon
    '
    Me.Toolbar_Icon.ControlTag = "3b998420-4bd5-4341-8f29-925e850fd96a"
    Me.Toolbar_Icon.Image = 0
    Me.Toolbar_Icon.ImageList = Me.ImageList1
    Me.Toolbar_Icon.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Icon.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Icon.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Icon.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIcon
    Me.Toolbar_Icon.Temporary = True
    Me.Toolbar_Icon.UpdateCounter = 21
    '
    'ImageList1
    '
    Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList1.Images.SetKeyName(0, "portal-16x16-t.png")
    Me.ImageList1.Images.SetKeyName(1, "blank.gif")
    Me.ImageList1.Images.SetKeyName(2, "Lookup.png")
    Me.ImageList1.Images.SetKeyName(3, "mso-add2pcr.gif")
    Me.ImageList1.Images.SetKeyName(4, "mso-inpcr.gif")
    Me.ImageList1.Images.SetKeyName(5, "mso-multinam.gif")
    Me.ImageList1.Images.SetKeyName(6, "help.gif")
    '
    'Toolbar_MyTALVINOR
    '
    Me.Toolbar_MyTALVINOR.BeginGroup = True
    Me.Toolbar_MyTALVINOR.Caption = "MyTALVINOR"
    Me.Toolbar_MyTALVINOR.ControlTag = "4fbcf38d-0126-4033-b4d5-da259ff307b8"
    Me.Toolbar_MyTALVINOR.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_MyTALVINOR.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_MyTALVINOR.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_MyTALVINOR.Temporary = True
    Me.Toolbar_MyTALVINOR.UpdateCounter = 16
    '
    'Toolbar_Company
    '
    Me.Toolbar_Company.BeginGroup = True
    Me.Toolbar_Company.Caption = "Company"
    Me.Toolbar_Company.ControlTag = "49f3ebfa-4602-4103-9bde-d92a149bb5dc"
    Me.Toolbar_Company.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Company.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Company.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Company.Temporary = True
    Me.Toolbar_Company.UpdateCounter = 8
    '
    'Toolbar_Name
    '
    Me.Toolbar_Name.BeginGroup = True
    Me.Toolbar_Name.Caption = "Name"
    Me.Toolbar_Name.ControlTag = "9413ddd8-39f7-40a1-bb45-51b2b19f4fc3"
    Me.Toolbar_Name.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Name.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Name.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Name.Temporary = True
    Me.Toolbar_Name.UpdateCounter = 8
    '
    'Toolbar_Position
    '
    Me.Toolbar_Position.BeginGroup = True
    Me.Toolbar_Position.Caption = "Position"
    Me.Toolbar_Position.ControlTag = "67d9c4ae-b164-4aa7-a06c-7946c512ccb5"
    Me.Toolbar_Position.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Position.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Position.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Position.Temporary = True
    Me.Toolbar_Position.UpdateCounter = 6
    '
    'Toolbar_Activities
    '
    Me.Toolbar_Activities.BeginGroup = True
    Me.Toolbar_Activities.Caption = "Activities"
    Me.Toolbar_Activities.ControlTag = "5660b7e3-64fc-46c3-9d7f-292798405c49"
    Me.Toolbar_Activities.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Activities.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Activities.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Activities.Temporary = True
    Me.Toolbar_Activities.UpdateCounter = 9
    '
    'Toolbar_Schedule
    '
    Me.Toolbar_Schedule.BeginGroup = True
    Me.Toolbar_Schedule.Caption = "Schedule"
    Me.Toolbar_Schedule.ControlTag = "f5e6ca4a-ea44-43de-bd91-9c556e4bf4e7"
    Me.Toolbar_Schedule.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Schedule.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Schedule.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Schedule.Temporary = True
    Me.Toolbar_Schedule.UpdateCounter = 6
    '
    'Toolbar_Rollups
    '
    Me.Toolbar_Rollups.BeginGroup = True
    Me.Toolbar_Rollups.Caption = "Rollups"
    Me.Toolbar_Rollups.ControlTag = "c1fced5d-2722-49fe-bfce-812d8b7d3b13"
    Me.Toolbar_Rollups.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Rollups.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Rollups.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Rollups.Temporary = True
    Me.Toolbar_Rollups.UpdateCounter = 6
    '
    'Toolbar_Letters
    '
    Me.Toolbar_Letters.BeginGroup = True
    Me.Toolbar_Letters.Caption = "Letters"
    Me.Toolbar_Letters.ControlTag = "a0f762cc-ae37-4e99-ac10-2d28997f26eb"
    Me.Toolbar_Letters.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Letters.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Letters.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Letters.Temporary = True
    Me.Toolbar_Letters.UpdateCounter = 6
    '
    'Toolbar_Reports
    '
    Me.Toolbar_Reports.BeginGroup = True
    Me.Toolbar_Reports.Caption = "Reports"
    Me.Toolbar_Reports.ControlTag = "35a521d2-4fbf-4344-b92c-61ed47a898a6"
    Me.Toolbar_Reports.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Reports.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Reports.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Reports.Temporary = True
    Me.Toolbar_Reports.UpdateCounter = 6
    '
    'Toolbar_Contract
    '
    Me.Toolbar_Contract.BeginGroup = True
    Me.Toolbar_Contract.Caption = "Contract"
    Me.Toolbar_Contract.ControlTag = "79a33d37-7472-4169-b273-6e5ae29d3d79"
    Me.Toolbar_Contract.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Contract.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Contract.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Contract.Temporary = True
    Me.Toolbar_Contract.UpdateCounter = 12
    Me.Toolbar_Contract.Visible = False
    '
    'Toolbar_System
    '
    Me.Toolbar_System.BeginGroup = True
    Me.Toolbar_System.Caption = "System"
    Me.Toolbar_System.ControlTag = "cb095f6b-04b6-475c-a409-7480f3b35542"
    Me.Toolbar_System.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_System.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_System.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_System.Temporary = True
    Me.Toolbar_System.UpdateCounter = 7
    '
    'Toolbar_PCRmail
    '
    Me.Toolbar_PCRmail.BeginGroup = True
    Me.Toolbar_PCRmail.Caption = "TALVINOR Email"
    Me.Toolbar_PCRmail.ControlTag = "30f0aef1-06a6-4593-8fed-3a9d9f2335e4"
    Me.Toolbar_PCRmail.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_PCRmail.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_PCRmail.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_PCRmail.Temporary = True
    Me.Toolbar_PCRmail.UpdateCounter = 6
    '
    'Toolbar_Help
    '
    Me.Toolbar_Help.BeginGroup = True
    Me.Toolbar_Help.Caption = "Help"
    Me.Toolbar_Help.ControlTag = "bfd5da48-6c8d-4466-a874-16b4baa23a04"
    Me.Toolbar_Help.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Help.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Help.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Help.Temporary = True
    Me.Toolbar_Help.UpdateCounter = 4
    '
    'Toolbar_Config
    '
    Me.Toolbar_Config.BeginGroup = True
    Me.Toolbar_Config.Caption = "Options"
    Me.Toolbar_Config.ControlTag = "10e131d0-e619-4a97-b434-e2517151d311"
    Me.Toolbar_Config.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Config.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Config.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Config.Temporary = True
    Me.Toolbar_Config.UpdateCounter = 6
    '
    'Toolbar_Logout
    '
    Me.Toolbar_Logout.BeginGroup = True
    Me.Toolbar_Logout.Caption = "Logout"
    Me.Toolbar_Logout.ControlTag = "f5b783a5-5856-4acf-8855-05caf7dd34b7"
    Me.Toolbar_Logout.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Logout.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Logout.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Logout.Temporary = True
    Me.Toolbar_Logout.UpdateCounter = 6
    '
    'Toolbar_Indicator
    '
    Me.Toolbar_Indicator.BeginGroup = True
    Me.Toolbar_Indicator.ControlTag = "7b5488ad-f153-494c-842d-b682bb0c66d6"
    Me.Toolbar_Indicator.ImageList = Me.ImageList1
    Me.Toolbar_Indicator.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_Indicator.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_Indicator.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_Indicator.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIcon
    Me.Toolbar_Indicator.Temporary = True
    Me.Toolbar_Indicator.UpdateCounter = 14
    '
    'AdxCommandBarDropDownDatabase
    '
    Me.AdxCommandBarDropDownDatabase.ControlTag = "fae286b3-3955-4875-965d-f27ea667eb93"
    Me.AdxCommandBarDropDownDatabase.DropDownWidth = 0
    Me.AdxCommandBarDropDownDatabase.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.AdxCommandBarDropDownDatabase.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.AdxCommandBarDropDownDatabase.Temporary = True
    Me.AdxCommandBarDropDownDatabase.UpdateCounter = 19
    Me.AdxCommandBarDropDownDatabase.Width = 150
    '
    'Toolbar_QueueStatus
    '
    Me.Toolbar_QueueStatus.BeginGroup = True
    Me.Toolbar_QueueStatus.Caption = "Activity Queue: "
    Me.Toolbar_QueueStatus.ControlTag = "ddf02c81-4739-4975-a407-47970aa0161e"
    Me.Toolbar_QueueStatus.Enabled = False
    Me.Toolbar_QueueStatus.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Toolbar_QueueStatus.OlExplorerItemTypes = CType(7, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.Toolbar_QueueStatus.OlInspectorItemTypes = CType(642, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.Toolbar_QueueStatus.Temporary = True
    Me.Toolbar_QueueStatus.UpdateCounter = 35
    '
    'AdxOlFormsManager1
    '
    Me.AdxOlFormsManager1.Items.Add(Me.TALVINORMailDropdown)
    Me.AdxOlFormsManager1.Items.Add(Me.TALVINORMain)
    Me.AdxOlFormsManager1.SetOwner(Me)
    '
    'TALVINORMailDropdown
    '
    Me.TALVINORMailDropdown.Cached = CType(0, AddinExpress.OL.ADXOlCachingStrategy)
    Me.TALVINORMailDropdown.FormClassName = "SollaNix.frmEmbeddedDropdown"
    Me.TALVINORMailDropdown.InspectorLayout = CType(2, AddinExpress.OL.ADXOlInspectorLayout)
    Me.TALVINORMailDropdown.InspectorMode = CType(2, AddinExpress.OL.ADXOlInspectorMode)
    '
    'TALVINORMain
    '
    Me.TALVINORMain.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
    Me.TALVINORMain.ExplorerItemTypes = CType(7, AddinExpress.OL.ADXOlExplorerItemTypes)
    Me.TALVINORMain.ExplorerLayout = CType(101, AddinExpress.OL.ADXOlExplorerLayout)
    Me.TALVINORMain.FormClassName = "SollaNix.frmPCRecruiter"
    Me.TALVINORMain.UseOfficeThemeForBackground = True
    '
    'AdxRibbonTabNewMails
    '
    Me.AdxRibbonTabNewMails.Caption = "PCRecruiter"
    Me.AdxRibbonTabNewMails.Controls.Add(Me.AdxRibbonGroupNewMailRecipients)
    Me.AdxRibbonTabNewMails.Controls.Add(Me.AdxRibbonGroupNewMailAttachments)
    Me.AdxRibbonTabNewMails.Controls.Add(Me.AdxRibbonGroupNewMailOptions)
    Me.AdxRibbonTabNewMails.Controls.Add(Me.AdxRibbonGroupNewMailLogin)
    Me.AdxRibbonTabNewMails.Id = "adxRibbonTab_9e9eead44e8f45d8aa46ca150d1aed1a"
    Me.AdxRibbonTabNewMails.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonGroupNewMailRecipients
    '
    Me.AdxRibbonGroupNewMailRecipients.Caption = "Recipients"
    Me.AdxRibbonGroupNewMailRecipients.Controls.Add(Me.AdxRibbonNewMailButtonToAddress)
    Me.AdxRibbonGroupNewMailRecipients.Controls.Add(Me.AdxRibbonNewMailButtonCCAddress)
    Me.AdxRibbonGroupNewMailRecipients.Controls.Add(Me.AdxRibbonNewMailButtonBCCAddress)
    Me.AdxRibbonGroupNewMailRecipients.Id = "adxRibbonGroup_b4dfb490c0704059846f63b002676d77"
    Me.AdxRibbonGroupNewMailRecipients.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroupNewMailRecipients.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonToAddress
    '
    Me.AdxRibbonNewMailButtonToAddress.Caption = "Select 'To' Address"
    Me.AdxRibbonNewMailButtonToAddress.Id = "adxRibbonButton_bcbf3fc9a4c341eca66c978942825057"
    Me.AdxRibbonNewMailButtonToAddress.Image = 0
    Me.AdxRibbonNewMailButtonToAddress.ImageList = Me.ImageListRibbonIcons
    Me.AdxRibbonNewMailButtonToAddress.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonToAddress.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'ImageListRibbonIcons
    '
    Me.ImageListRibbonIcons.ImageStream = CType(resources.GetObject("ImageListRibbonIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageListRibbonIcons.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageListRibbonIcons.Images.SetKeyName(0, "ToCC.png")
    Me.ImageListRibbonIcons.Images.SetKeyName(1, "Synchronize.png")
    Me.ImageListRibbonIcons.Images.SetKeyName(2, "Attachment.png")
    Me.ImageListRibbonIcons.Images.SetKeyName(3, "GlobalAttachment.png")
    Me.ImageListRibbonIcons.Images.SetKeyName(4, "NameAttachment.png")
    Me.ImageListRibbonIcons.Images.SetKeyName(5, "CompanyAttachment.png")
    Me.ImageListRibbonIcons.Images.SetKeyName(6, "PositionAttachment.png")
    '
    'AdxRibbonNewMailButtonCCAddress
    '
    Me.AdxRibbonNewMailButtonCCAddress.Caption = "Select 'CC' Address"
    Me.AdxRibbonNewMailButtonCCAddress.Id = "adxRibbonButton_d5376aac9db34dc3b0cc48abf51024b1"
    Me.AdxRibbonNewMailButtonCCAddress.Image = 0
    Me.AdxRibbonNewMailButtonCCAddress.ImageList = Me.ImageListRibbonIcons
    Me.AdxRibbonNewMailButtonCCAddress.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonCCAddress.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonBCCAddress
    '
    Me.AdxRibbonNewMailButtonBCCAddress.Caption = "Select 'BCC' Address"
    Me.AdxRibbonNewMailButtonBCCAddress.Id = "adxRibbonButton_e50e45078bf5498994354b823239dca2"
    Me.AdxRibbonNewMailButtonBCCAddress.Image = 0
    Me.AdxRibbonNewMailButtonBCCAddress.ImageList = Me.ImageListRibbonIcons
    Me.AdxRibbonNewMailButtonBCCAddress.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonBCCAddress.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonGroupNewMailAttachments
    '
    Me.AdxRibbonGroupNewMailAttachments.Caption = "Attachments"
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonNewMailButtonNameAttachments)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonNewMailButtonCompanyAttachments)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonNewMailButtonPositionAttachments)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonSeparator1)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonNewMailCheckBoxPDF)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonNewMailButtonRecordAttachments)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonNewMailButtonGlobalAttachments)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonSeparator3)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonNewMailCheckBoxPrivate)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonNewMailButtonProfileLink)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonNewMailButtonEditFeedbackForms)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonLabel1)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonNewMailLabelFeedbackForm)
    Me.AdxRibbonGroupNewMailAttachments.Controls.Add(Me.AdxRibbonLabel3)
    Me.AdxRibbonGroupNewMailAttachments.Id = "adxRibbonGroup_22049a0cbe5848a4a8704bc9b9d85356"
    Me.AdxRibbonGroupNewMailAttachments.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroupNewMailAttachments.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonNameAttachments
    '
    Me.AdxRibbonNewMailButtonNameAttachments.Caption = "Name Attachments (TO: / CC:)"
    Me.AdxRibbonNewMailButtonNameAttachments.Id = "adxRibbonButton_becb202f3b9242768087b3ef37cd3f80"
    Me.AdxRibbonNewMailButtonNameAttachments.Image = 4
    Me.AdxRibbonNewMailButtonNameAttachments.ImageList = Me.ImageListRibbonIcons
    Me.AdxRibbonNewMailButtonNameAttachments.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonNameAttachments.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonCompanyAttachments
    '
    Me.AdxRibbonNewMailButtonCompanyAttachments.Caption = "Company Attachments (TO: / CC:)"
    Me.AdxRibbonNewMailButtonCompanyAttachments.Id = "adxRibbonButton_aa70adc4d41d42b4ae4242425ac592b8"
    Me.AdxRibbonNewMailButtonCompanyAttachments.Image = 5
    Me.AdxRibbonNewMailButtonCompanyAttachments.ImageList = Me.ImageListRibbonIcons
    Me.AdxRibbonNewMailButtonCompanyAttachments.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonCompanyAttachments.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonPositionAttachments
    '
    Me.AdxRibbonNewMailButtonPositionAttachments.Caption = "Position Attachments (TO: / CC:)"
    Me.AdxRibbonNewMailButtonPositionAttachments.Id = "adxRibbonButton_1fe3b7757fd64a7d8b4489038aa59c3e"
    Me.AdxRibbonNewMailButtonPositionAttachments.Image = 6
    Me.AdxRibbonNewMailButtonPositionAttachments.ImageList = Me.ImageListRibbonIcons
    Me.AdxRibbonNewMailButtonPositionAttachments.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonPositionAttachments.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonSeparator1
    '
    Me.AdxRibbonSeparator1.Id = "adxRibbonSeparator_30044f50cc6e4b6fa4445b796bb35218"
    Me.AdxRibbonSeparator1.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailCheckBoxPDF
    '
    Me.AdxRibbonNewMailCheckBoxPDF.Caption = "Use PDF For Resumes"
    Me.AdxRibbonNewMailCheckBoxPDF.Id = "adxRibbonCheckBox_3668e0308802456d952f64b83c803902"
    Me.AdxRibbonNewMailCheckBoxPDF.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonRecordAttachments
    '
    Me.AdxRibbonNewMailButtonRecordAttachments.Caption = "Record's Attachments"
    Me.AdxRibbonNewMailButtonRecordAttachments.Id = "adxRibbonButton_150f213314ad48fdb6f6eb26751e3933"
    Me.AdxRibbonNewMailButtonRecordAttachments.Image = 2
    Me.AdxRibbonNewMailButtonRecordAttachments.ImageList = Me.ImageListRibbonIcons
    Me.AdxRibbonNewMailButtonRecordAttachments.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonRecordAttachments.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonGlobalAttachments
    '
    Me.AdxRibbonNewMailButtonGlobalAttachments.Caption = "Global Attachments"
    Me.AdxRibbonNewMailButtonGlobalAttachments.Id = "adxRibbonButton_9f2769a8b3014286a1c56151b7e4e5c4"
    Me.AdxRibbonNewMailButtonGlobalAttachments.Image = 3
    Me.AdxRibbonNewMailButtonGlobalAttachments.ImageList = Me.ImageListRibbonIcons
    Me.AdxRibbonNewMailButtonGlobalAttachments.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonGlobalAttachments.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonSeparator3
    '
    Me.AdxRibbonSeparator3.Id = "adxRibbonSeparator_3c58264e37364cb7a1a578dfecc9dd20"
    Me.AdxRibbonSeparator3.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailCheckBoxPrivate
    '
    Me.AdxRibbonNewMailCheckBoxPrivate.Caption = "Private"
    Me.AdxRibbonNewMailCheckBoxPrivate.Id = "adxRibbonCheckBox_0cdd7485272e494c9d89ae579b6d7a51"
    Me.AdxRibbonNewMailCheckBoxPrivate.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonProfileLink
    '
    Me.AdxRibbonNewMailButtonProfileLink.Caption = "Insert Profile Link"
    Me.AdxRibbonNewMailButtonProfileLink.Id = "adxRibbonButton_1db4e29bfb904991af31c06c60b7da51"
    Me.AdxRibbonNewMailButtonProfileLink.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonProfileLink.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonEditFeedbackForms
    '
    Me.AdxRibbonNewMailButtonEditFeedbackForms.Caption = "Edit Feedback Forms"
    Me.AdxRibbonNewMailButtonEditFeedbackForms.Id = "adxRibbonButton_a43953112ed14a73bb159f12fc2a7928"
    Me.AdxRibbonNewMailButtonEditFeedbackForms.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonEditFeedbackForms.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonLabel1
    '
    Me.AdxRibbonLabel1.Caption = "reserved"
    Me.AdxRibbonLabel1.Id = "adxRibbonLabel_383d3fa895934cd3834134e58f84e2f8"
    Me.AdxRibbonLabel1.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonLabel1.ShowCaption = False
    '
    'AdxRibbonNewMailLabelFeedbackForm
    '
    Me.AdxRibbonNewMailLabelFeedbackForm.Caption = "<None>"
    Me.AdxRibbonNewMailLabelFeedbackForm.Enabled = False
    Me.AdxRibbonNewMailLabelFeedbackForm.Id = "adxRibbonLabel_e10a312fbf3044aa89bb5c05a0c62dc4"
    Me.AdxRibbonNewMailLabelFeedbackForm.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonLabel3
    '
    Me.AdxRibbonLabel3.Caption = "reserved"
    Me.AdxRibbonLabel3.Id = "adxRibbonLabel_fe23b7cb2d854482a93d88245d43a4ae"
    Me.AdxRibbonLabel3.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonLabel3.ShowCaption = False
    '
    'AdxRibbonGroupNewMailOptions
    '
    Me.AdxRibbonGroupNewMailOptions.Caption = "Options"
    Me.AdxRibbonGroupNewMailOptions.Controls.Add(Me.AdxRibbonNewMailButtonTemplate)
    Me.AdxRibbonGroupNewMailOptions.Controls.Add(Me.AdxRibbonNewMailButtonRollup)
    Me.AdxRibbonGroupNewMailOptions.Controls.Add(Me.AdxRibbonNewMailButtonEditHeaderFooter)
    Me.AdxRibbonGroupNewMailOptions.Controls.Add(Me.AdxRibbonNewMailLabelTemplate)
    Me.AdxRibbonGroupNewMailOptions.Controls.Add(Me.AdxRibbonNewMailLabelRollup)
    Me.AdxRibbonGroupNewMailOptions.Controls.Add(Me.AdxRibbonSeparator2)
    Me.AdxRibbonGroupNewMailOptions.Controls.Add(Me.AdxRibbonNewMailButtonEditTemplates)
    Me.AdxRibbonGroupNewMailOptions.Id = "adxRibbonGroup_ab13c88f714345229bceed6b52d45715"
    Me.AdxRibbonGroupNewMailOptions.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroupNewMailOptions.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonTemplate
    '
    Me.AdxRibbonNewMailButtonTemplate.Caption = "Switch Template:"
    Me.AdxRibbonNewMailButtonTemplate.Id = "adxRibbonButton_c734f5963ad74265ad19d2cad89e6a7d"
    Me.AdxRibbonNewMailButtonTemplate.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonTemplate.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonRollup
    '
    Me.AdxRibbonNewMailButtonRollup.Caption = "Send To Rollup:"
    Me.AdxRibbonNewMailButtonRollup.Id = "adxRibbonButton_0a0ac9ba92db4ef8a40f055e2c07112a"
    Me.AdxRibbonNewMailButtonRollup.Image = 3
    Me.AdxRibbonNewMailButtonRollup.ImageList = Me.ImageList32
    Me.AdxRibbonNewMailButtonRollup.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonRollup.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'ImageList32
    '
    Me.ImageList32.ImageStream = CType(resources.GetObject("ImageList32.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList32.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList32.Images.SetKeyName(0, "Company.png")
    Me.ImageList32.Images.SetKeyName(1, "Names.png")
    Me.ImageList32.Images.SetKeyName(2, "Position.png")
    Me.ImageList32.Images.SetKeyName(3, "Rollup.png")
    Me.ImageList32.Images.SetKeyName(4, "Activities.png")
    Me.ImageList32.Images.SetKeyName(5, "Calendar.png")
    Me.ImageList32.Images.SetKeyName(6, "Dashboard.png")
    Me.ImageList32.Images.SetKeyName(7, "Reports.png")
    Me.ImageList32.Images.SetKeyName(8, "portal-ribbon_letters.gif")
    Me.ImageList32.Images.SetKeyName(9, "Settings.png")
    Me.ImageList32.Images.SetKeyName(10, "Portal.png")
    Me.ImageList32.Images.SetKeyName(11, "Mail.png")
    Me.ImageList32.Images.SetKeyName(12, "Help.png")
    Me.ImageList32.Images.SetKeyName(13, "Logout.png")
    Me.ImageList32.Images.SetKeyName(14, "Contract.png")
    '
    'AdxRibbonNewMailButtonEditHeaderFooter
    '
    Me.AdxRibbonNewMailButtonEditHeaderFooter.Caption = "Edit Header/Footer"
    Me.AdxRibbonNewMailButtonEditHeaderFooter.Id = "adxRibbonButton_7935f83af03c47feabf8337023107a70"
    Me.AdxRibbonNewMailButtonEditHeaderFooter.Image = 9
    Me.AdxRibbonNewMailButtonEditHeaderFooter.ImageList = Me.ImageList32
    Me.AdxRibbonNewMailButtonEditHeaderFooter.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonEditHeaderFooter.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailLabelTemplate
    '
    Me.AdxRibbonNewMailLabelTemplate.Caption = "Default"
    Me.AdxRibbonNewMailLabelTemplate.Enabled = False
    Me.AdxRibbonNewMailLabelTemplate.Id = "adxRibbonLabel_f57026802da348f1b3ed21b6c6ea1056"
    Me.AdxRibbonNewMailLabelTemplate.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailLabelRollup
    '
    Me.AdxRibbonNewMailLabelRollup.Caption = "<None>"
    Me.AdxRibbonNewMailLabelRollup.Enabled = False
    Me.AdxRibbonNewMailLabelRollup.Id = "adxRibbonLabel_42df3706c84943da8074e864887f843a"
    Me.AdxRibbonNewMailLabelRollup.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonSeparator2
    '
    Me.AdxRibbonSeparator2.Id = "adxRibbonSeparator_e1fc91df8a29474f945b1d75e56c593f"
    Me.AdxRibbonSeparator2.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonEditTemplates
    '
    Me.AdxRibbonNewMailButtonEditTemplates.Caption = "Edit Templates"
    Me.AdxRibbonNewMailButtonEditTemplates.Id = "adxRibbonButton_549d996d19164b0d93cf5c87692d89dc"
    Me.AdxRibbonNewMailButtonEditTemplates.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonEditTemplates.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonGroupNewMailLogin
    '
    Me.AdxRibbonGroupNewMailLogin.Caption = "PCRecruiter Login"
    Me.AdxRibbonGroupNewMailLogin.Controls.Add(Me.AdxRibbonNewMailButtonLogin)
    Me.AdxRibbonGroupNewMailLogin.Id = "adxRibbonGroup_80269347e97246f6850afcad8625bd98"
    Me.AdxRibbonGroupNewMailLogin.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroupNewMailLogin.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonNewMailButtonLogin
    '
    Me.AdxRibbonNewMailButtonLogin.Caption = "Login to PCRecruiter"
    Me.AdxRibbonNewMailButtonLogin.Id = "adxRibbonButton_c0f88d823329409eaeff959df7d3141e"
    Me.AdxRibbonNewMailButtonLogin.Image = 0
    Me.AdxRibbonNewMailButtonLogin.ImageList = Me.ImageList1
    Me.AdxRibbonNewMailButtonLogin.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonNewMailButtonLogin.Ribbons = CType(2L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonTabContacts
    '
    Me.AdxRibbonTabContacts.Caption = "PCRecruiter"
    Me.AdxRibbonTabContacts.Controls.Add(Me.AdxRibbonGroupContactsCreateNameRecord)
    Me.AdxRibbonTabContacts.Id = "adxRibbonTab_9e9eead44e8f45d8aa46ca150d1aed1b"
    Me.AdxRibbonTabContacts.Ribbons = CType(32L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonGroupContactsCreateNameRecord
    '
    Me.AdxRibbonGroupContactsCreateNameRecord.Controls.Add(Me.AdxRibbonContactButtonSynchronize)
    Me.AdxRibbonGroupContactsCreateNameRecord.Id = "adxRibbonGroup_22049a0cbe5848a4a8704bc9b9d85355"
    Me.AdxRibbonGroupContactsCreateNameRecord.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroupContactsCreateNameRecord.Ribbons = CType(32L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonContactButtonSynchronize
    '
    Me.AdxRibbonContactButtonSynchronize.Caption = "Synchronize Contact"
    Me.AdxRibbonContactButtonSynchronize.Id = "adxRibbonButton_becb202f3b9242768087b3ef37cd3f81"
    Me.AdxRibbonContactButtonSynchronize.Image = 1
    Me.AdxRibbonContactButtonSynchronize.ImageList = Me.ImageListRibbonIcons
    Me.AdxRibbonContactButtonSynchronize.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonContactButtonSynchronize.Ribbons = CType(32L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxContextMenu_Attachments
    '
    Me.AdxContextMenu_Attachments.CommandBarName = "Attachment Context Menu"
    Me.AdxContextMenu_Attachments.CommandBarTag = "59dd456e-c9f1-4b8f-a454-47ce9b4c3b8d"
    Me.AdxContextMenu_Attachments.Controls.Add(Me.AdxCommandBar_AttachmentsADDR)
    Me.AdxContextMenu_Attachments.Controls.Add(Me.AdxCommandBar_AttachmentsInhale)
    Me.AdxContextMenu_Attachments.Controls.Add(Me.AdxCommandBar_AttachmentsAdd)
    Me.AdxContextMenu_Attachments.SupportedApp = CType(4, AddinExpress.MSO.ADXOfficeHostApp)
    Me.AdxContextMenu_Attachments.SupportedApps = CType(4, AddinExpress.MSO.ADXOfficeHostApp)
    Me.AdxContextMenu_Attachments.Temporary = True
    Me.AdxContextMenu_Attachments.UpdateCounter = 47
    '
    'AdxCommandBar_AttachmentsADDR
    '
    Me.AdxCommandBar_AttachmentsADDR.BeginGroup = True
    Me.AdxCommandBar_AttachmentsADDR.Caption = "Parse Resume"
    Me.AdxCommandBar_AttachmentsADDR.ControlTag = "175f1d84-9113-4837-9085-581df170f859"
    Me.AdxCommandBar_AttachmentsADDR.Image = 0
    Me.AdxCommandBar_AttachmentsADDR.ImageList = Me.ImageList1
    Me.AdxCommandBar_AttachmentsADDR.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBar_AttachmentsADDR.Temporary = True
    Me.AdxCommandBar_AttachmentsADDR.UpdateCounter = 10
    '
    'AdxCommandBar_AttachmentsInhale
    '
    Me.AdxCommandBar_AttachmentsInhale.Caption = "Inhale Resume"
    Me.AdxCommandBar_AttachmentsInhale.ControlTag = "3a1f9d48-4753-495d-937a-8bf16ff202bc"
    Me.AdxCommandBar_AttachmentsInhale.Image = 0
    Me.AdxCommandBar_AttachmentsInhale.ImageList = Me.ImageList1
    Me.AdxCommandBar_AttachmentsInhale.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBar_AttachmentsInhale.Temporary = True
    Me.AdxCommandBar_AttachmentsInhale.UpdateCounter = 7
    '
    'AdxCommandBar_AttachmentsAdd
    '
    Me.AdxCommandBar_AttachmentsAdd.Caption = "Import Attachment"
    Me.AdxCommandBar_AttachmentsAdd.ControlTag = "7ce3f3c8-3b3c-486c-b438-7ada31111f1b"
    Me.AdxCommandBar_AttachmentsAdd.Image = 0
    Me.AdxCommandBar_AttachmentsAdd.ImageList = Me.ImageList1
    Me.AdxCommandBar_AttachmentsAdd.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBar_AttachmentsAdd.Temporary = True
    Me.AdxCommandBar_AttachmentsAdd.UpdateCounter = 3
    '
    'AdxContextMenu_Calendar
    '
    Me.AdxContextMenu_Calendar.CommandBarName = "Context Menu"
    Me.AdxContextMenu_Calendar.CommandBarTag = "1e0f10ac-6917-4247-b92b-8c3fa22c1294"
    Me.AdxContextMenu_Calendar.Controls.Add(Me.AdxCommandBarCalendarJumpToRecord1)
    Me.AdxContextMenu_Calendar.Controls.Add(Me.AdxCommandBarCalendarJumpToRecord2)
    Me.AdxContextMenu_Calendar.Controls.Add(Me.AdxCommandBarCalendarJumpToRollup)
    Me.AdxContextMenu_Calendar.Controls.Add(Me.AdxCommandBarCalendarViewActivities)
    Me.AdxContextMenu_Calendar.Controls.Add(Me.AdxCommandBarCalendarCreateActivity)
    Me.AdxContextMenu_Calendar.SupportedApp = CType(4, AddinExpress.MSO.ADXOfficeHostApp)
    Me.AdxContextMenu_Calendar.SupportedApps = CType(4, AddinExpress.MSO.ADXOfficeHostApp)
    Me.AdxContextMenu_Calendar.Temporary = True
    Me.AdxContextMenu_Calendar.UpdateCounter = 49
    '
    'AdxCommandBarCalendarJumpToRecord1
    '
    Me.AdxCommandBarCalendarJumpToRecord1.BeginGroup = True
    Me.AdxCommandBarCalendarJumpToRecord1.Caption = "Jump to Record1"
    Me.AdxCommandBarCalendarJumpToRecord1.ControlTag = "7315e303-a889-4f9e-bfd5-55cc69b2627c"
    Me.AdxCommandBarCalendarJumpToRecord1.Image = 1
    Me.AdxCommandBarCalendarJumpToRecord1.ImageList = Me.ImageList32
    Me.AdxCommandBarCalendarJumpToRecord1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarCalendarJumpToRecord1.OlExplorerItemTypes = CType(2, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.AdxCommandBarCalendarJumpToRecord1.OlInspectorItemTypes = CType(2, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.AdxCommandBarCalendarJumpToRecord1.Temporary = True
    Me.AdxCommandBarCalendarJumpToRecord1.UpdateCounter = 11
    '
    'AdxCommandBarCalendarJumpToRecord2
    '
    Me.AdxCommandBarCalendarJumpToRecord2.Caption = "Jump to Record2"
    Me.AdxCommandBarCalendarJumpToRecord2.ControlTag = "2f1d310f-8317-4b8c-bd0f-53085344a2f2"
    Me.AdxCommandBarCalendarJumpToRecord2.Image = 0
    Me.AdxCommandBarCalendarJumpToRecord2.ImageList = Me.ImageList1
    Me.AdxCommandBarCalendarJumpToRecord2.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarCalendarJumpToRecord2.OlExplorerItemTypes = CType(2, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.AdxCommandBarCalendarJumpToRecord2.OlInspectorItemTypes = CType(2, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.AdxCommandBarCalendarJumpToRecord2.Temporary = True
    Me.AdxCommandBarCalendarJumpToRecord2.UpdateCounter = 9
    '
    'AdxCommandBarCalendarJumpToRollup
    '
    Me.AdxCommandBarCalendarJumpToRollup.Caption = "Jump to Rollup"
    Me.AdxCommandBarCalendarJumpToRollup.ControlTag = "0dd7db1e-8500-43fa-80a4-28e8c49428ca"
    Me.AdxCommandBarCalendarJumpToRollup.Image = 0
    Me.AdxCommandBarCalendarJumpToRollup.ImageList = Me.ImageList1
    Me.AdxCommandBarCalendarJumpToRollup.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarCalendarJumpToRollup.OlExplorerItemTypes = CType(2, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.AdxCommandBarCalendarJumpToRollup.OlInspectorItemTypes = CType(2, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.AdxCommandBarCalendarJumpToRollup.Temporary = True
    Me.AdxCommandBarCalendarJumpToRollup.UpdateCounter = 8
    '
    'AdxCommandBarCalendarViewActivities
    '
    Me.AdxCommandBarCalendarViewActivities.Caption = "View Record Activities"
    Me.AdxCommandBarCalendarViewActivities.ControlTag = "f04be443-fdf1-4965-97b7-3749e6c9b10e"
    Me.AdxCommandBarCalendarViewActivities.Image = 0
    Me.AdxCommandBarCalendarViewActivities.ImageList = Me.ImageList1
    Me.AdxCommandBarCalendarViewActivities.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarCalendarViewActivities.OlExplorerItemTypes = CType(2, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.AdxCommandBarCalendarViewActivities.OlInspectorItemTypes = CType(2, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.AdxCommandBarCalendarViewActivities.Temporary = True
    Me.AdxCommandBarCalendarViewActivities.UpdateCounter = 6
    '
    'AdxCommandBarCalendarCreateActivity
    '
    Me.AdxCommandBarCalendarCreateActivity.Caption = "Create Activity"
    Me.AdxCommandBarCalendarCreateActivity.ControlTag = "789812ad-6062-42ab-8e47-56bbae1cc0f4"
    Me.AdxCommandBarCalendarCreateActivity.Image = 0
    Me.AdxCommandBarCalendarCreateActivity.ImageList = Me.ImageList1
    Me.AdxCommandBarCalendarCreateActivity.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarCalendarCreateActivity.OlExplorerItemTypes = CType(2, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.AdxCommandBarCalendarCreateActivity.OlInspectorItemTypes = CType(2, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.AdxCommandBarCalendarCreateActivity.Temporary = True
    Me.AdxCommandBarCalendarCreateActivity.UpdateCounter = 9
    '
    'AdxRibbonTabCalendar
    '
    Me.AdxRibbonTabCalendar.Caption = "PCRecruiter"
    Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroupCalendarLinks)
    Me.AdxRibbonTabCalendar.Controls.Add(Me.AdxRibbonGroupCalendarLinkTo)
    Me.AdxRibbonTabCalendar.Id = "adxRibbonTab_17edbaac7cea4684a066fb7f00f2e6b5"
    Me.AdxRibbonTabCalendar.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonGroupCalendarLinks
    '
    Me.AdxRibbonGroupCalendarLinks.Caption = "Links"
    Me.AdxRibbonGroupCalendarLinks.Controls.Add(Me.AdxRibbonCalendarButtonJumptoRecord1)
    Me.AdxRibbonGroupCalendarLinks.Controls.Add(Me.AdxRibbonCalendarButtonJumptoRecord2)
    Me.AdxRibbonGroupCalendarLinks.Controls.Add(Me.AdxRibbonCalendarButtonJumptoRollup)
    Me.AdxRibbonGroupCalendarLinks.Controls.Add(Me.AdxRibbonSeparator5)
    Me.AdxRibbonGroupCalendarLinks.Controls.Add(Me.AdxRibbonCalendarButtonViewRecordActivities)
    Me.AdxRibbonGroupCalendarLinks.Controls.Add(Me.AdxRibbonCalendarButtonCreateActivity)
    Me.AdxRibbonGroupCalendarLinks.Id = "adxRibbonGroup_ac73824e1a7a4662bdfe3e60125bfc65"
    Me.AdxRibbonGroupCalendarLinks.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroupCalendarLinks.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonCalendarButtonJumptoRecord1
    '
    Me.AdxRibbonCalendarButtonJumptoRecord1.Caption = "Jump to Record1"
    Me.AdxRibbonCalendarButtonJumptoRecord1.Id = "adxRibbonButton_a78309c9fad943a3a136f30f6f728a63"
    Me.AdxRibbonCalendarButtonJumptoRecord1.ImageList = Me.ImageList32
    Me.AdxRibbonCalendarButtonJumptoRecord1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonCalendarButtonJumptoRecord1.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonCalendarButtonJumptoRecord2
    '
    Me.AdxRibbonCalendarButtonJumptoRecord2.Caption = "Jump to Record2"
    Me.AdxRibbonCalendarButtonJumptoRecord2.Id = "adxRibbonButton_e9b240f96a884164aa9f943930e154b5"
    Me.AdxRibbonCalendarButtonJumptoRecord2.ImageList = Me.ImageList32
    Me.AdxRibbonCalendarButtonJumptoRecord2.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonCalendarButtonJumptoRecord2.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonCalendarButtonJumptoRollup
    '
    Me.AdxRibbonCalendarButtonJumptoRollup.Caption = "Jump to Rollup"
    Me.AdxRibbonCalendarButtonJumptoRollup.Id = "adxRibbonButton_075b6eacf2f746bea7f4a7bf695b07ac"
    Me.AdxRibbonCalendarButtonJumptoRollup.Image = 3
    Me.AdxRibbonCalendarButtonJumptoRollup.ImageList = Me.ImageList32
    Me.AdxRibbonCalendarButtonJumptoRollup.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonCalendarButtonJumptoRollup.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonSeparator5
    '
    Me.AdxRibbonSeparator5.Id = "adxRibbonSeparator_cc0c858a4c8e4287b23f53ec54262d8a"
    Me.AdxRibbonSeparator5.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonCalendarButtonViewRecordActivities
    '
    Me.AdxRibbonCalendarButtonViewRecordActivities.Caption = "View Record's Activities"
    Me.AdxRibbonCalendarButtonViewRecordActivities.Id = "adxRibbonButton_a1a4ffbdc0044c82b191055da16e614b"
    Me.AdxRibbonCalendarButtonViewRecordActivities.Image = 4
    Me.AdxRibbonCalendarButtonViewRecordActivities.ImageList = Me.ImageList32
    Me.AdxRibbonCalendarButtonViewRecordActivities.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonCalendarButtonViewRecordActivities.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonCalendarButtonCreateActivity
    '
    Me.AdxRibbonCalendarButtonCreateActivity.Caption = "Create Activity"
    Me.AdxRibbonCalendarButtonCreateActivity.Id = "adxRibbonButton_3384997f46e94873b348b5784628356f"
    Me.AdxRibbonCalendarButtonCreateActivity.Image = 4
    Me.AdxRibbonCalendarButtonCreateActivity.ImageList = Me.ImageList32
    Me.AdxRibbonCalendarButtonCreateActivity.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonCalendarButtonCreateActivity.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonGroupCalendarLinkTo
    '
    Me.AdxRibbonGroupCalendarLinkTo.Caption = "Link To"
    Me.AdxRibbonGroupCalendarLinkTo.Controls.Add(Me.AdxRibbonCalendarButtonLinkTo)
    Me.AdxRibbonGroupCalendarLinkTo.Controls.Add(Me.AdxRibbonCalendarDropdownLinkTo)
    Me.AdxRibbonGroupCalendarLinkTo.Controls.Add(Me.AdxRibbonCalendarLabelLinkTo)
    Me.AdxRibbonGroupCalendarLinkTo.Id = "adxRibbonGroup_1d347880b79b4b5c90d1f9906486ca3a"
    Me.AdxRibbonGroupCalendarLinkTo.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroupCalendarLinkTo.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonCalendarButtonLinkTo
    '
    Me.AdxRibbonCalendarButtonLinkTo.Caption = "Select Record"
    Me.AdxRibbonCalendarButtonLinkTo.Id = "adxRibbonButton_7e8482e205534987ad0ae025bd030b07"
    Me.AdxRibbonCalendarButtonLinkTo.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonCalendarButtonLinkTo.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonCalendarDropdownLinkTo
    '
    Me.AdxRibbonCalendarDropdownLinkTo.Caption = "Link To:"
    Me.AdxRibbonCalendarDropdownLinkTo.Id = "adxRibbonDropDown_035dd46d81714c9e99bfdba5275235b0"
    Me.AdxRibbonCalendarDropdownLinkTo.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonCalendarDropdownLinkTo.Items.Add(Me.AdxRibbonCalendarDropdownLinkToName)
    Me.AdxRibbonCalendarDropdownLinkTo.Items.Add(Me.AdxRibbonCalendarDropdownLinkToCompany)
    Me.AdxRibbonCalendarDropdownLinkTo.Items.Add(Me.AdxRibbonCalendarDropdownLinkToPosition)
    Me.AdxRibbonCalendarDropdownLinkTo.Items.Add(Me.AdxRibbonCalendarDropdownLinkToRollupName)
    Me.AdxRibbonCalendarDropdownLinkTo.Items.Add(Me.AdxRibbonCalendarDropdownLinkToRollupCompany)
    Me.AdxRibbonCalendarDropdownLinkTo.Items.Add(Me.AdxRibbonCalendarDropdownLinkToRollupPosition)
    Me.AdxRibbonCalendarDropdownLinkTo.Items.Add(Me.AdxRibbonCalendarDropdownLinkToInterview)
    Me.AdxRibbonCalendarDropdownLinkTo.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonCalendarDropdownLinkTo.SelectedItemIndex = 0
    Me.AdxRibbonCalendarDropdownLinkTo.ShowCaption = False
    '
    'AdxRibbonCalendarDropdownLinkToName
    '
    Me.AdxRibbonCalendarDropdownLinkToName.Caption = "Name"
    Me.AdxRibbonCalendarDropdownLinkToName.Id = "adxRibbonItem_2ff21662a04d41c0b8c7a8554f367881"
    Me.AdxRibbonCalendarDropdownLinkToName.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxRibbonCalendarDropdownLinkToCompany
    '
    Me.AdxRibbonCalendarDropdownLinkToCompany.Caption = "Company"
    Me.AdxRibbonCalendarDropdownLinkToCompany.Id = "adxRibbonItem_92444f8eb20b4fe19b3ad87140330bb1"
    Me.AdxRibbonCalendarDropdownLinkToCompany.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxRibbonCalendarDropdownLinkToPosition
    '
    Me.AdxRibbonCalendarDropdownLinkToPosition.Caption = "Position"
    Me.AdxRibbonCalendarDropdownLinkToPosition.Id = "adxRibbonItem_691dfbe223e4487a9fa30c5e4e0c1317"
    Me.AdxRibbonCalendarDropdownLinkToPosition.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxRibbonCalendarDropdownLinkToRollupName
    '
    Me.AdxRibbonCalendarDropdownLinkToRollupName.Caption = "Rollup (Name)"
    Me.AdxRibbonCalendarDropdownLinkToRollupName.Id = "adxRibbonItem_01dd95747ac7436b981af3ca61f86e92"
    Me.AdxRibbonCalendarDropdownLinkToRollupName.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxRibbonCalendarDropdownLinkToRollupCompany
    '
    Me.AdxRibbonCalendarDropdownLinkToRollupCompany.Caption = "Rollup (Company)"
    Me.AdxRibbonCalendarDropdownLinkToRollupCompany.Id = "adxRibbonItem_ea30e2bd52aa47a5b8a841e36e273b38"
    Me.AdxRibbonCalendarDropdownLinkToRollupCompany.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxRibbonCalendarDropdownLinkToRollupPosition
    '
    Me.AdxRibbonCalendarDropdownLinkToRollupPosition.Caption = "Rollup (Position)"
    Me.AdxRibbonCalendarDropdownLinkToRollupPosition.Id = "adxRibbonItem_2a30ade1190f4f2eba2ac066b4ea1cef"
    Me.AdxRibbonCalendarDropdownLinkToRollupPosition.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxRibbonCalendarDropdownLinkToInterview
    '
    Me.AdxRibbonCalendarDropdownLinkToInterview.Caption = "Interview"
    Me.AdxRibbonCalendarDropdownLinkToInterview.Id = "adxRibbonItem_0658159112b84214aed6dc75abb47dee"
    Me.AdxRibbonCalendarDropdownLinkToInterview.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxRibbonCalendarLabelLinkTo
    '
    Me.AdxRibbonCalendarLabelLinkTo.Caption = "(None)"
    Me.AdxRibbonCalendarLabelLinkTo.Id = "adxRibbonLabel_5e202d8b46ae4548a6aaa348c998978c"
    Me.AdxRibbonCalendarLabelLinkTo.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxContextMenu_Contacts
    '
    Me.AdxContextMenu_Contacts.CommandBarName = "Context Menu"
    Me.AdxContextMenu_Contacts.CommandBarTag = "9a8041b4-791d-4f31-bb7c-09a9d43c4706"
    Me.AdxContextMenu_Contacts.Controls.Add(Me.AdxCommandBar_ContactsSynchronize)
    Me.AdxContextMenu_Contacts.SupportedApp = CType(4, AddinExpress.MSO.ADXOfficeHostApp)
    Me.AdxContextMenu_Contacts.SupportedApps = CType(4, AddinExpress.MSO.ADXOfficeHostApp)
    Me.AdxContextMenu_Contacts.Temporary = True
    Me.AdxContextMenu_Contacts.UpdateCounter = 53
    '
    'AdxCommandBar_ContactsSynchronize
    '
    Me.AdxCommandBar_ContactsSynchronize.BeginGroup = True
    Me.AdxCommandBar_ContactsSynchronize.Caption = "Synchronize Contact"
    Me.AdxCommandBar_ContactsSynchronize.ControlTag = "0b136ab9-473a-4ee0-89e0-d2c3616bcbdb"
    Me.AdxCommandBar_ContactsSynchronize.Image = 0
    Me.AdxCommandBar_ContactsSynchronize.ImageList = Me.ImageList1
    Me.AdxCommandBar_ContactsSynchronize.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBar_ContactsSynchronize.OlExplorerItemTypes = CType(4, AddinExpress.MSO.ADXOlExplorerItemTypes)
    Me.AdxCommandBar_ContactsSynchronize.OlInspectorItemTypes = CType(128, AddinExpress.MSO.ADXOlInspectorItemTypes)
    Me.AdxCommandBar_ContactsSynchronize.Temporary = True
    Me.AdxCommandBar_ContactsSynchronize.UpdateCounter = 16
    '
    'AdxRibbonTab_Toolbar_Main
    '
    Me.AdxRibbonTab_Toolbar_Main.Caption = "PCRecruiter"
    Me.AdxRibbonTab_Toolbar_Main.Controls.Add(Me.AdxRibbonGroup_TALVINOR_Records)
    Me.AdxRibbonTab_Toolbar_Main.Controls.Add(Me.AdxRibbonGroup_TALVINOR_Action)
    Me.AdxRibbonTab_Toolbar_Main.Controls.Add(Me.AdxRibbonGroup_TALVINOR_Reports)
    Me.AdxRibbonTab_Toolbar_Main.Controls.Add(Me.AdxRibbonGroup_Contractor)
    Me.AdxRibbonTab_Toolbar_Main.Controls.Add(Me.AdxRibbonGroup_TALVINOR_Config)
    Me.AdxRibbonTab_Toolbar_Main.Controls.Add(Me.AdxRibbonGroup_TALVINOR_Mail)
    Me.AdxRibbonTab_Toolbar_Main.Controls.Add(Me.AdxRibbonGroup_TALVINOR_Portal)
    Me.AdxRibbonTab_Toolbar_Main.Controls.Add(Me.AdxRibbonGroup_TALVINOR_Help)
    Me.AdxRibbonTab_Toolbar_Main.Controls.Add(Me.AdxRibbonGroup_Activities)
    Me.AdxRibbonTab_Toolbar_Main.Controls.Add(Me.AdxRibbonGroup_Outlook)
    Me.AdxRibbonTab_Toolbar_Main.Id = "adxRibbonTab_a6334224f77748bf97f6f08b39e30f55"
    Me.AdxRibbonTab_Toolbar_Main.InsertBeforeIdMso = "TabMail"
    Me.AdxRibbonTab_Toolbar_Main.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonGroup_TALVINOR_Records
    '
    Me.AdxRibbonGroup_TALVINOR_Records.Caption = "TALVINOR Records"
    Me.AdxRibbonGroup_TALVINOR_Records.Controls.Add(Me.AdxRibbonButton_Company)
    Me.AdxRibbonGroup_TALVINOR_Records.Controls.Add(Me.AdxRibbonButton_Name)
    Me.AdxRibbonGroup_TALVINOR_Records.Controls.Add(Me.AdxRibbonButton_Position)
    Me.AdxRibbonGroup_TALVINOR_Records.Id = "adxRibbonGroup_46f21d686d154ad486d9bc8c9be42d33"
    Me.AdxRibbonGroup_TALVINOR_Records.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup_TALVINOR_Records.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_Company
    '
    Me.AdxRibbonButton_Company.Caption = "Company"
    Me.AdxRibbonButton_Company.Id = "adxRibbonButton_11deb4670789417eb70c94aff7d214c6"
    Me.AdxRibbonButton_Company.Image = 0
    Me.AdxRibbonButton_Company.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Company.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Company.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Company.ScreenTip = "PCRecruiter Company Records"
    '
    'AdxRibbonButton_Name
    '
    Me.AdxRibbonButton_Name.Caption = "Name"
    Me.AdxRibbonButton_Name.Id = "adxRibbonButton_b64b069d4c7b430b8daf53912a9be3d8"
    Me.AdxRibbonButton_Name.Image = 1
    Me.AdxRibbonButton_Name.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Name.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Name.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Name.ScreenTip = "PCRecruiter Name Records"
    '
    'AdxRibbonButton_Position
    '
    Me.AdxRibbonButton_Position.Caption = "Position"
    Me.AdxRibbonButton_Position.Id = "adxRibbonButton_530c6681476a44ccb32383f36e063bde"
    Me.AdxRibbonButton_Position.Image = 2
    Me.AdxRibbonButton_Position.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Position.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Position.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Position.ScreenTip = "PCRecruiter Position Records"
    '
    'AdxRibbonGroup_TALVINOR_Action
    '
    Me.AdxRibbonGroup_TALVINOR_Action.Caption = "TALVINOR Action"
    Me.AdxRibbonGroup_TALVINOR_Action.Controls.Add(Me.AdxRibbonButton_Rollups)
    Me.AdxRibbonGroup_TALVINOR_Action.Controls.Add(Me.AdxRibbonButton_Activities)
    Me.AdxRibbonGroup_TALVINOR_Action.Controls.Add(Me.AdxRibbonButton_Schedule)
    Me.AdxRibbonGroup_TALVINOR_Action.Id = "adxRibbonGroup_4830bde157cd4e1fa7ab020eea8b0d43"
    Me.AdxRibbonGroup_TALVINOR_Action.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup_TALVINOR_Action.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_Rollups
    '
    Me.AdxRibbonButton_Rollups.Caption = "Rollup"
    Me.AdxRibbonButton_Rollups.Id = "adxRibbonButton_4c61f86adec448d1b53d12f7c580c36e"
    Me.AdxRibbonButton_Rollups.Image = 3
    Me.AdxRibbonButton_Rollups.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Rollups.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Rollups.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Rollups.ScreenTip = "PCRecruiter Rollup Lists"
    '
    'AdxRibbonButton_Activities
    '
    Me.AdxRibbonButton_Activities.Caption = "Activities"
    Me.AdxRibbonButton_Activities.Id = "adxRibbonButton_1d052f70ec9e4f4e93f09f628015da9b"
    Me.AdxRibbonButton_Activities.Image = 4
    Me.AdxRibbonButton_Activities.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Activities.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Activities.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Activities.ScreenTip = "PCRecruiter Activities"
    '
    'AdxRibbonButton_Schedule
    '
    Me.AdxRibbonButton_Schedule.Caption = "Schedule"
    Me.AdxRibbonButton_Schedule.Id = "adxRibbonButton_d5bd8d53def54b43b60906a2cb79dab3"
    Me.AdxRibbonButton_Schedule.Image = 5
    Me.AdxRibbonButton_Schedule.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Schedule.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Schedule.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Schedule.ScreenTip = "PCRecruiter Calendar"
    '
    'AdxRibbonGroup_TALVINOR_Reports
    '
    Me.AdxRibbonGroup_TALVINOR_Reports.Caption = "TALVINOR Reports"
    Me.AdxRibbonGroup_TALVINOR_Reports.Controls.Add(Me.AdxRibbonButton_MyTALVINOR)
    Me.AdxRibbonGroup_TALVINOR_Reports.Controls.Add(Me.AdxRibbonButton_Reports)
    Me.AdxRibbonGroup_TALVINOR_Reports.Controls.Add(Me.AdxRibbonButton_Analytics)
    Me.AdxRibbonGroup_TALVINOR_Reports.Id = "adxRibbonGroup_a0db0d032cea47efa314ddc04195620f"
    Me.AdxRibbonGroup_TALVINOR_Reports.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup_TALVINOR_Reports.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_MyTALVINOR
    '
    Me.AdxRibbonButton_MyTALVINOR.Caption = "MyTALVINOR"
    Me.AdxRibbonButton_MyTALVINOR.Id = "adxRibbonButton_6e5ab62715c24a768687d9a873ad1b27"
    Me.AdxRibbonButton_MyTALVINOR.Image = 6
    Me.AdxRibbonButton_MyTALVINOR.ImageList = Me.ImageList32
    Me.AdxRibbonButton_MyTALVINOR.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_MyTALVINOR.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_MyTALVINOR.ScreenTip = "PCRecruiter Dashboard"
    '
    'AdxRibbonButton_Reports
    '
    Me.AdxRibbonButton_Reports.Caption = "Reports"
    Me.AdxRibbonButton_Reports.Id = "adxRibbonButton_6c3aee7265a74c9f9b6e58473a3f790d"
    Me.AdxRibbonButton_Reports.Image = 7
    Me.AdxRibbonButton_Reports.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Reports.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Reports.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Reports.ScreenTip = "PCRecruiter Reports"
    '
    'AdxRibbonButton_Analytics
    '
    Me.AdxRibbonButton_Analytics.Caption = "Analytics"
    Me.AdxRibbonButton_Analytics.Id = "adxRibbonButton_44657bd2627941bfa7d86e0e568821ef"
    Me.AdxRibbonButton_Analytics.Image = 7
    Me.AdxRibbonButton_Analytics.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Analytics.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Analytics.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Analytics.ScreenTip = "PCRecruiter Analytics"
    '
    'AdxRibbonGroup_Contractor
    '
    Me.AdxRibbonGroup_Contractor.Caption = "TALVINOR Contractor"
    Me.AdxRibbonGroup_Contractor.Controls.Add(Me.AdxRibbonButton_Contract)
    Me.AdxRibbonGroup_Contractor.Id = "adxRibbonGroup_592993fbb7cf4417b4abd977d6098ef6"
    Me.AdxRibbonGroup_Contractor.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup_Contractor.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_Contract
    '
    Me.AdxRibbonButton_Contract.Caption = "Contract"
    Me.AdxRibbonButton_Contract.Id = "adxRibbonButton_49a9240ea77c46ff8e202e730438f479"
    Me.AdxRibbonButton_Contract.Image = 14
    Me.AdxRibbonButton_Contract.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Contract.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Contract.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Contract.ScreenTip = "PCRecruiter Contracts"
    '
    'AdxRibbonGroup_TALVINOR_Config
    '
    Me.AdxRibbonGroup_TALVINOR_Config.Caption = "TALVINOR Config"
    Me.AdxRibbonGroup_TALVINOR_Config.Controls.Add(Me.AdxRibbonButton_Letters)
    Me.AdxRibbonGroup_TALVINOR_Config.Controls.Add(Me.AdxRibbonButton_System)
    Me.AdxRibbonGroup_TALVINOR_Config.Controls.Add(Me.AdxRibbonButton_Config)
    Me.AdxRibbonGroup_TALVINOR_Config.Id = "adxRibbonGroup_bf8f62593cba4e94bf0ee0932097cf7f"
    Me.AdxRibbonGroup_TALVINOR_Config.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup_TALVINOR_Config.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_Letters
    '
    Me.AdxRibbonButton_Letters.Caption = "Letters"
    Me.AdxRibbonButton_Letters.Id = "adxRibbonButton_82db123a10e946dcbc03e0e669572f28"
    Me.AdxRibbonButton_Letters.Image = 8
    Me.AdxRibbonButton_Letters.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Letters.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Letters.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Letters.ScreenTip = "PCRecruiter Form Letters"
    '
    'AdxRibbonButton_System
    '
    Me.AdxRibbonButton_System.Caption = "System"
    Me.AdxRibbonButton_System.Id = "adxRibbonButton_88e7ca92f3ba48b1a29c2128be0be239"
    Me.AdxRibbonButton_System.Image = 9
    Me.AdxRibbonButton_System.ImageList = Me.ImageList32
    Me.AdxRibbonButton_System.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_System.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_System.ScreenTip = "PCRecruiter System"
    '
    'AdxRibbonButton_Config
    '
    Me.AdxRibbonButton_Config.Caption = "Options"
    Me.AdxRibbonButton_Config.Id = "adxRibbonButton_afb4eac6d3354875b26d9aacec91b393"
    Me.AdxRibbonButton_Config.Image = 10
    Me.AdxRibbonButton_Config.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Config.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Config.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Config.ScreenTip = "PCRecruiter Portal Options"
    '
    'AdxRibbonGroup_TALVINOR_Mail
    '
    Me.AdxRibbonGroup_TALVINOR_Mail.Caption = "TALVINOR Mail"
    Me.AdxRibbonGroup_TALVINOR_Mail.Controls.Add(Me.AdxRibbonButton_TALVINORMail)
    Me.AdxRibbonGroup_TALVINOR_Mail.Id = "adxRibbonGroup_b3c5dc4e7e2347abb4ec382ef2de6c4e"
    Me.AdxRibbonGroup_TALVINOR_Mail.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup_TALVINOR_Mail.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_TALVINORMail
    '
    Me.AdxRibbonButton_TALVINORMail.Caption = "TALVINORMail"
    Me.AdxRibbonButton_TALVINORMail.Id = "adxRibbonButton_d52815c7b5b8472790e8f55bda3d0430"
    Me.AdxRibbonButton_TALVINORMail.Image = 11
    Me.AdxRibbonButton_TALVINORMail.ImageList = Me.ImageList32
    Me.AdxRibbonButton_TALVINORMail.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_TALVINORMail.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_TALVINORMail.ScreenTip = "PCRecruiter Mail"
    '
    'AdxRibbonGroup_TALVINOR_Portal
    '
    Me.AdxRibbonGroup_TALVINOR_Portal.Caption = "TALVINOR Portal"
    Me.AdxRibbonGroup_TALVINOR_Portal.Controls.Add(Me.AdxRibbonButton_Indicator)
    Me.AdxRibbonGroup_TALVINOR_Portal.Controls.Add(Me.AdxRibbonDropDown_Database)
    Me.AdxRibbonGroup_TALVINOR_Portal.Controls.Add(Me.AdxRibbonButton_Logout)
    Me.AdxRibbonGroup_TALVINOR_Portal.Id = "adxRibbonGroup_04da05dc23114f9abaf163f141190439"
    Me.AdxRibbonGroup_TALVINOR_Portal.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup_TALVINOR_Portal.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_Indicator
    '
    Me.AdxRibbonButton_Indicator.Caption = "<< Selected Message"
    Me.AdxRibbonButton_Indicator.Id = "adxRibbonButton_0671781b2bb94c57a0e3576a36cc7b77"
    Me.AdxRibbonButton_Indicator.Image = 1
    Me.AdxRibbonButton_Indicator.ImageList = Me.ImageList1
    Me.AdxRibbonButton_Indicator.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Indicator.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonDropDown_Database
    '
    Me.AdxRibbonDropDown_Database.Caption = "TALVINOR Database"
    Me.AdxRibbonDropDown_Database.Id = "adxRibbonDropDown_e4bf482995df4df6af34a153b1ca0248"
    Me.AdxRibbonDropDown_Database.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonDropDown_Database.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonDropDown_Database.ScreenTip = "PCRecruiter Database Selector"
    Me.AdxRibbonDropDown_Database.SelectedItemIndex = 0
    Me.AdxRibbonDropDown_Database.ShowCaption = False
    Me.AdxRibbonDropDown_Database.SizeString = "zzzzzzzzzzzzzzzzzzzzzzz"
    '
    'AdxRibbonButton_Logout
    '
    Me.AdxRibbonButton_Logout.Caption = "Logout"
    Me.AdxRibbonButton_Logout.Id = "adxRibbonButton_8bf5813d071b43349d6dd14bdd281454"
    Me.AdxRibbonButton_Logout.Image = 13
    Me.AdxRibbonButton_Logout.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Logout.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Logout.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Logout.ScreenTip = "PCRecruiter Logout"
    '
    'AdxRibbonGroup_TALVINOR_Help
    '
    Me.AdxRibbonGroup_TALVINOR_Help.Caption = "TALVINOR Info"
    Me.AdxRibbonGroup_TALVINOR_Help.Controls.Add(Me.AdxRibbonButton_Help)
    Me.AdxRibbonGroup_TALVINOR_Help.Controls.Add(Me.AdxRibbonButton_LearningCenter)
    Me.AdxRibbonGroup_TALVINOR_Help.Controls.Add(Me.AdxRibbonButton_Notices)
    Me.AdxRibbonGroup_TALVINOR_Help.Id = "adxRibbonGroup_a7cea092489b4bce8ffdb729fd973fa3"
    Me.AdxRibbonGroup_TALVINOR_Help.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup_TALVINOR_Help.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_Help
    '
    Me.AdxRibbonButton_Help.Caption = "Help"
    Me.AdxRibbonButton_Help.Id = "adxRibbonButton_3db092e5e98248c19097b695eabe6635"
    Me.AdxRibbonButton_Help.Image = 12
    Me.AdxRibbonButton_Help.ImageList = Me.ImageList32
    Me.AdxRibbonButton_Help.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Help.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_Help.ScreenTip = "PCRecruiter Help"
    '
    'AdxRibbonButton_LearningCenter
    '
    Me.AdxRibbonButton_LearningCenter.Caption = "Learning Center"
    Me.AdxRibbonButton_LearningCenter.Id = "adxRibbonButton_5b0adbfb249c477da6ea517b1fd33446"
    Me.AdxRibbonButton_LearningCenter.Image = 12
    Me.AdxRibbonButton_LearningCenter.ImageList = Me.ImageList32
    Me.AdxRibbonButton_LearningCenter.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_LearningCenter.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_Notices
    '
    Me.AdxRibbonButton_Notices.Caption = "Notices"
    Me.AdxRibbonButton_Notices.Id = "adxRibbonButton_68a1ff788622457285e53db591d24f31"
    Me.AdxRibbonButton_Notices.Image = 0
    Me.AdxRibbonButton_Notices.ImageList = Me.ImageList1
    Me.AdxRibbonButton_Notices.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_Notices.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonGroup_Activities
    '
    Me.AdxRibbonGroup_Activities.Caption = "TALVINOR Activities"
    Me.AdxRibbonGroup_Activities.Controls.Add(Me.AdxRibbonButton_QueueStatus)
    Me.AdxRibbonGroup_Activities.Id = "adxRibbonGroup_f8e1545caca447159d489e819316105b"
    Me.AdxRibbonGroup_Activities.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup_Activities.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_QueueStatus
    '
    Me.AdxRibbonButton_QueueStatus.Caption = "  Activity Queue: "
    Me.AdxRibbonButton_QueueStatus.Enabled = False
    Me.AdxRibbonButton_QueueStatus.Id = "adxRibbonButton_972b5defd16a481aa192a0148ff162bd"
    Me.AdxRibbonButton_QueueStatus.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_QueueStatus.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton_QueueStatus.ToggleButton = True
    '
    'AdxRibbonGroup_Outlook
    '
    Me.AdxRibbonGroup_Outlook.Caption = "Outlook"
    Me.AdxRibbonGroup_Outlook.Controls.Add(Me.AdxRibbonButton1)
    Me.AdxRibbonGroup_Outlook.Controls.Add(Me.AdxRibbonButton2)
    Me.AdxRibbonGroup_Outlook.Controls.Add(Me.AdxRibbonButton3)
    Me.AdxRibbonGroup_Outlook.Controls.Add(Me.AdxRibbonButton4)
    Me.AdxRibbonGroup_Outlook.Id = "adxRibbonGroup_98b2b90e1be444ba8d4d263048422f15"
    Me.AdxRibbonGroup_Outlook.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup_Outlook.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton1
    '
    Me.AdxRibbonButton1.Caption = "New Email"
    Me.AdxRibbonButton1.Id = "adxRibbonButton_3d3a50d2961740db9ea7601a033b0a41"
    Me.AdxRibbonButton1.IdMso = "NewMailMessage"
    Me.AdxRibbonButton1.ImageMso = "NewMailMessage"
    Me.AdxRibbonButton1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton1.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
    '
    'AdxRibbonButton2
    '
    Me.AdxRibbonButton2.Caption = "Reply"
    Me.AdxRibbonButton2.Id = "adxRibbonButton_f418555c2b8748a88e0e43239c355ec2"
    Me.AdxRibbonButton2.IdMso = "Reply"
    Me.AdxRibbonButton2.ImageMso = "Reply"
    Me.AdxRibbonButton2.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton2.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton2.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
    '
    'AdxRibbonButton3
    '
    Me.AdxRibbonButton3.Caption = "Reply All"
    Me.AdxRibbonButton3.Id = "adxRibbonButton_69b90e8cd1be413db53d3a3578b5d863"
    Me.AdxRibbonButton3.IdMso = "ReplyAll"
    Me.AdxRibbonButton3.ImageMso = "ReplyAll"
    Me.AdxRibbonButton3.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton3.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton3.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
    '
    'AdxRibbonButton4
    '
    Me.AdxRibbonButton4.Caption = "Forward"
    Me.AdxRibbonButton4.Id = "adxRibbonButton_8c746091cf28446cb6b76b3385b49219"
    Me.AdxRibbonButton4.IdMso = "Forward"
    Me.AdxRibbonButton4.ImageMso = "Forward"
    Me.AdxRibbonButton4.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton4.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton4.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
    '
    'AdxRibbonContextMenu_Attachments
    '
    Me.AdxRibbonContextMenu_Attachments.ContextMenuNames.AddRange(New String() {"Outlook.Mail.Read.ContextMenuAttachments", "Outlook.Explorer.ContextMenuAttachments", "Outlook.RSS.ContextMenuAttachments", "Outlook.Post.Read.ContextMenuAttachments"})
    Me.AdxRibbonContextMenu_Attachments.Controls.Add(Me.AdxRibbonButton_AttachmentsADDR)
    Me.AdxRibbonContextMenu_Attachments.Controls.Add(Me.AdxRibbonButton_AttachmentsInhale)
    Me.AdxRibbonContextMenu_Attachments.Controls.Add(Me.AdxRibbonButton_AttachmentsAdd)
    Me.AdxRibbonContextMenu_Attachments.Controls.Add(Me.AdxRibbonButton_AttachmentsResumeUpdate)
    Me.AdxRibbonContextMenu_Attachments.Ribbons = CType(16826369L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_AttachmentsADDR
    '
    Me.AdxRibbonButton_AttachmentsADDR.Caption = "Parse Resume"
    Me.AdxRibbonButton_AttachmentsADDR.Id = "adxRibbonButton_09e14d3f12444e718af75b48ba71c33b"
    Me.AdxRibbonButton_AttachmentsADDR.Image = 0
    Me.AdxRibbonButton_AttachmentsADDR.ImageList = Me.ImageList1
    Me.AdxRibbonButton_AttachmentsADDR.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_AttachmentsADDR.Ribbons = CType(16826369L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_AttachmentsInhale
    '
    Me.AdxRibbonButton_AttachmentsInhale.Caption = "Inhale Resume"
    Me.AdxRibbonButton_AttachmentsInhale.Id = "adxRibbonButton_449c04410af74f9885f1dff78d50d3d0"
    Me.AdxRibbonButton_AttachmentsInhale.Image = 0
    Me.AdxRibbonButton_AttachmentsInhale.ImageList = Me.ImageList1
    Me.AdxRibbonButton_AttachmentsInhale.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_AttachmentsInhale.Ribbons = CType(16826369L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_AttachmentsAdd
    '
    Me.AdxRibbonButton_AttachmentsAdd.Caption = "Import Attachment"
    Me.AdxRibbonButton_AttachmentsAdd.Id = "adxRibbonButton_92b0c4c4abb14220b8485f14222c643d"
    Me.AdxRibbonButton_AttachmentsAdd.Image = 0
    Me.AdxRibbonButton_AttachmentsAdd.ImageList = Me.ImageList1
    Me.AdxRibbonButton_AttachmentsAdd.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_AttachmentsAdd.Ribbons = CType(16826369L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_AttachmentsResumeUpdate
    '
    Me.AdxRibbonButton_AttachmentsResumeUpdate.Caption = "Update Resume"
    Me.AdxRibbonButton_AttachmentsResumeUpdate.Id = "adxRibbonButton_3ca70e24bb3445b5bbbb0066e094c957"
    Me.AdxRibbonButton_AttachmentsResumeUpdate.Image = 0
    Me.AdxRibbonButton_AttachmentsResumeUpdate.ImageList = Me.ImageList1
    Me.AdxRibbonButton_AttachmentsResumeUpdate.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_AttachmentsResumeUpdate.Ribbons = CType(16826369L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonContextMenu_Contacts
    '
    Me.AdxRibbonContextMenu_Contacts.ContextMenuNames.AddRange(New String() {"Outlook.Explorer.ContextMenuContactItem", "Outlook.Contact.ContextMenuContactsMoreActions", "Outlook.Explorer.ContextMenuMultipleItems"})
    Me.AdxRibbonContextMenu_Contacts.Controls.Add(Me.AdxRibbonButton_ContactsSynchronize)
    Me.AdxRibbonContextMenu_Contacts.Ribbons = CType(16777248L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_ContactsSynchronize
    '
    Me.AdxRibbonButton_ContactsSynchronize.Caption = "Synchronize Contact"
    Me.AdxRibbonButton_ContactsSynchronize.Id = "adxRibbonButton_d27154d5bd7a4f2b978b22447c33c395"
    Me.AdxRibbonButton_ContactsSynchronize.Image = 0
    Me.AdxRibbonButton_ContactsSynchronize.ImageList = Me.ImageList1
    Me.AdxRibbonButton_ContactsSynchronize.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_ContactsSynchronize.Ribbons = CType(16777248L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonContextMenu_Email
    '
    Me.AdxRibbonContextMenu_Email.ContextMenuNames.AddRange(New String() {"Outlook.Explorer.ContextMenuMailItem", "Outlook.Mail.Read.ContextMenuMailMoreActions"})
    Me.AdxRibbonContextMenu_Email.Controls.Add(Me.AdxRibbonButton_ADDREmailText)
    Me.AdxRibbonContextMenu_Email.Ribbons = CType(16777217L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_ADDREmailText
    '
    Me.AdxRibbonButton_ADDREmailText.Caption = "Parse Email Body As Resume"
    Me.AdxRibbonButton_ADDREmailText.Id = "adxRibbonButton_090877d55ea54a9d90a0fc00c31160e6"
    Me.AdxRibbonButton_ADDREmailText.Image = 0
    Me.AdxRibbonButton_ADDREmailText.ImageList = Me.ImageList1
    Me.AdxRibbonButton_ADDREmailText.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_ADDREmailText.Ribbons = CType(16777217L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxContextMenu_Email
    '
    Me.AdxContextMenu_Email.CommandBarName = "Context Menu"
    Me.AdxContextMenu_Email.CommandBarTag = "10e6bb37-8c7c-4c38-a553-d43cbf26d7ac"
    Me.AdxContextMenu_Email.Controls.Add(Me.AdxCommandBarButton_ADDREmailText)
    Me.AdxContextMenu_Email.SupportedApp = CType(4, AddinExpress.MSO.ADXOfficeHostApp)
    Me.AdxContextMenu_Email.SupportedApps = CType(4, AddinExpress.MSO.ADXOfficeHostApp)
    Me.AdxContextMenu_Email.Temporary = True
    Me.AdxContextMenu_Email.UpdateCounter = 31
    '
    'AdxCommandBarButton_ADDREmailText
    '
    Me.AdxCommandBarButton_ADDREmailText.Caption = "Parse Email Body As Resume"
    Me.AdxCommandBarButton_ADDREmailText.ControlTag = "ad0c0bac-4b25-4fd7-ac83-be37216bd4bb"
    Me.AdxCommandBarButton_ADDREmailText.Image = 0
    Me.AdxCommandBarButton_ADDREmailText.ImageList = Me.ImageList1
    Me.AdxCommandBarButton_ADDREmailText.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton_ADDREmailText.Temporary = True
    Me.AdxCommandBarButton_ADDREmailText.UpdateCounter = 6
    '
    'AdxRibbonContextMenu_Calendar
    '
    Me.AdxRibbonContextMenu_Calendar.ContextMenuNames.AddRange(New String() {"Outlook.Appointment.ContextMenuCalendarMoreActions", "Outlook.Explorer.ContextMenuCalendarItem"})
    Me.AdxRibbonContextMenu_Calendar.Controls.Add(Me.AdxRibbonButton_CalendarJumpToRecord1)
    Me.AdxRibbonContextMenu_Calendar.Controls.Add(Me.AdxRibbonButton_CalendarJumpToRecord2)
    Me.AdxRibbonContextMenu_Calendar.Controls.Add(Me.AdxRibbonButton_CalendarJumpToRollup)
    Me.AdxRibbonContextMenu_Calendar.Controls.Add(Me.AdxRibbonButton_CalendarViewActivities)
    Me.AdxRibbonContextMenu_Calendar.Controls.Add(Me.AdxRibbonButton_CalendarCreateActivity)
    Me.AdxRibbonContextMenu_Calendar.Ribbons = CType(16777232L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_CalendarJumpToRecord1
    '
    Me.AdxRibbonButton_CalendarJumpToRecord1.Caption = "Jump to Record1"
    Me.AdxRibbonButton_CalendarJumpToRecord1.Id = "adxRibbonButton_33a6c3df4539481d8cd40cd6059fd1c2"
    Me.AdxRibbonButton_CalendarJumpToRecord1.Image = 1
    Me.AdxRibbonButton_CalendarJumpToRecord1.ImageList = Me.ImageList32
    Me.AdxRibbonButton_CalendarJumpToRecord1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_CalendarJumpToRecord1.Ribbons = CType(16777232L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_CalendarJumpToRecord2
    '
    Me.AdxRibbonButton_CalendarJumpToRecord2.Caption = "Jump to Record2"
    Me.AdxRibbonButton_CalendarJumpToRecord2.Id = "adxRibbonButton_8b38aa4105144d87a04fcf4b8debad70"
    Me.AdxRibbonButton_CalendarJumpToRecord2.Image = 0
    Me.AdxRibbonButton_CalendarJumpToRecord2.ImageList = Me.ImageList1
    Me.AdxRibbonButton_CalendarJumpToRecord2.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_CalendarJumpToRecord2.Ribbons = CType(16777232L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_CalendarJumpToRollup
    '
    Me.AdxRibbonButton_CalendarJumpToRollup.Caption = "Jump to Rollup"
    Me.AdxRibbonButton_CalendarJumpToRollup.Id = "adxRibbonButton_ba48b85644b4457f92076bb5a662179b"
    Me.AdxRibbonButton_CalendarJumpToRollup.Image = 0
    Me.AdxRibbonButton_CalendarJumpToRollup.ImageList = Me.ImageList1
    Me.AdxRibbonButton_CalendarJumpToRollup.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_CalendarJumpToRollup.Ribbons = CType(16777232L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_CalendarViewActivities
    '
    Me.AdxRibbonButton_CalendarViewActivities.Caption = "View Record Activities"
    Me.AdxRibbonButton_CalendarViewActivities.Id = "adxRibbonButton_d024bf446e124252ba16968efabaf84b"
    Me.AdxRibbonButton_CalendarViewActivities.Image = 0
    Me.AdxRibbonButton_CalendarViewActivities.ImageList = Me.ImageList1
    Me.AdxRibbonButton_CalendarViewActivities.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_CalendarViewActivities.Ribbons = CType(16777232L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton_CalendarCreateActivity
    '
    Me.AdxRibbonButton_CalendarCreateActivity.Caption = "Create Activity"
    Me.AdxRibbonButton_CalendarCreateActivity.Id = "adxRibbonButton_807c345a785b486db2c5b83b733d1665"
    Me.AdxRibbonButton_CalendarCreateActivity.Image = 0
    Me.AdxRibbonButton_CalendarCreateActivity.ImageList = Me.ImageList1
    Me.AdxRibbonButton_CalendarCreateActivity.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton_CalendarCreateActivity.Ribbons = CType(16777232L, AddinExpress.MSO.ADXRibbons)
    '
    'NewMailTimer
    '
    Me.NewMailTimer.Interval = 300000
    '
    'InitTimer
    '
    Me.InitTimer.Interval = 1000
    '
    'AddinModule
    '
    Me.AddinName = "SollaNix"
    Me.SupportedApps = CType(4, AddinExpress.MSO.ADXOfficeHostApp)

  End Sub
End Class
