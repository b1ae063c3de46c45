Partial Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents AdxRibbonNewMailLabelFeedbackForm As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonLabel3 As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonCalendarDropdownLinkToInterview As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonGroupNewMailLogin As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonNewMailButtonLogin As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents Toolbar_QueueStatus As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxRibbonTab_Toolbar_Main As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroup_TALVINOR_Reports As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButton_MyTALVINOR As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Company As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Name As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Position As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Activities As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Schedule As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Rollups As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Letters As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Reports As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_System As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Logout As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Help As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonContextMenu_Attachments As AddinExpress.MSO.ADXRibbonContextMenu
    Friend WithEvents AdxContextMenu_Attachments As AddinExpress.MSO.ADXContextMenu
    Friend WithEvents AdxRibbonGroup_TALVINOR_Records As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonGroup_TALVINOR_Config As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonGroup_TALVINOR_Help As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonGroup_TALVINOR_Action As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonGroup_TALVINOR_Mail As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButton_TALVINORMail As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_Config As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup_TALVINOR_Portal As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButton_Indicator As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonDropDown_Database As AddinExpress.MSO.ADXRibbonDropDown
    Friend WithEvents AdxRibbonButton_QueueStatus As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_AttachmentsADDR As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButton_AttachmentsInhale As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonContextMenu_Contacts As AddinExpress.MSO.ADXRibbonContextMenu
    Friend WithEvents AdxRibbonButton_ContactsSynchronize As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents ImageList32 As System.Windows.Forms.ImageList
    Friend WithEvents AdxRibbonContextMenu_Email As AddinExpress.MSO.ADXRibbonContextMenu
    Friend WithEvents AdxRibbonButton_ADDREmailText As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents BGThreadTimer As Global.System.Windows.Forms.Timer
    Friend WithEvents TALVINORMain As AddinExpress.OL.ADXOlFormsCollectionItem
    Friend WithEvents AdxContextMenu_Email As AddinExpress.MSO.ADXContextMenu
    Friend WithEvents AdxCommandBarButton_ADDREmailText As AddinExpress.MSO.ADXCommandBarButton
End Class
