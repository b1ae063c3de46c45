Partial Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents AdxRibbonContextMenu_Calendar As AddinExpress.MSO.ADXRibbonContextMenu
    Friend WithEvents AdxRibbonButton_CalendarJumpToRecord1 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_CalendarJumpToRecord2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_CalendarJumpToRollup As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_CalendarViewActivities As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_CalendarCreateActivity As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents NewMailTimer As System.Windows.Forms.Timer
    Friend WithEvents ImageListRibbonIcons As System.Windows.Forms.ImageList
    Friend WithEvents AdxCommandBar_AttachmentsAdd As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxRibbonButton_AttachmentsAdd As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Contract As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonNewMailCheckBoxPDF As AddinExpress.MSO.ADXRibbonCheckBox
    Friend WithEvents AdxRibbonButton_Notices As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup_Outlook As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButton1 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton3 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton4 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Toolbar_Contract As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxRibbonButton_Analytics As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup_Contractor As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonGroup_Activities As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButton_LearningCenter As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_AttachmentsResumeUpdate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents InitTimer As System.Windows.Forms.Timer

End Class
