' Runs the Outlook add-in's start-up and shutdown, and routes its toolbar, ribbon and context-menu
' commands to the web screens and record forms of the selected database. AddinStartupComplete must
' run before anything else here, since it sets OlApp, connection_config and the queues and caches
' the handlers use. Quit undoes that work in reverse: it stops the timers, logs off, and waits for
' the background threads. Most buttons call Navigate_URL with a menu value or open a frmDropdown
' form. The attachment buttons read attachments_selected and attachments_fromfolder, which only
' the attachment context-menu event fills.
Imports AddinExpress.MSO
Imports AddinExpress.OL

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Makes database offset the current one (-1: the one picked in the toolbar list, which counts
    ''' from 1), shows it in both database dropdowns and opens its start screen.
    ''' </summary>
    Public Sub SwitchToDropdownDatabase(offset As Integer)
        ' Both database dropdowns lead here. The toolbar handler passes -1, so the toolbar's own
        ' list index is read. The ribbon handler passes its zero-based index directly.
        Try
            Dim dropdownDatabase = AdxCommandBarDropDownDatabase.AsDropDownList
            ' The toolbar list counts from 1, so ListIndex 3 gives offset 2, and ListIndex 0 gives
            ' -1, which the next check rejects.
            If offset < 0 Then offset = dropdownDatabase.ListIndex - 1
            ' connection_config starts as an empty array, whose UBound is -1, so until configs are
            ' loaded every offset exits here without changing anything.
            If offset < 0 OrElse offset > UBound(connection_config) Then Exit Sub
            current_connection_offset = offset
            setGlobalConnectionVariables()
            ' The two lists are numbered differently. For offset 2 the toolbar gets ListIndex 3
            ' and the ribbon gets SelectedItemIndex 2, so both show the same database.
            dropdownDatabase.ListIndex = offset + 1
            AdxRibbonDropDown_Database.SelectedItemIndex = offset
            ' The start screen comes from the connection just made current, so this call must stay
            ' after current_connection_offset is set.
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

    ''' <summary>
    ''' InitializeComponent creates the designer's controls and timers, including the ones the
    ''' Handles clauses below are bound to.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The host's start-up: the globals the rest of the add-in reads, the stored options, the
    ''' queues, caches, status window and licence, the logon to the stored connections (as the
    ''' options form's Close does it), then the timers and the background threads. InitTimer is
    ''' not started: the hooks it installs have no callbacks in the code.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(sender As Object, e As EventArgs) Handles MyBase.AddinStartupComplete
        Try
            ' These two globals go first because every later step, and the handlers this start-up
            ' enables, reach Outlook through them.
            AddinModule_Ref = Me
            OlApp = CType(HostApplication, Microsoft.Office.Interop.Outlook._Application)
            ' The default folders' names, by which the other stores' folders are found.
            With OlApp.Session
                inbox_name = .GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).Name
                sentitems_name = .GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail).Name
                outbox_name = .GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderOutbox).Name
                drafts_name = .GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts).Name
                deleteditems_name = .GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDeletedItems).Name
            End With
            ' This handler runs on Outlook's own thread, so the id kept here is the one other code
            ' can compare against to tell whether it is on that thread.
            main_thread_id = Threading.Thread.CurrentThread.ManagedThreadId
            ' CreateDirectory does nothing when the folder already exists, so this is harmless on
            ' every start after the first.
            apppath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PCLIENT")
            IO.Directory.CreateDirectory(apppath)
            installpath = IO.Path.GetDirectoryName(GetType(AddinModule).Assembly.Location)
            ' Each stored option is on only when its value is exactly "1". A missing or other
            ' value leaves it off.
            LOGGING_ENABLED = PersistantValues.Retrieve("DEBUG", False) = "1"
            SCRIPTERRORS_ENABLED = PersistantValues.Retrieve("SCRIPTERRORS", False) = "1"
            cache_exchange_addresses = PersistantValues.Retrieve("CACHEADDRESSES", False) = "1"
            suppress_talvinor_user_email_signature = PersistantValues.Retrieve("SUPPRESSSIGNATURE", False) = "1"

            BGStatusWindow = New frmBGStatus
            queue_mailprocessor = New PQueue(Of EMAIL_POST_PROCESS)("mailprocessor")
            queue_candidateactivity = New PQueue(Of CandidateActivity)("candidateactivity")
            cache_company = New RecordCache(Of PCRAPI.CompanyField())
            cache_candidate = New RecordCache(Of PCRAPI.CandidateField())
            cache_customfield = New RecordCache(Of PCRAPI.CustomField())
            cache_candidate_email_to_id = New RecordCache(Of String)
            TALVINORLick = New TALVINORLicense(TALVINORLicense.eLic_types.OUTLOOK_PORTAL, True)
            ' GetSetting reads the Visual Basic registry settings. IsDate guards the conversion,
            ' so a missing or malformed value leaves sync_Start as it was rather than throwing and
            ' ending start-up here.
            Dim last_sync As String = GetSetting("PCRecruiter", "Thin", "LastSync")
            If IsDate(last_sync) Then sync_Start = CDate(last_sync)
            ' It is created before the threads because the calendar-sync thread further down is
            ' started on this instance's Sync method.
            _SyncOutlook = New BGThread.SyncOutlook

            ' The empty array is the base that Get_Connection_Configs fills, and it keeps UBound
            ' valid for SwitchToDropdownDatabase even if no configs are found.
            connection_config = New TALVINOR_Connection_Config() {}
            Get_Connection_Configs()
            ' The order matters: configs are loaded, then logged on, then listed in the dropdowns.
            ' Only then does -1 read the toolbar's current pick and open its start screen.
            TALVINORLogonAll()
            Populate_Database_Dropdown()
            SwitchToDropdownDatabase(-1)

            BGThreadTimer.Start()
            NewMailTimer.Start()
            ' Each thread is created here and kept in its own field so that BGThreads can hand the
            ' same objects to both the start loop and Quit's wait loop.
            bgqueuestatus = New Threading.Thread(AddressOf BGThread_QueueStatus)
            bgprocessmailitems = New Threading.Thread(AddressOf BGThread_ProcessMailItems)
            bgcandidateactivities = New Threading.Thread(AddressOf BGThread_CandidateActivities)
            bgcrawlersentitems = New Threading.Thread(AddressOf BGThread_CrawlerSentItems)
            bgcrawlerinbox = New Threading.Thread(AddressOf BGThread_CrawlerInbox)
            bgcrawlerinboxsub = New Threading.Thread(AddressOf BGThread_CrawlerInboxSubfolders)
            bgcrawlercalendarsync = New Threading.Thread(AddressOf _SyncOutlook.Sync)
            For Each t As Threading.Thread In BGThreads()
                ' As background threads they do not keep the Outlook process alive on their own.
                t.IsBackground = True
                t.Start()
            Next
        Catch
            ' One Catch covers the whole start-up, so an exception at any step skips every step
            ' after it, such as the timers and threads, and is only logged.
            Error_Logging.Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' This list sets which threads are started and which ones Quit waits for, so a new thread
    ''' field must be added here too. Entries are Nothing if start-up failed before creating them.
    ''' </summary>
    Private Function BGThreads() As Threading.Thread()
        Return {bgqueuestatus, bgprocessmailitems, bgcandidateactivities, bgcrawlersentitems, bgcrawlerinbox, bgcrawlerinboxsub, bgcrawlercalendarsync}
    End Function

    ''' <summary>
    ''' Outlook closes: the threads are told to stop, the sessions are logged off, and the three
    ''' dispatchers are pumped until the threads have left (a thread may wait in an Invoke), for
    ''' at most 30 seconds. Then the pane and the status window go.
    ''' </summary>
    Private Sub adxOutlookEvents_Quit(sender As Object, e As EventArgs) Handles adxOutlookEvents.Quit
        Try
            ' The flag is raised first so the threads can see it before the logoff and the waiting
            ' begin.
            isTerminating = True
            BGThreadTimer.Stop()
            NewMailTimer.Stop()
            TALVINORLogoffAll(False)
            ' The wait is bounded: threads still running after 30 seconds are left, and being
            ' background threads they do not hold the process open.
            Dim deadline As Date = Now.AddSeconds(30)
            ' The loop stops at whichever comes first. If every thread has left after 2 seconds,
            ' the loop exits then, having run roughly 200 rounds of 10 ms.
            Do While Now < deadline AndAlso BGThreads().Any(Function(t) t IsNot Nothing AndAlso t.IsAlive)
                ' A background thread blocked in an Invoke to this thread can only finish when
                ' this thread runs the queued call, so the three queues are drained on each round.
                UI_Dispatch.ProcessInvoke()
                COMRelease_Dispatch.ProcessInvoke()
                Outlook_Proxy.olProxy.ProcessInvoke()
                Threading.Thread.Sleep(10)
            Loop
            ' The pane may never have been created, hence the check. The status window always
            ' exists once start-up got past creating it.
            If TALVINORPane IsNot Nothing Then TALVINORPane.Dispose()
            BGStatusWindow.Dispose()
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' The five-minute fallback: the inbox and sent-items crawlers rescan.
    ''' </summary>
    Private Sub NewMailTimer_Tick(sender As Object, e As EventArgs) Handles NewMailTimer.Tick
        ' The tick does no scanning on the UI thread. It only raises the two flags.
        newMailflag = True
        newSentMailflag = True
    End Sub

