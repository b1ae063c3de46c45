Imports AddinExpress.MSO
Imports AddinExpress.OL

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Makes database offset the current one (-1: the one picked in the toolbar list, which counts
    ''' from 1), shows it in both database dropdowns and opens its start screen.
    ''' </summary>
    Public Sub SwitchToDropdownDatabase(offset As Integer)
        Try
            Dim dropdownDatabase = AdxCommandBarDropDownDatabase.AsDropDownList
            If offset < 0 Then offset = dropdownDatabase.ListIndex - 1
            If offset < 0 OrElse offset > UBound(connection_config) Then Exit Sub
            current_connection_offset = offset
            setGlobalConnectionVariables()
            dropdownDatabase.ListIndex = offset + 1
            AdxRibbonDropDown_Database.SelectedItemIndex = offset
            Navigate_URL(connection_config(offset).startupscreen, False)
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Brings the add-in's ribbon tab for new mail to the front of the mail's window.
    ''' </summary>
    Public Sub Activate_Ribbon(mail As Microsoft.Office.Interop.Outlook.MailItem)
        AdxRibbonTabNewMails.Activate()
    End Sub

End Class
