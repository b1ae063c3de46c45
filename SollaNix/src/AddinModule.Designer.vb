Imports AddinExpress.MSO
Imports AddinExpress.OL


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents AdxCommandBarCalendarCreateActivity As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxCommandBarCalendarJumpToRecord2 As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxCommandBarCalendarJumpToRollup As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxRibbonTabCalendar As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroupCalendarLinks As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonCalendarButtonJumptoRecord1 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonCalendarButtonJumptoRecord2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonCalendarButtonViewRecordActivities As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonCalendarButtonCreateActivity As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonCalendarButtonJumptoRollup As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents TALVINORMailDropdown As AddinExpress.OL.ADXOlFormsCollectionItem
    Friend WithEvents AdxRibbonNewMailCheckBoxPrivate As AddinExpress.MSO.ADXRibbonCheckBox
    Friend WithEvents AdxRibbonNewMailButtonPositionAttachments As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonNewMailButtonRecordAttachments As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonNewMailButtonEditTemplates As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxContextMenu_Contacts As AddinExpress.MSO.ADXContextMenu
    Friend WithEvents AdxCommandBar_ContactsSynchronize As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxRibbonSeparator1 As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents AdxRibbonSeparator3 As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents AdxRibbonSeparator2 As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents AdxRibbonNewMailButtonEditHeaderFooter As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonSeparator5 As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents AdxRibbonGroupNewMailRecipients As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonNewMailButtonToAddress As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonNewMailButtonCCAddress As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonNewMailButtonBCCAddress As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroupCalendarLinkTo As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonCalendarDropdownLinkTo As AddinExpress.MSO.ADXRibbonDropDown
    Friend WithEvents AdxRibbonCalendarDropdownLinkToName As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonCalendarDropdownLinkToCompany As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonCalendarDropdownLinkToPosition As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonCalendarDropdownLinkToRollupName As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonCalendarDropdownLinkToRollupCompany As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonCalendarDropdownLinkToRollupPosition As AddinExpress.MSO.ADXRibbonItem
    Friend WithEvents AdxRibbonCalendarLabelLinkTo As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonCalendarButtonLinkTo As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxCommandBarDropDownDatabase As AddinExpress.MSO.ADXCommandBarDropDownList
    Friend WithEvents Toolbar_Icon As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents Toolbar_Help As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxRibbonNewMailButtonEditFeedbackForms As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonLabel1 As AddinExpress.MSO.ADXRibbonLabel
End Class