#Region "Toolbar and ribbon buttons"
    ''' <summary>
    ''' Each menu entry has a classic toolbar button and a ribbon button bound to the same handler,
    ''' so both behave identically. Only the enum value differs between the handlers.
    ''' </summary>
    Private Sub Toolbar_MyTALVINOR_Click() Handles Toolbar_MyTALVINOR.Click, AdxRibbonButton_MyTALVINOR.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.MyTALVINOR_Toolbar)
    End Sub
    Private Sub Toolbar_Company_Click() Handles Toolbar_Company.Click, AdxRibbonButton_Company.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Company_Toolbar)
    End Sub
    Private Sub Toolbar_Name_Click() Handles Toolbar_Name.Click, AdxRibbonButton_Name.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Name_Toolbar)
    End Sub
    Private Sub Toolbar_Position_Click() Handles Toolbar_Position.Click, AdxRibbonButton_Position.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Position_Toolbar)
    End Sub
    Private Sub Toolbar_Activities_Click() Handles Toolbar_Activities.Click, AdxRibbonButton_Activities.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Activities_Toolbar)
    End Sub
    Private Sub Toolbar_Schedule_Click() Handles Toolbar_Schedule.Click, AdxRibbonButton_Schedule.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Schedule_Toolbar)
    End Sub
    Private Sub Toolbar_Rollups_Click() Handles Toolbar_Rollups.Click, AdxRibbonButton_Rollups.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Rollup_Toolbar)
    End Sub
    Private Sub Toolbar_Letters_Click() Handles Toolbar_Letters.Click, AdxRibbonButton_Letters.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Letters_Toolbar)
    End Sub
    Private Sub Toolbar_Reports_Click() Handles Toolbar_Reports.Click, AdxRibbonButton_Reports.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Reports_Toolbar)
    End Sub
    Private Sub Toolbar_Contract_Click() Handles Toolbar_Contract.Click, AdxRibbonButton_Contract.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Contract_Toolbar)
    End Sub
    Private Sub Toolbar_System_Click() Handles Toolbar_System.Click, AdxRibbonButton_System.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.System_Toolbar)
    End Sub
    Private Sub Toolbar_PCRmail_Click() Handles Toolbar_PCRmail.Click, AdxRibbonButton_TALVINORMail.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Email_Toolbar)
    End Sub
    Private Sub Toolbar_Help_Click() Handles Toolbar_Help.Click, AdxRibbonButton_Help.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Help_Toolbar)
    End Sub
    Private Sub Toolbar_Logout_Click() Handles Toolbar_Logout.Click, AdxRibbonButton_Logout.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Logout_Toolbar)
    End Sub
    Private Sub AdxRibbonButton_Analytics_Click() Handles AdxRibbonButton_Analytics.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Analytics_Toolbar)
    End Sub
    Private Sub AdxRibbonButton_Notices_Click() Handles AdxRibbonButton_Notices.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.Notices_Toolbar)
    End Sub
    Private Sub AdxRibbonButton_LearningCenter_Click() Handles AdxRibbonButton_LearningCenter.OnClick
        Navigate_URL(Navigate_TALVINOR.enumPCRmenu.NewFeatures_Toolbar)
    End Sub

    ''' <summary>
    ''' One options form at a time; its FormClosing clears Globals.config.
    ''' </summary>
    Private Sub Toolbar_Config_Click() Handles Toolbar_Config.Click, AdxRibbonButton_Config.OnClick
        Try
            ' Reusing the existing instance stops a second options form opening while one is
            ' already shown. Activate brings it forward if it was behind other windows.
            If config Is Nothing Then config = New frmConfiguration
            config.Show()
            config.Activate()
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub

    Private Sub AdxCommandBarDropDownDatabase_Change() Handles AdxCommandBarDropDownDatabase.Change
        SwitchToDropdownDatabase(-1)
    End Sub
    Private Sub AdxRibbonDropDown_Database_OnAction(sender As Object, control As IRibbonControl, selectedId As String, selectedIndex As Integer) Handles AdxRibbonDropDown_Database.OnAction
        SwitchToDropdownDatabase(selectedIndex)
    End Sub

    ''' <summary>
    ''' The selected mail's sender (first recipient for a sent mail) in TALVINOR: one name opens its
    ''' record, several the matches to pick from, none a new name record with the address.
    ''' </summary>
    Private Sub Toolbar_Indicator_Click() Handles Toolbar_Indicator.Click, AdxRibbonButton_Indicator.OnClick
        Try
            ' Exit For at the end of the loop means only the first selected mail is looked up,
            ' even when several are selected.
            For Each mail As Microsoft.Office.Interop.Outlook.MailItem In SelectedItems(Of Microsoft.Office.Interop.Outlook.MailItem)()
                Dim emails() As String = Nothing
                ' emails is passed by reference and filled by the lookup. Its first entry is the
                ' address used to create or search when no single match is found.
                Dim ids() As String = TALVINOR_LookupCandidateIdsFromEmailAddress(mail, emails)
                Dim ddx As frmDropdown
                ' Nothing and an empty array are treated the same way: no record holds the
                ' address, so a new name record is offered with the address filled in.
                If ids Is Nothing OrElse ids.Length = 0 Then
                    ddx = New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RECORD, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.CREATE, TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, emails(0))
                ElseIf ids.Length = 1 Then
                    ddx = New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RECORD, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, ids(0))
                Else
                    ' With two or more matches, the form shows a search on Email_Address for that
                    ' address so the user can pick one.
                    ddx = New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.SEARCHRESULTS, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.PICKER, TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, "", , {"Email_Address", emails(0)})
                End If
                ddx.Show()
                Exit For
            Next
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub
#End Region

#Region "Context menus: calendar, contacts, attachments, mail"
    ''' <summary>
    ''' Each appointment gets its own composer, which Using disposes even when the action throws. An
    ''' exception ends the loop, so the remaining appointments are skipped and the error is logged.
    ''' </summary>
    Private Sub ForSelectedAppointments(action As Action(Of AppointmentComposer))
        Try
            For Each appt As Microsoft.Office.Interop.Outlook.AppointmentItem In SelectedItems(Of Microsoft.Office.Interop.Outlook.AppointmentItem)()
                Using comp As New AppointmentComposer(appt, False)
                    action(comp)
                End Using
            Next
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub

    Private Sub AdxCommandBarCalendarJumpToRecord1_Click() Handles AdxCommandBarCalendarJumpToRecord1.Click, AdxRibbonButton_CalendarJumpToRecord1.OnClick
        ' Call New ... .Show() constructs the form and shows it without keeping a variable. This
        ' entry jumps to the appointment's own record type and id.
        ForSelectedAppointments(Sub(comp) Call New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RECORD, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, comp.Jump_Type, comp.Jump_Id, , , , comp.UID).Show())
    End Sub
    Private Sub AdxCommandBarCalendarJumpToRecord2_Click() Handles AdxCommandBarCalendarJumpToRecord2.Click, AdxRibbonButton_CalendarJumpToRecord2.OnClick
        ' Unlike the first jump, this one always opens a name record, using the composer's
        ' Jump_CaId.
        ForSelectedAppointments(Sub(comp) Call New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RECORD, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, comp.Jump_CaId, , , , comp.UID).Show())
    End Sub
    Private Sub AdxCommandBarCalendarJumpToRollup_Click() Handles AdxCommandBarCalendarJumpToRollup.Click, AdxRibbonButton_CalendarJumpToRollup.OnClick
        ForSelectedAppointments(Sub(comp)
                                    ' Len of Nothing is 0 in Visual Basic, so a missing planner
                                    ' rollup code also takes the rollup-list branch.
                                    If Len(comp.Planner_Rollup_Code) > 0 Then
                                        Call New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.PLANNER, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, comp.Planner_Rollup_Type, comp.Task_Id, , {comp.Planner_Rollup_Code}, , comp.UID).Show()
                                    Else
                                        Call New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.ROLLUPLISTS, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, comp.Rollup_Type, comp.Rollup_Code, , {comp.Rollup_Code}, , comp.UID).Show()
                                    End If
                                End Sub)
    End Sub
    Private Sub AdxCommandBarCalendarViewActivities_Click() Handles AdxCommandBarCalendarViewActivities.Click, AdxRibbonButton_CalendarViewActivities.OnClick
        ForSelectedAppointments(Sub(comp) Call New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.ACTIVITIES, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, comp.Jump_Type, comp.Jump_Id, , , , comp.UID).Show())
    End Sub
    Private Sub AdxCommandBarCalendarCreateActivity_Click() Handles AdxCommandBarCalendarCreateActivity.Click, AdxRibbonButton_CalendarCreateActivity.OnClick
        ForSelectedAppointments(Sub(comp) Call New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.ACTIVITIES, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.CREATE, comp.Jump_Type, comp.Jump_Id, , , , comp.UID).Show())
    End Sub

    Private Sub AdxCommandBar_ContactsSynchronize_Click() Handles AdxCommandBar_ContactsSynchronize.Click, AdxRibbonButton_ContactsSynchronize.OnClick, AdxRibbonContactButtonSynchronize.OnClick
        Try
            ' Contacts are synced one at a time. Using disposes each composer, and an exception
            ' stops the rest, as with appointments.
            For Each contact As Microsoft.Office.Interop.Outlook.ContactItem In SelectedItems(Of Microsoft.Office.Interop.Outlook.ContactItem)()
                Using c As New ContactComposer(contact, False)
                    c.SyncWithTALVINOR()
                End Using
            Next
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' The attachments the context menu was opened on, and their mail's folder, for the attachment
    ''' buttons.
    ''' </summary>
    Private Sub adxOutlookEvents_AttachmentContextMenuDisplay(sender As Object, commandBar As Object, target As Object) Handles adxOutlookEvents.AttachmentContextMenuDisplay
        Try
            Dim selection As New List(Of Outlook_Attachment)
            ' target is late-bound and enumerated as the attachments under the menu. Each one is
            ' wrapped in an Outlook_Attachment before the menu's buttons can be clicked.
            For Each a As Microsoft.Office.Interop.Outlook.Attachment In target
                selection.Add(New Outlook_Attachment(a, False))
            Next
            ' Each display replaces the previous selection wholesale, so the buttons always act on
            ' the attachments of the most recent menu.
            attachments_selected = selection.ToArray()
            ' In the Outlook object model, the selection's parent is the mail item and the mail's
            ' parent is its folder. The folder name is later passed to InhaleDocument.
            attachments_fromfolder = target.Parent.Parent.Name
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Parse Resume: each selected attachment goes to ADDR as a new name, as a dropped file does.
    ''' </summary>
    Private Sub AdxCommandBar_AttachmentsADDR_Click() Handles AdxCommandBar_AttachmentsADDR.Click, AdxRibbonButton_AttachmentsADDR.OnClick
        Try
            ' If(…, {}) makes the loop run zero times when no attachment menu has been shown yet.
            For Each a As Outlook_Attachment In If(attachments_selected, {})
                ParseAsResume(a.attachment_path)
            Next
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub

    Private Sub ParseAsResume(path As String)
        ' The form is built without showing anything. QueueDropdown prepares the ADDR request, and
        ' DoNotShow can then decide that no dialog is needed.
        Dim ddx As New frmDropdown(False, "", Nothing)
        ddx.QueueDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.ADDR, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.CREATE, TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, path, TALVINOR_Record_Type.RECORD_TYPE_NONE, Nothing, Nothing)
        ' ShowDialog is modal, so callers that loop process one file at a time. Close runs whether
        ' or not the dialog was shown.
        If Not ddx.DoNotShow Then ddx.ShowDialog()
        ddx.Close()
    End Sub

    ''' <summary>
    ''' Each selected attachment is inhaled into a name record, which is then opened.
    ''' </summary>
    Private Sub AdxCommandBar_AttachmentsInhale_Click() Handles AdxCommandBar_AttachmentsInhale.Click, AdxRibbonButton_AttachmentsInhale.OnClick
        Try
            ' Logging on first means a failed logon stops the command before any attachment is
            ' sent.
            If Not TALVINORLogon(False) Then Exit Sub
            For Each a As Outlook_Attachment In If(attachments_selected, {})
                Dim candidate_id As String = ""
                ' candidate_id is filled by reference. An empty result means no record was made,
                ' so nothing is opened for that attachment.
                mypcr.InhaleDocument(cred_api, New PCRAPI.File With {.FileName = a.attachment_filename, .FileData = a.attachment_data}, attachments_fromfolder, candidate_id)
                If Len(candidate_id) > 0 Then Call New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RECORD, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, candidate_id).Show()
            Next
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Import Attachment: a name record is picked, then each selected attachment is attached to it.
    ''' </summary>
    Private Sub AdxCommandBar_AttachmentsAdd_Click() Handles AdxCommandBar_AttachmentsAdd.Click, AdxRibbonButton_AttachmentsAdd.OnClick
        Try
            ' This loop has no If(…, {}) guard, so a missing selection is caught here, together
            ' with a failed logon.
            If attachments_selected Is Nothing OrElse Not TALVINORLogon(False) Then Exit Sub
            Dim picker As New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RECORD, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.PICKER, TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES)
            picker.ShowDialog()
            ' A cancelled picker leaves Result empty. Len treats Nothing as 0 too, so no
            ' attachment is sent in either case.
            If Len(picker.Result) = 0 Then Exit Sub
            For Each a As Outlook_Attachment In attachments_selected
                mypcr.CreateCandidateAttachment(cred_api, picker.Result, New PCRAPI.File With {.FileName = a.attachment_filename, .FileData = a.attachment_data})
            Next
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Parse Email Body As Resume: the selected mail's body goes to ADDR from a temp file, which is
    ''' deleted ten seconds later.
    ''' </summary>
    Private Sub AdxCommandBarButton_ADDREmailText_Click() Handles AdxCommandBarButton_ADDREmailText.Click, AdxRibbonButton_ADDREmailText.OnClick
        Try
            For Each mail As Microsoft.Office.Interop.Outlook.MailItem In SelectedItems(Of Microsoft.Office.Interop.Outlook.MailItem)()
                ' A mail with an HTML body is written as .htm, otherwise its plain Body is written
                ' as .txt. The extension tells the parser which format it gets.
                Dim html As Boolean = Len(mail.HTMLBody) > 0
                ' A fresh GUID file name keeps the temp files of several selected mails apart.
                Dim path As String = IO.Path.Combine(IO.Path.GetTempPath, GUIDS.GUIDGen & If(html, ".htm", ".txt"))
                IO.File.WriteAllText(path, If(html, mail.HTMLBody, mail.Body))
                ' ParseAsResume is modal, so the ten-second delay only starts after the dialog
                ' closes and the parser has finished with the file.
                ParseAsResume(path)
                ' path is declared inside the loop, so each deletion thread captures its own
                ' mail's file. Sleeping on a separate thread keeps Outlook's UI responsive.
                Dim t As New Threading.Thread(Sub()
                                                  Threading.Thread.Sleep(1000 * 10)
                                                  IO.File.Delete(path)
                                              End Sub)
                t.Start()
            Next
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' The items of type T selected in the active explorer.
    ''' </summary>
    Private Function SelectedItems(Of T)() As List(Of T)
        ' TypeOf filters out items of other types, so a selection holding no T gives an empty list
        ' and the callers' loops do nothing.
        Dim found As New List(Of T)
        For Each item As Object In OlApp.ActiveExplorer.Selection
            If TypeOf item Is T Then found.Add(CType(item, T))
        Next
        Return found
    End Function
#End Region

End Class
