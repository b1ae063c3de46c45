Imports System.Globalization
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop.Outlook
Imports SollaNix.Outlook_Proxy
Imports SollaNix.PCRAPI
Module BGThread

    Private Const STARTUP_THREAD_SLEEP As Integer = 10000
    Private blink_toggle As Integer
    ''' <summary>
    ''' Pause after each item or folder.
    ''' </summary>
    Private Const SLEEP_THROTTLE_PER_ITEM As Integer = 100

    ''' <summary>
    ''' The Process_ subs share this signature, so EnumerateSubfolders can run any of them on each
    ''' folder.
    ''' </summary>
    Private Delegate Sub _ProcessFolder(ByVal folder As Outlook_Folder, ByVal cutoffDate As Date, ByVal reprocess As Boolean)

#Region "Thread: Update Status Queue"
    ''' <summary>
    ''' Update queue size in the GUI
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BGThread_QueueStatus()
        Const sleepStartup As Integer = 5000
        Try
            Sleep(sleepStartup)

            While Not isTerminating
                ' With no explorer window open, the GUI is not touched.
                If Outlook_Proxy.Explorers_Count = 0 Then
                    'skip this iteration if outlook is closing
                Else
                    'set queue values
                    Dim qCount As Integer = queue_mailprocessor.Count
                    Dim pText As String = "Activity Queue: " & CStr(qCount)
                    Toolbar_QueueStatus_Caption(pText)
                    AdxRibbonButton_QueueStatus_Caption("  " & pText)

                    'show ribbon if the user isn't connected to all databases
                    If Not AreAllDatabasesLoggedIn() Then
                        ' With more than 10 items queued while a database is logged out, the
                        ' button blinks. The counter restarts at 0 and is raised to 1 straight
                        ' away. After the first cycle the button is pressed for four ticks and
                        ' released for one, each tick about a second.
                        If qCount > 10 Then
                            'make the ribbon bar "blink" to signal queue danger
                            If blink_toggle > 4 Then
                                Toolbar_QueueStatus_State(ADXMsoButtonState.adxMsoButtonUp)
                                AdxRibbonButton_QueueStatus_Pressed(False)
                                blink_toggle = 0
                            Else
                                Toolbar_QueueStatus_State(ADXMsoButtonState.adxMsoButtonDown)
                                AdxRibbonButton_QueueStatus_Pressed(True)
                            End If
                            blink_toggle += 1
                        End If

                        ' allow_process_queue is switched only on a change, so the tooltip is set
                        ' once per change. The mail processor reads this flag to pause writing.
                        If allow_process_queue Then
                            Dim txt As String = "Not all PCRecruiter databases are logged in, activity writing paused"
                            Toolbar_QueueStatus_State(ADXMsoButtonState.adxMsoButtonDown)
                            Toolbar_QueueStatus_TooltipText(txt)
                            AdxRibbonButton_QueueStatus_Pressed(True)
                            AdxRibbonButton_QueueStatus_ScreenTip(txt)
                            allow_process_queue = False
                        End If
                    Else
                        If allow_process_queue = False Then
                            Dim txt As String = "Activity writing running"
                            Toolbar_QueueStatus_State(ADXMsoButtonState.adxMsoButtonUp)
                            Toolbar_QueueStatus_TooltipText(txt)
                            AdxRibbonButton_QueueStatus_Pressed(False)
                            AdxRibbonButton_QueueStatus_ScreenTip(txt)
                            allow_process_queue = True
                        End If
                    End If
                End If

                'Sleep for 1 second
                Do
                    ' Sleeping continues while no explorer window is open. A pass runs only while
                    ' Outlook shows a window, and at most once a second.
                    Sleep(1000)
                Loop While Not isTerminating AndAlso Outlook_Proxy.Explorers_Count = 0
            End While
        Catch
            ' Error 5 ends the thread without a log entry. Any other error is logged before the
            ' thread ends.
            If Err.Number <> 5 Then Error_Logging.Log_Error("THREAD FAILURE")
        End Try
    End Sub
#End Region

#Region "Thread: Process Mail Items"
    ''' <summary>
    ''' Background thread that processes mail items and writes them to PCRecruiter
    ''' </summary>
    Public Sub BGThread_ProcessMailItems()
        Const sleepStartup As Integer = 10000

        Try
            'Wait a while before starting, this gives the SollaNix Class a chance to instantiate variables
            Sleep(sleepStartup)

            'Get a thread status watch started
            Dim sr As StatusReporter = BGStatusWindow.Add_Status_Watch("Mail Processor", True, queue_mailprocessor)

            'Loop until the app is terminating, set proper status
            While Not isTerminating
                If sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0 Then
                    'Loop here if we are not ready to process mail
                ElseIf allow_process_queue = False Then
                    sr.status = "Processing halted, some databases not logged in"
                Else
                    Dim mp_count As Integer = queue_mailprocessor.Count
                    If mp_count > 0 Then
                        'An email is ready to process
                        Try
                            ' The head item stays in the queue until it is written or dropped.
                            ' Peek and Remove use position 1 as the head.
                            Dim act As EMAIL_POST_PROCESS = queue_mailprocessor.Peek(1)

                            'update status
                            sr.status = "Processing Email: " & act.Subject

                            'write activity to TALVINOR
                            Select Case act.Action
                                Case ePOST_PROCESSING.WRITE_ACTIVITY, ePOST_PROCESSING.WRITE_ACTIVITY_ONLY_FOR_RECORD_ID
                                    Dim num_acts_written As Integer
                                    If act.Action = ePOST_PROCESSING.WRITE_ACTIVITY Then
                                        num_acts_written = WriteActivity(act)
                                    Else
                                        num_acts_written = WriteActivityOnlyForRecordId(act)
                                    End If

                                    ' -1 leaves the item at the head, to be tried again on the
                                    ' next pass. WriteActivity returns write - 1 when it fails. A
                                    ' failure before any write therefore returns -1. A failure
                                    ' after n writes returns n - 1, and the item is removed as
                                    ' done.
                                    If num_acts_written = -1 Then
                                        'retry later
                                        sr.status = "Network Error While Writing Activity, Will Try Again: " & act.Subject
                                        sr.processed_failure()
                                    Else
                                        ' Campaign replies are recorded only for incoming mail
                                        ' with a campaign ID, and only once the activity write is
                                        ' final. Its result is not checked, so a failed analytic
                                        ' is not retried.
                                        If Len(act.CampaignID) > 0 AndAlso act.Direction = MailComposer.eMAIL_DIRECTION.INCOMING Then WriteCampaignAnalytic(act)

                                        queue_mailprocessor.Remove(1)

                                        Dim msg As String
                                        Select Case num_acts_written
                                            Case 0 : msg = "No Matching Records Found: "
                                            Case 1 : msg = "Successfully Wrote 1 Activity: "
                                            Case Else : msg = "Successfully Wrote " & num_acts_written & " Activities: "
                                        End Select
                                        sr.status = msg & act.Subject
                                        sr.processed_success()
                                    End If

                                    'Do nothing more
                                Case Else
                                    ' Other actions are dropped without processing, and removed by
                                    ' item rather than by position.
                                    queue_mailprocessor.Remove(act)
                            End Select

                        Catch
                            Log_Error()
                            sr.status = "Error " & Err.Number & " Occurred While Writing Activity"
                            sr.processed_failure()
                            ' An unexpected error removes the head item, so one bad item cannot
                            ' hold up the queue.
                            queue_mailprocessor.Remove(1)
                        End Try
                    Else
                        ' Only the halted message is replaced. Other status text stays while the
                        ' queue is empty.
                        If sr.status = "Processing halted, some databases not logged in" Then sr.status = "Waiting for next email to process"
                    End If
                End If

                'Sleep for 1 second
                Do
                    Sleep(1000)
                Loop While Not isTerminating AndAlso (sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0)
            End While

            'we are terminating, release resources
            sr.Release()
        Catch
            If Err.Number <> 5 Then Error_Logging.Log_Error("THREAD FAILURE")
        End Try
    End Sub
#End Region

#Region "Thread: Create Candidate Activites"
    ''' <summary>
    ''' Background thread that creates candidate activities in PCRecruiter
    ''' </summary>
    Public Sub BGThread_CandidateActivities()
        Const sleepStartup As Integer = 10000

        Try
            'Wait a while before starting, this gives the SollaNix Class a chance to instantiate variables
            Sleep(sleepStartup)

            'Get a thread status watch started
            Dim sr As StatusReporter = BGStatusWindow.Add_Status_Watch("CandidateActivities", True, queue_candidateactivity)

            'Loop until the app is terminating, set proper status
            While Not isTerminating
                If sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0 Then
                    'Loop here if we are not ready to process mail
                Else
                    Dim mp_count As Integer = queue_candidateactivity.Count
                    If mp_count > 0 Then
                        'A candidate activity is ready to process
                        Try
                            Dim act As Structures.CandidateActivity = queue_candidateactivity.Peek(1)

                            'update status
                            sr.status = "Processing Candidate Activity: " & act.activity.Id

                            'write activity to TALVINOR
                            Try
                                'find which TALVINOR database is tied to the UID
                                For a As Integer = 0 To UBound(connection_config)
                                    ' Only the first connection with the item's UID is used. If no
                                    ' connection has it, nothing is removed, and the same item is
                                    ' peeked again on the next pass.
                                    If act.UID = connection_config(a).UID Then
                                        If TALVINORAuthentication.IsLoggedIn(connection_config(a).cred_api) Then
                                            ' The activity is sent as a one-item array. The number
                                            ' of IDs returned is the count reported.
                                            Dim ids As String() = connection_config(a).API.CreateCandidateActivitiesWithMerge(connection_config(a).cred_api, {act.activity})

                                            Dim num_acts_written As Integer = UBound(ids) + 1

                                            'clear items from queue
                                            queue_candidateactivity.Remove(1)

                                            Dim msg As String
                                            Select Case num_acts_written
                                                Case 0 : msg = "No Matching Records Found: "
                                                Case 1 : msg = "Successfully Wrote 1 Activity: "
                                                Case Else : msg = "Successfully Wrote " & num_acts_written & " Activities: "
                                            End Select
                                            sr.status = msg & act.activity.Id
                                            sr.processed_success()
                                        Else
                                            ' When the connection is not logged in, the item stays
                                            ' queued and is tried again on the next pass.
                                            sr.status = "Not logged into PCRecruiter database: " & connection_config(a).UID
                                            sr.processed_failure()
                                        End If
                                        Exit For
                                    End If
                                Next

                            Catch
                                'retry later
                                sr.status = "Network Error While Writing Activity, Will Try Again: " & act.activity.Id
                                sr.processed_failure()
                            End Try
                        Catch
                            ' Only errors outside the write block reach this point, such as one
                            ' from Peek. They drop the head item. Errors from the API call leave
                            ' the item queued for a retry.
                            Log_Error()
                            sr.status = "Error " & Err.Number & " Occurred While Writing Activity"
                            sr.processed_failure()
                            queue_candidateactivity.Remove(1)
                        End Try
                    End If
                End If

                'Sleep for 1 second
                Do
                    Sleep(1000)
                Loop While Not isTerminating AndAlso (sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0)
            End While

            'we are terminating, release resources
            sr.Release()
        Catch
            If Err.Number <> 5 Then Error_Logging.Log_Error("THREAD FAILURE")
        End Try
    End Sub
#End Region

#Region "Thread: Sent Items Email Reader"
    ''' <summary>
    ''' Read sent items folder and queue emails for creating an activity in PCRecruiter
    ''' </summary>
    Public Sub BGThread_CrawlerSentItems()
        Const sleepStartup As Integer = 10000
        Dim process_all As Boolean = False

        Try
            'Wait a while before starting, this gives the SollaNix Class a chance to instantiate variables
            Sleep(sleepStartup)

            'Get a thread status watch started
            Dim sr As StatusReporter = BGStatusWindow.Add_Status_Watch("Sent Items Scanner", True, Nothing)

            'declare variables
            Dim cutoffDate As Date, cutoffDateLocal As Date
            Dim os As New Outlook_Stores
            Dim propsCount As Integer
            Dim propName As String
            Dim imapRoot As String = Nothing

            'Loop until the app is terminating, set proper status
            While Not isTerminating
                If sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0 Then
                    'Loop here if we are not ready to process mail
                Else
                    imapRoot = Nothing
                    sr.reset_session_counters()
                    sr.status = "Scanning Sent Items..."

                    'generate cutoff times
                    Dim fileText As String
                    Dim tempTime As Date
                    Try
                        ' lastscan_sentitems.txt holds either a date or "ALL" followed by a date.
                        ' ALL makes this pass reprocess mail that already has a PCRID. The file
                        ' written after a scan never starts with ALL, so ALL lasts for one
                        ' completed pass.
                        fileText = System.IO.File.ReadAllText(apppath & "\lastscan_sentitems.txt")
                        If UCase(Left(fileText, 3)) = "ALL" Then
                            process_all = True
                            tempTime = CDate(Trim(Mid(fileText, 4)))
                            cutoffDate = tempTime.ToUniversalTime
                        Else
                            tempTime = CDate(fileText)
                            cutoffDate = tempTime.ToUniversalTime
                            process_all = False
                        End If
                    Catch
                        ' With no file or an unreadable date, the scan covers the last 7 days.
                        ' process_all keeps its value from the previous pass, because it is set
                        ' only on a successful read.
                        tempTime = Now
                        tempTime = tempTime.AddDays(-7)
                        cutoffDate = tempTime.ToUniversalTime
                    Finally
                        ' The next cutoff is 30 minutes before this scan started, so consecutive
                        ' scans overlap by 30 minutes. Example: a scan starting at 10:00 saves
                        ' 09:30.
                        tempTime = Now
                        tempTime = tempTime.AddMinutes(-30)
                        cutoffDateLocal = tempTime.ToUniversalTime
                    End Try

                    Try
                        'reload work items
                        'compile them into the processing queue

                        propsCount = os.Count
                        ' Every store is checked against every connection. Each connection that
                        ' does not match costs a one-second sleep. Example: with 3 connections and
                        ' a store matching the third, the scan waits 2 seconds first. A store
                        ' matching no connection costs one second per connection.
                        For p As Integer = 1 To propsCount
                            For a As Integer = 0 To UBound(connection_config)
                                ' Exit While skips saving the scan time, so the next start rescans
                                ' from the old cutoff.
                                If isTerminating Then Exit While

                                propName = os.DisplayName(p)
                                If propName = connection_config(a).activitiesprofile Then
                                    sr.status = "Processing " & propName & "..."
                                    sr.add_queue()
                                    Dim fld As Outlook_Folder = Outlook_Proxy.GetDefaultFolder(OlDefaultFolders.olFolderSentMail, connection_config(a).activitiesprofile)
                                    ' When a store has no sent-mail folder, its name is shown as
                                    ' the IMAP root to set, and the store is not counted as
                                    ' processed.
                                    If fld Is Nothing Then
                                        'prompt user to set IMAP root folder
                                        imapRoot = propName
                                    Else
                                        Process_EmailActivities(fld, cutoffDate, process_all)
                                        ReleaseComWrapper(fld)
                                        sr.processed_success()
                                    End If
                                    Exit For
                                End If

                                Sleep(1000)
                            Next
                        Next

                        'save status
                        If Not isTerminating Then
                            ' The scan time is written only after every store was scanned without
                            ' error. A failed pass keeps the old cutoff.
                            System.IO.File.WriteAllText(apppath & "\lastscan_sentitems.txt", cutoffDateLocal.ToLocalTime.ToString("yyyy-MM-dd HH:mm:ss"))

                        End If
                    Catch
                        Log_Error()
                        ' This raises the flag the wait loop below watches, so the failed scan
                        ' runs again 10 seconds after that loop.
                        newSentMailflag = True
                    End Try
                End If

                'sleep is set
                If Len(imapRoot) > 0 Then
                    sr.status = "Please Set IMAP Root: " & imapRoot
                Else
                    sr.status = "Waiting for Sent Email..."
                End If

                ' The loop waits for newSentMailflag, raised elsewhere or by a failed pass, and
                ' then waits another 10 seconds before scanning.
                Do
                    Sleep(1000)
                Loop While Not isTerminating AndAlso ((sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0) OrElse newSentMailflag = False)
                Sleep(sleepStartup)
                ' The flag is cleared before the scan starts, so mail that arrives during the
                ' delay is still found by this scan.
                newSentMailflag = False
            End While

            'terminaing - release resources
            sr.Release()
        Catch
            If Err.Number <> 5 Then Error_Logging.Log_Error("THREAD FAILURE")
        End Try
    End Sub
#End Region

#Region "Thread: Inbox Email Reader"
    ''' <summary>
    ''' Read inbox folder and queue emails for creating an activity in PCRecruiter
    ''' </summary>
    Public Sub BGThread_CrawlerInbox()
        Const sleepStartup As Integer = 10000
        Dim process_all As Boolean = False

        Try
            'Wait a while before starting, this gives the SollaNix Class a chance to instantiate variables
            Sleep(sleepStartup)

            'Get a thread status watch started
            Dim sr As StatusReporter = BGStatusWindow.Add_Status_Watch("Inbox Scanner", True, Nothing)

            'declare variables
            Dim cutoffDate As Date, cutoffDateLocal As Date
            Dim os As New Outlook_Stores
            Dim propsCount As Integer
            Dim propName As String

            'Loop until the app is terminating, set proper status
            While Not isTerminating
                If sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0 Then
                    'Loop here if we are not ready to process mail
                Else
                    sr.reset_session_counters()
                    sr.status = "Scanning Inbox..."

                    'generate cutoff times
                    Dim fileText As String
                    Dim tempTime As Date
                    Try
                        ' The file format and fallbacks are the same as for
                        ' lastscan_sentitems.txt.
                        fileText = System.IO.File.ReadAllText(apppath & "\lastscan_inbox.txt")
                        If UCase(Left(fileText, 3)) = "ALL" Then
                            process_all = True
                            tempTime = CDate(Trim(Mid(fileText, 4)))
                            cutoffDate = tempTime.ToUniversalTime
                        Else
                            tempTime = CDate(fileText)
                            cutoffDate = tempTime.ToUniversalTime
                            process_all = False
                        End If
                    Catch
                        tempTime = Now
                        tempTime = tempTime.AddDays(-7)
                        cutoffDate = tempTime.ToUniversalTime
                    Finally
                        tempTime = Now
                        tempTime = tempTime.AddMinutes(-30)
                        cutoffDateLocal = tempTime.ToUniversalTime
                    End Try

                    Try
                        'reload work items
                        'compile them into the processing queue

                        Dim mailTaggingProcessed As Boolean = False
                        propsCount = os.Count
                        For p As Integer = 1 To propsCount
                            For a As Integer = 0 To UBound(connection_config)
                                If isTerminating Then Exit While

                                propName = os.DisplayName(p)
                                If propName = connection_config(a).activitiesprofile Then
                                    sr.status = "Processing " & propName & "..."
                                    sr.add_queue()
                                    Dim fld As Outlook_Folder = Outlook_Proxy.GetDefaultFolder(OlDefaultFolders.olFolderInbox, connection_config(a).activitiesprofile)
                                    ' The mail-tagging store is tagged and queued in one pass, so
                                    ' each of its items is read once.
                                    If propName = mailTagging_profile Then
                                        mailTaggingProcessed = True
                                        Process_EmailActivitiesAndMailTagging(fld, cutoffDate, process_all)
                                    Else
                                        Process_EmailActivities(fld, cutoffDate, process_all)
                                    End If

                                    ReleaseComWrapper(fld)
                                    sr.processed_success()
                                    Exit For
                                End If

                                Sleep(1000)
                            Next
                        Next

                        ' When the mail-tagging store is not an activities store, it is tagged on
                        ' its own, with no activities queued and no reprocessing.
                        If Not mailTaggingProcessed AndAlso mailTagging_enabled Then
                            sr.status = "Processing " & mailTagging_profile & "..."
                            sr.add_queue()
                            Dim fld As Outlook_Folder = Outlook_Proxy.GetDefaultFolder(OlDefaultFolders.olFolderInbox, mailTagging_profile)

                            Process_MailTagging(fld, cutoffDate, False)

                            ReleaseComWrapper(fld)
                            sr.processed_success()
                        End If

                        'save status
                        If Not isTerminating Then
                            System.IO.File.WriteAllText(apppath & "\lastscan_inbox.txt", cutoffDateLocal.ToLocalTime.ToString("yyyy-MM-dd HH:mm:ss"))
                        End If
                    Catch
                        Log_Error()
                    End Try
                End If

                'sleep is set
                sr.status = "Waiting for New Email to Arrive..."
                ' The loop waits for newMailflag and then waits 2 seconds more.
                Do
                    Sleep(1000)
                Loop While Not isTerminating AndAlso ((sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0) OrElse newMailflag = False)
                Sleep(2000)
                ' newMailflag is shared with the subfolder thread. Each thread clears it 2 seconds
                ' after waking, which leaves the other thread time to see it on its one-second
                ' check.
                newMailflag = False
            End While

            'terminaing - release resources
            sr.Release()
        Catch
            If Err.Number <> 5 Then Error_Logging.Log_Error("THREAD FAILURE")
        End Try
    End Sub
#End Region

#Region "Thread: Inbox Subfolders Email Reader"
    ''' <summary>
    ''' Read inbox folder and queue emails for creating an activity in PCRecruiter
    ''' </summary>
    Public Sub BGThread_CrawlerInboxSubfolders()
        Const sleepStartup As Integer = 10000
        Dim process_all As Boolean = False

        Try
            'Wait a while before starting, this gives the SollaNix Class a chance to instantiate variables
            Sleep(sleepStartup)

            'Get a thread status watch started
            Dim sr As StatusReporter = BGStatusWindow.Add_Status_Watch("Inbox Subfolder Scanner", True, Nothing)

            'declare variables
            Dim cutoffDate As Date, cutoffDateLocal As Date
            Dim os As New Outlook_Stores
            Dim propsCount As Integer
            Dim propName As String

            'Loop until the app is terminating, set proper status
            While Not isTerminating
                If sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0 Then
                    'Loop here if we are not ready to process mail
                Else
                    sr.reset_session_counters()
                    sr.status = "Scanning Inbox Subfolders..."

                    'generate cutoff times
                    Dim fileText As String
                    Dim tempTime As Date
                    Try
                        fileText = System.IO.File.ReadAllText(apppath & "\lastscan_inbox_subfolders.txt")
                        If UCase(Left(fileText, 3)) = "ALL" Then
                            process_all = True
                            tempTime = CDate(Trim(Mid(fileText, 4)))
                            cutoffDate = tempTime.ToUniversalTime
                        Else
                            tempTime = CDate(fileText)
                            cutoffDate = tempTime.ToUniversalTime
                            process_all = False
                        End If
                    Catch
                        tempTime = Now
                        tempTime = tempTime.AddDays(-7)
                        cutoffDate = tempTime.ToUniversalTime
                    Finally
                        tempTime = Now
                        tempTime = tempTime.AddMinutes(-30)
                        cutoffDateLocal = tempTime.ToUniversalTime
                    End Try

                    Try
                        'reload work items
                        'compile them into the processing queue

                        Dim mailTaggingProcessed As Boolean = False
                        propsCount = os.Count
                        Dim fld As Outlook_Folder
                        For p As Integer = 1 To propsCount
                            For a As Integer = 0 To UBound(connection_config)
                                If isTerminating Then Exit While

                                propName = os.DisplayName(p)
                                If propName = connection_config(a).activitiesprofile Then
                                    fld = Outlook_Proxy.GetDefaultFolder(OlDefaultFolders.olFolderInbox, connection_config(a).activitiesprofile)
                                    If propName = mailTagging_profile Then
                                        mailTaggingProcessed = True
                                        ' EnumerateSubfolders starts at the inbox's child folders.
                                        ' The inbox itself is left to the inbox thread.
                                        EnumerateSubfolders(AddressOf Process_EmailActivitiesAndMailTagging, fld, sr, cutoffDate, process_all)
                                    Else
                                        EnumerateSubfolders(AddressOf Process_EmailActivities, fld, sr, cutoffDate, process_all)
                                    End If
                                    ReleaseComWrapper(fld)

                                    Exit For
                                End If

                                Sleep(1000)
                            Next
                        Next

                        If Not mailTaggingProcessed AndAlso mailTagging_enabled Then
                            sr.status = "Processing " & mailTagging_profile & "..."
                            sr.add_queue()
                            fld = Outlook_Proxy.GetDefaultFolder(OlDefaultFolders.olFolderInbox, mailTagging_profile)

                            EnumerateSubfolders(AddressOf Process_MailTagging, fld, sr, cutoffDate, False)

                            ReleaseComWrapper(fld)
                            sr.processed_success()
                        End If

                        'save status
                        If Not isTerminating Then
                            System.IO.File.WriteAllText(apppath & "\lastscan_inbox_subfolders.txt", cutoffDateLocal.ToLocalTime.ToString("yyyy-MM-dd HH:mm:ss"))

                        End If
                    Catch
                        Log_Error()
                        ' newMailflag is shared, so setting it also wakes the inbox thread.
                        newMailflag = True
                    End Try
                End If

                'sleep is set
                sr.status = "Waiting for New Email to Arrive..."
                Do
                    Sleep(1000)
                Loop While Not isTerminating AndAlso ((sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0) OrElse newMailflag = False)
                Sleep(2000)
                newMailflag = False
            End While

            'terminaing - release resources
            sr.Release()
        Catch
            If Err.Number <> 5 Then Error_Logging.Log_Error("THREAD FAILURE")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the tree depth first: a folder, then its subfolders, then its next sibling. Pausing is
    ''' honored between folders, and each folder costs at least 100 ms.
    ''' </summary>
    Private Sub EnumerateSubfolders(ByVal ProcessFolder As _ProcessFolder, ByVal folder As Outlook_Folder, ByVal sr As StatusReporter, ByVal cutoffDate As Date, ByVal reprocess As Boolean)
        Dim fs As Outlook_Folders = folder.Folders
        Dim f As Outlook_Folder = fs.GetFirst
        Dim g As Object
        Do Until f Is Nothing OrElse isTerminating
            'process this folder
            sr.status = "Processing " & f.FolderPath & "..."
            sr.add_queue()
            ProcessFolder(f, cutoffDate, reprocess)
            sr.processed_success()

            'process subfolders
            EnumerateSubfolders(ProcessFolder, f, sr, cutoffDate, reprocess)

            'move to next folder
            g = f
            ' f is released before GetNext, and the walk carries on from fs.
            ReleaseComWrapper(g)
            f = g

            While Not isTerminating AndAlso sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED
                Sleep(1000)
            End While
            Sleep(SLEEP_THROTTLE_PER_ITEM)
            ' Termination is checked after the sleep, so a stop does not fetch another folder.
            If isTerminating Then Exit Do
            f = fs.GetNext
        Loop
        g = fs
        ReleaseComWrapper(g)
        fs = g
    End Sub

    Private Sub Process_EmailActivities(ByVal folder As Outlook_Folder, ByVal cutoffDate As Date, ByVal reprocess As Boolean)
        Process_EmailFolder(folder, cutoffDate, reprocess, True, False)
    End Sub

    ''' <summary>
    ''' The reprocess argument is not passed on. Tagging only ever looks at items without a PCRID.
    ''' </summary>
    Private Sub Process_MailTagging(ByVal folder As Outlook_Folder, ByVal cutOffDate As Date, ByVal reprocess As Boolean)
        Process_EmailFolder(folder, cutOffDate, False, False, True)
    End Sub

    Private Sub Process_EmailActivitiesAndMailTagging(ByVal folder As Outlook_Folder, ByVal cutoffDate As Date, ByVal reprocess As Boolean)
        Process_EmailFolder(folder, cutoffDate, reprocess, True, True)
    End Sub

    ''' <summary>
    ''' Returns at once when neither activities nor tagging is asked for.
    ''' </summary>
    Private Sub Process_EmailFolder(ByVal folder As Outlook_Folder, ByVal cutoffDate As Date, ByVal reprocess_activities As Boolean, ByVal queueActivities As Boolean, ByVal mailTagging As Boolean)
        If Not queueActivities AndAlso Not mailTagging Then Return

        ' The "g" pattern drops seconds, which rounds the cutoff down to the minute, so the window
        ' can only grow. Example: a cutoff of 09:30:45 selects items from 09:30 on. cutoffDate
        ' arrives in UTC.
        Dim items As Outlook_Items = folder.Restrict("@SQL=""DAV:getlastmodified"" >= '" & cutoffDate.ToString("g") & "'")
        Dim item As Outlook_Item = items.GetFirst
        Dim g As Object
        Dim pcrid As String
        Dim category As String
        Do Until item Is Nothing
            If item.Class = OlObjectClass.olMail Then
                pcrid = item("PCRID")
                ' An empty PCRID selects an item. With reprocessing on, an activities pass also
                ' takes items that already have one.
                If (queueActivities AndAlso reprocess_activities) OrElse Len(pcrid) = 0 Then
                    inbox_mail_processed_counter += 1

                    category = Nothing
                    ' Tagging is skipped for items that have a PCRID, so reprocessing does not tag
                    ' them again.
                    If mailTagging AndAlso Len(pcrid) = 0 Then
                        category = MatchMailTaggingCategory(item)
                    End If

                    item.TagAndQueue(queueActivities, category)
                End If
            End If
            g = item
            ReleaseComWrapper(g)
            item = g
            Sleep(SLEEP_THROTTLE_PER_ITEM)
            ' Termination is checked after the item is released, so no item wrapper is left open
            ' when the loop stops.
            If isTerminating Then Exit Do
            item = items.GetNext()
        Loop
        g = items
        ReleaseComWrapper(g)
        items = g
        ' Each folder gets a one-second pause, on top of the 100 ms per item.
        Sleep(1000)
    End Sub

    ''' <summary>
    ''' Returns Nothing unless all of these hold: tagging is enabled, a connection exists, the first
    ''' connection's TALVINORVersion is "9", and the mail is incoming. Only connection_config(0) is
    ''' searched.
    ''' </summary>
    Private Function MatchMailTaggingCategory(item As Outlook_Item) As String
        Dim category As String = Nothing
        Try
            If mailTagging_enabled AndAlso UBound(connection_config) >= 0 AndAlso connection_config(0).cred_api.TALVINORVersion = "9" AndAlso item.Direction = MailComposer.eMAIL_DIRECTION.INCOMING Then
                Dim crs() As CandidateRecord = New CandidateRecord(0) {}
                Dim rc As New CandidateRecord
                rc.CandidateField = New CandidateField(0) {}
                For a As Integer = 0 To rc.CandidateField.Length - 1
                    rc.CandidateField(a) = New CandidateField
                Next
                rc.CandidateField(0).FieldName = CandidateFieldList.Status
                crs(0) = rc

                Dim address As String = item.From
                ' Matches on the candidate email address, or on any candidate field text equal to
                ' the sender. Only the most recently modified match is read, and only its Status
                ' field.
                Dim retVal As Integer = connection_config(0).API.SearchCandidateRecordsEx(connection_config(0).cred_api, Nothing, "Email_Address='" & FixWord(address) & "' OR Candidate_Id IN (SELECT Candidate_Id FROM Candidate_Fields WHERE FText='" & FixWord(address) & "')", 1, 1, CandidateFieldList.Last_Modified, OrderByDirection.DESCENDING, Nothing, crs)
                If retVal > 0 Then
                    Dim s As String = crs(0).CandidateField(0).FieldValue
                    ' An empty status is looked up as "C".
                    If Len(s) = 0 Then s = "C"
                    ' A status missing from mailTagging_config, or a disabled entry, leaves the
                    ' mail untagged.
                    If mailTagging_config.ContainsKey(s) Then
                        Dim cfg As MailTagConfig = mailTagging_config(s)
                        If cfg.isEnabled Then
                            category = cfg.setCategory
                        End If
                    End If
                End If
            End If
        Catch
            Log_Error()
        End Try
        Return category
    End Function

#End Region

#Region "TALVINOR Writing Procedures"

    ''' <summary>
    ''' Given a specific profile, write activity
    ''' </summary>
    ''' <param name="act"></param>
    ''' <returns>The number of TALVINOR records to which the activity was added</returns>
    ''' <remarks>
    ''' 
    ''' This uses the new API call that is far more efficient.
    ''' Also, no need for subfields here.
    ''' </remarks>
    Public Function WriteActivity(act As EMAIL_POST_PROCESS) As Integer
        Dim write As Integer = 0
        Try
            'make certain that everything is logged in
            For a As Integer = 0 To UBound(connection_config)
                ' Every connection on this profile is checked before writing. A logged-out one
                ' makes the whole item return -1 before anything is written, so the item stays
                ' queued.
                If act.Profile = connection_config(a).activitiesprofile Then
                    If Not TALVINORAuthentication.IsLoggedIn(connection_config(a).cred_api) Then
                        Return -1
                    End If
                End If
            Next

            'find out how many activites to write
            For a As Integer = 0 To UBound(connection_config)
                ' Each connection on this profile gets its own activity, and the counts are
                ' summed. The body is the mail text cut to 65000 characters, followed by a footer.
                ' The footer holds the profile, the PCRID without brackets and the UTC received
                ' time. Example: profile Work with PCRID [abc123] gives
                ' OutlookID:[[Work/abc123][yyyy/MM/dd HH:mm:ss]].
                If act.Profile = connection_config(a).activitiesprofile Then
                    'create string body
                    Dim Body As String = Left(act.Body, 65000) & vbCrLf & vbCrLf & StrDup(45, "-") & vbCrLf & "OutlookID:[[" & act.Profile & "/" & Replace(Replace(act.PCRID, "[", ""), "]", "") & "][" & CDate(act.ReceivedTime).ToUniversalTime.ToString("yyyy/MM/dd HH:mm:ss") & "]]" & vbCrLf & StrDup(45, "-")

                    write += connection_config(a).API.CreateEmailActivities(connection_config(a).cred_api, act.Subject, Body, act.From, act.To, act.CC, act.BCC, act.Record_Type, act.Record_Id, CBool(If(act.Direction = MailComposer.eMAIL_DIRECTION.OUTGOING, 1, 0)), act.ReceivedTime, False)
                End If
            Next
        Catch
            Log_Error()
            ' A failure before any write returns -1, which means retry. A failure after n writes
            ' returns n - 1.
            Return write - 1
        End Try
        Return write
    End Function

    Public Function WriteActivityOnlyForRecordId(act As EMAIL_POST_PROCESS) As Integer
        Dim write As Integer = 0
        Try
            ' An empty Record_Id returns 0, so the caller removes the item as matching nothing.
            If Len(act.Record_Id) > 0 Then
                'find out how many activites to write
                For a As Integer = 0 To UBound(connection_config)
                    ' Connections are matched by UID, not by profile, and only the first match is
                    ' written.
                    If act.UID = connection_config(a).UID Then
                        If Not TALVINORAuthentication.IsLoggedIn(connection_config(a).cred_api) Then
                            Return -1
                        End If

                        'create string body
                        Dim Body As String = Left(act.Body, 65000) & vbCrLf & vbCrLf & StrDup(45, "-") & vbCrLf & "OutlookID:[[" & act.Profile & "/" & Replace(Replace(act.PCRID, "[", ""), "]", "") & "][" & CDate(act.ReceivedTime).ToUniversalTime.ToString("yyyy/MM/dd HH:mm:ss") & "]]" & vbCrLf & StrDup(45, "-")

                        write += connection_config(a).API.CreateEmailActivities(connection_config(a).cred_api, act.Subject, Body, act.From, act.To, act.CC, act.BCC, act.Record_Type, act.Record_Id, CBool(If(act.Direction = MailComposer.eMAIL_DIRECTION.OUTGOING, 1, 0)), act.ReceivedTime, True)
                        Exit For
                    End If
                Next
            End If
        Catch
            Log_Error()
            Return write - 1
        End Try
        Return write
    End Function

    ''' <summary>
    ''' Given a specific profile, write campaign analytic
    ''' </summary>
    ''' <param name="act"></param>
    ''' <returns>The number of TALVINOR records to which the activity was added</returns>
    ''' <remarks></remarks>
    Public Function WriteCampaignAnalytic(act As EMAIL_POST_PROCESS) As Long
        Dim write As Long = -1
        Try
            ' Always uses the current connection, whatever the mail's profile. -1 means not logged
            ' in or an error.
            With connection_config(current_connection_offset)
                If Not TALVINORAuthentication.IsLoggedIn(.cred_api) Then Return -1

                write = .API.CreateCampaignAnalytic(.cred_api, act.CampaignID, act.Headers, act.Subject, act.Body, act.From, act.To, act.CC, act.BCC, act.ReceivedTime)
            End With
        Catch
            Log_Error()
        End Try
        Return write
    End Function

    ''' <summary>
    ''' Given a specific profile, write campaign analytic
    ''' </summary>
    ''' <param name="info"></param>
    ''' <returns>The number of TALVINOR records to which the activity was added</returns>
    ''' <remarks></remarks>
    Public Function WriteCampaignAnalytic(info As DragDropData.EmailInfo) As Long
        ' Wraps drag-and-drop data. Fields not listed keep their defaults.
        Return WriteCampaignAnalytic(New EMAIL_POST_PROCESS() With {.CampaignID = info.CampaignId, .Headers = info.Headers, .Body = info.Body, .Subject = info.Subject, .To = info.ToAddress, .CC = info.CCAddress, .BCC = info.BCCAddress, .ReceivedTime = info.ReceivedTime})
    End Function

    ''' <summary>
    ''' Given a specific profile, write the activities out to database
    ''' </summary>
    ''' <param name="con"></param>
    ''' <param name="act"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WriteActivity_OLD(con As Structures.TALVINOR_Connection_Config, act As EMAIL_POST_PROCESS) As Integer
        'declare variables
        Dim TALVINOR_UID As String
        Dim TALVINOR_Type As Structures.TALVINOR_Record_Type
        Dim TALVINOR_ID As String
        Dim activityEmail As String = "", TALVINOREmail As String = ""
        Dim to_addresses() As String = Nothing, cc_addresses() As String = Nothing, bcc_addresses() As String = Nothing
        Dim companyActivities() As CompanyActivity = Nothing
        Dim candidateActivities() As PCRAPI.CandidateActivity = Nothing
        Dim positionActivities() As PositionActivity = Nothing
        Dim arrCA() As String = Nothing, arrCDA() As String = Nothing, arrPA() As String = Nothing
        Dim write As Integer = 0

        TALVINOR_Type = act.Record_Type
        TALVINOR_ID = act.Record_Id
        TALVINOREmail = act.Record_Email.ToLower
        If act.Direction = MailComposer.eMAIL_DIRECTION.INCOMING Then
            activityEmail = act.From
        Else
            to_addresses = Split(Email_Addresses.Seperate_Email(act.To, ",", False, False, True), ",")
            cc_addresses = Split(Email_Addresses.Seperate_Email(act.CC, ",", False, False, True), ",")
            bcc_addresses = Split(Email_Addresses.Seperate_Email(act.BCC, ",", False, False, True), ",")
        End If

        'create activities for company and database
        If Len(TALVINOR_ID) > 0 Then
            Select Case TALVINOR_Type
                Case Structures.TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                    Dim e As Integer = UBound(companyActivities) + 1
                    ReDim Preserve companyActivities(e)
                    companyActivities(e) = New CompanyActivity
                    companyActivities(e).Id = TALVINOR_ID
                    companyActivities(e).ActivityDateTime = act.ReceivedTime
                    companyActivities(e).ActivityText = Get_Activity_Text(act)
                    companyActivities(e).ActivityType = "EMAIL"
                Case Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                    Dim e As Integer = UBound(candidateActivities) + 1
                    ReDim Preserve candidateActivities(e)
                    candidateActivities(e) = New PCRAPI.CandidateActivity
                    candidateActivities(e).Id = TALVINOR_ID
                    candidateActivities(e).ActivityDateTime = act.ReceivedTime
                    candidateActivities(e).ActivityText = Get_Activity_Text(act)
                    candidateActivities(e).ActivityType = "EMAIL"
                Case Structures.TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                    Dim e As Integer = UBound(positionActivities) + 1
                    ReDim Preserve positionActivities(e)
                    positionActivities(e) = New PositionActivity
                    positionActivities(e).Id = TALVINOR_ID
                    positionActivities(e).ActivityDateTime = act.ReceivedTime
                    positionActivities(e).ActivityText = Get_Activity_Text(act)
                    positionActivities(e).ActivityType = "EMAIL"
            End Select
        End If
        If Len(activityEmail) > 0 Then
            Dim e1 As Integer = UBound(candidateActivities) + 1
            ReDim Preserve candidateActivities(e1)
            candidateActivities(e1) = New PCRAPI.CandidateActivity
            candidateActivities(e1).Id = activityEmail
            candidateActivities(e1).IdType = IdType.EMAIL_ADDRESS
            candidateActivities(e1).ActivityDateTime = act.ReceivedTime
            candidateActivities(e1).ActivityText = Get_Activity_Text(act)
            candidateActivities(e1).ActivityType = "EMAILRECD"
        End If

        'create activities for to_addresses
        For a As Integer = 0 To UBound(to_addresses)
            If to_addresses(a).ToLower <> TALVINOREmail Then
                Dim e1 As Integer = UBound(candidateActivities) + 1
                If e1 > 100 Then Exit For
                ReDim Preserve candidateActivities(e1)
                candidateActivities(e1) = New PCRAPI.CandidateActivity
                candidateActivities(e1).Id = to_addresses(a)
                candidateActivities(e1).IdType = IdType.EMAIL_ADDRESS
                candidateActivities(e1).ActivityDateTime = act.ReceivedTime
                candidateActivities(e1).ActivityText = Get_Activity_Text(act)
                candidateActivities(e1).ActivityType = "EMAIL"
            End If
        Next
        For a As Integer = 0 To UBound(cc_addresses)
            If cc_addresses(a).ToLower <> TALVINOREmail Then
                Dim e1 As Integer = UBound(candidateActivities) + 1
                If e1 > 100 Then Exit For
                ReDim Preserve candidateActivities(e1)
                candidateActivities(e1) = New PCRAPI.CandidateActivity
                candidateActivities(e1).Id = cc_addresses(a)
                candidateActivities(e1).IdType = IdType.EMAIL_ADDRESS
                candidateActivities(e1).ActivityDateTime = act.ReceivedTime
                candidateActivities(e1).ActivityText = Get_Activity_Text(act)
                candidateActivities(e1).ActivityType = "EMAIL"
            End If
        Next

        If UBound(companyActivities) = -1 AndAlso UBound(candidateActivities) = -1 AndAlso UBound(positionActivities) = -1 Then Return 0

        Try
            'write activities out
            arrCA = Nothing
            arrCDA = Nothing
            arrPA = Nothing
            If UBound(companyActivities) >= 0 Then
                If TALVINORLick.CustomerID = "3643880693293" Then
                    'This customer's system automatically converts contacts to candidates when an email is sent TO one of its email addresses
                    'As a result, there are duplicate activities: one to a contact and one to a candidate
                    'The candidate activities cannot be deleted
                    'To mitigate the impact of dups, remove CONTACT activities while candidate activities are created
                    Dim tempArr() As CompanyActivity = DirectCast(companyActivities.Clone, CompanyActivity())
                    For a As Integer = 0 To UBound(tempArr)
                        If tempArr(a).ActivityType = "EMAILRECD" Then
                            If InStr(1, tempArr(a).Id, "@client.example", vbTextCompare) > 0 Then
                                Remove(tempArr, a)
                            End If
                        End If
                    Next
                    arrCA = con.API.CreateCompanyActivities(con.cred_api, tempArr)
                Else
                    arrCA = con.API.CreateCompanyActivities(con.cred_api, companyActivities)
                End If
            End If
            If UBound(candidateActivities) >= 0 Then
                If TALVINORLick.CustomerID = "3643880693293" Then
                    'This customer's system automatically converts contacts to candidates when an email is sent TO one of its email addresses
                    'As a result, there are duplicate activities: one to a contact and one to a candidate
                    'The candidate activities cannot be deleted
                    'To mitigate the impact of dups, remove CONTACT activities while candidate activities are created
                    Dim tempArr() As PCRAPI.CandidateActivity = DirectCast(candidateActivities.Clone, PCRAPI.CandidateActivity())
                    For a As Integer = 0 To UBound(tempArr)
                        If tempArr(a).ActivityType = "EMAILRECD" Then
                            If InStr(1, tempArr(a).Id, "@client.example", vbTextCompare) > 0 Then
                                Remove(tempArr, a)
                            End If
                        End If
                    Next
                    arrCDA = con.API.CreateCandidateActivities(con.cred_api, tempArr)
                Else
                    arrCDA = con.API.CreateCandidateActivities(con.cred_api, candidateActivities)
                End If
            End If
            If UBound(positionActivities) >= 0 Then
                If TALVINORLick.CustomerID = "3643880693293" Then
                    'This customer's system automatically converts contacts to candidates when an email is sent TO one of its email addresses
                    'As a result, there are duplicate activities: one to a contact and one to a candidate
                    'The candidate activities cannot be deleted
                    'To mitigate the impact of dups, remove CONTACT activities while candidate activities are created
                    Dim tempArr() As PositionActivity = DirectCast(positionActivities.Clone, PositionActivity())
                    For a As Integer = 0 To UBound(tempArr)
                        If tempArr(a).ActivityType = "EMAILRECD" Then
                            If InStr(1, tempArr(a).Id, "@client.example", vbTextCompare) > 0 Then
                                Remove(tempArr, a)
                            End If
                        End If
                    Next
                    arrPA = con.API.CreatePositionActivities(con.cred_api, tempArr)
                Else
                    arrPA = con.API.CreatePositionActivities(con.cred_api, positionActivities)
                End If
            End If
            write += (UBound(arrCA) + 1) + (UBound(arrCDA) + 1) + (UBound(arrPA) + 1)

        Catch
            Log_Error()
            Return write - 1
        End Try

        Return write
    End Function

    ''' <summary>
    ''' Uses the same footer as the activity body in WriteActivity, placed after lines for To, CC
    ''' and Subject.
    ''' </summary>
    Private Function Get_Activity_Text(act As EMAIL_POST_PROCESS) As String
        Return "Email was sent To: " & act.To & vbCrLf & "Email was sent CC:" & act.CC & vbCrLf & "Subject: " & act.Subject & vbCrLf & vbCrLf & Left(act.Body, 65000) & vbCrLf & vbCrLf & StrDup(45, "-") & vbCrLf & "OutlookID:[[" & act.Profile & "/" & Replace(Replace(act.PCRID, "[", ""), "]", "") & "][" & CDate(act.ReceivedTime).ToUniversalTime.ToString("yyyy/MM/dd HH:mm:ss") & "]]" & vbCrLf & StrDup(45, "-")
    End Function

#End Region

#Region "TALVINOR Calendar Sync Thread"
    ''' <summary>
    ''' Contains procedures that synchronizes calendar items in TALVINOR with Outlook
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class SyncOutlook

        Protected sr As StatusReporter = Nothing
        ''' <summary>
        ''' Set from outside to ask for an immediate sync, with -1 meaning none. Sync copies it into
        ''' _syncnow_connection_offset.
        ''' </summary>
        Public syncnow_connection_offset As Integer = -1
        Private _syncnow_connection_offset As Integer = -1
        Private Const SYNC_INTERVAL_MINUTES As Integer = 10
        Private Const FIRST_SYNC_DELAY_SECONDS As Integer = 10
        Private Const STATUS_EVERY_N_ITEMS As Integer = 10

        ''' <summary>
        ''' IMPORT means Outlook to PCRecruiter and EXPORT means PCRecruiter to Outlook, matching
        ''' the labels in SyncType.
        ''' </summary>
        Public Enum eSYNC_DIRECTION As Integer
            NONE = 0
            IMPORT_EXPORT_CHANGES = 1
            IMPORT_CHANGES = 2
            EXPORT_CHANGES = 3
        End Enum

        Public Sub Sync()
            ' The first sync is due 10 seconds after start. Later runs are 10 minutes apart.
            Try
                'Get a thread status watch started
                sr = BGStatusWindow.Add_Status_Watch("Calendar Sync", True, Nothing)

                'Set the first sync time
                Dim dt As Date = DateAdd(DateInterval.Second, FIRST_SYNC_DELAY_SECONDS, Now)

                'Loop until the app is terminating, set proper status
                While Not isTerminating
                    'sync when 1) sync time has arrived, or 2) we want to sync right now
                    If Now > dt OrElse syncnow_connection_offset <> -1 Then
                        Try
                            ' A sync-now request is copied, so the public field can change while
                            ' this run works. An offset beyond connection_config is treated as -1,
                            ' meaning all connections. The field is cleared after the run only if
                            ' it still equals the copy, so a request made during the run is kept.
                            If syncnow_connection_offset <> -1 AndAlso syncnow_connection_offset <= UBound(connection_config) Then
                                _syncnow_connection_offset = syncnow_connection_offset
                            Else
                                _syncnow_connection_offset = -1
                            End If

                            'change last sync time
                            Dim sync_End As Date = Now
                            Dim temp_sync_End As Date = sync_End

                            'synchronize
                            Dim items_processed As Integer = 0, error_free As Boolean = False
                            Dim count As Integer = RecordSync(sync_Start, sync_End, Structures.TALVINOR_Record_Type.RECORD_TYPE_CALENDAR, items_processed, error_free)

                            If count <= 0 Then
                                sr.status = "Synchronization failed at " & Now
                                sr.processed_failure()
                            Else
                                sr.status = "Last processed " & items_processed & " item(s) at " & Now
                                sr.processed_success()
                            End If

                            ' The sync time is saved when something synced or the run had no
                            ' errors. sync_End is pulled back 30 minutes only when RecordSync left
                            ' it as it was set. In that case the next window overlaps the last one
                            ' by 30 minutes. An end that RecordSync moved is saved as is.
                            If (count > 0 OrElse error_free) AndAlso Not isTerminating Then

                                'save the most current date
                                'this section went from saving date to current time, to save date to the most recent [lastmodified] date

                                If temp_sync_End = sync_End Then sync_End = sync_End.AddMinutes(-30)

                                ' The "G" pattern follows the current culture's date and time
                                ' format.
                                SaveSetting("PCRecruiter", "Thin", "LastSync", sync_End.ToString("G"))
                                sync_Start = sync_End
                            End If

                            'nullify sync now flag
                            If syncnow_connection_offset = _syncnow_connection_offset Then syncnow_connection_offset = -1

                        Catch
                            'this catch block will hit when there is an error or a connection_offset is terminating
                            Log_Error()
                        Finally
                            ' Only a run over all connections reschedules the timer. A
                            ' single-connection sync-now leaves the next timed run where it was.
                            If _syncnow_connection_offset = -1 Then dt = Now.AddMinutes(SYNC_INTERVAL_MINUTES)
                        End Try
                    End If

                    'Sleep for 1 second, check if we need to exit every time we wake up
                    Do
                        Sleep(1000)
                    Loop While Not isTerminating AndAlso (sr.running_state = StatusReporter.eRUNNING_STATE.PAUSED OrElse Outlook_Proxy.Explorers_Count = 0)
                End While

                'we are terminating, release resources
                sr.Release()
            Catch
                If Err.Number <> 5 Then Error_Logging.Log_Error("THREAD FAILURE")
            End Try
        End Sub

        'helper procedure to translate profile type to text
        Public Shared Function SyncType(typ As String) As eSYNC_DIRECTION
            Try
                ' Both label sets are accepted. Any other text, including an empty one, gives
                ' NONE.
                Select Case typ
                    Case "Sync Changes In Both Directions", "Import/Export Changes" : Return eSYNC_DIRECTION.IMPORT_EXPORT_CHANGES
                    Case "Sync Changes From Outlook To PCRecruiter", "Import Changes" : Return eSYNC_DIRECTION.IMPORT_CHANGES
                    Case "Sync Changes From PCRecruiter To Outlook", "Export Changes" : Return eSYNC_DIRECTION.EXPORT_CHANGES
                    Case Else : Return eSYNC_DIRECTION.NONE
                End Select
            Catch : Log_Error() : End Try
            Return eSYNC_DIRECTION.NONE
        End Function

        ''' <summary>
        ''' Always returns the newer labels.
        ''' </summary>
        Public Shared Function SyncType(typ As eSYNC_DIRECTION) As String
            Try
                Select Case typ
                    Case eSYNC_DIRECTION.IMPORT_EXPORT_CHANGES : Return "Sync Changes In Both Directions"
                    Case eSYNC_DIRECTION.IMPORT_CHANGES : Return "Sync Changes From Outlook To PCRecruiter"
                    Case eSYNC_DIRECTION.EXPORT_CHANGES : Return "Sync Changes From PCRecruiter To Outlook"
                    Case Else : Return "No Synchronization"
                End Select
            Catch
                Log_Error()
            End Try
            Return "No Synchronization"
        End Function

        ''' <summary>
        ''' The type argument decides the folder, the item type and the class checked.
        ''' </summary>
        Protected MustInherit Class SyncItem(Of OutlookItem_Class As Outlook_Proxy.Outlook_Item)
            Public XMLdata As String = ""
            Public ItemSyncList() As List(Of String) 'XML string data for all deletions, mods, adds
            ''' <summary>
            ''' This holds the last ITEM number written per connection. Entries run from 1 with no
            ''' gaps, because the readers stop at the first missing number.
            ''' </summary>
            Protected ItemSyncIndex() As Integer
            Protected olFolderType As OlDefaultFolders
            Protected olItemType As OlItemType
            Protected olClassType As OlObjectClass
            Public outlook_profile_name As String = ""

            Public Sub New()
                If GetType(OutlookItem_Class) Is GetType(Outlook_Proxy.Outlook_AppointmentItem) Then
                    olFolderType = OlDefaultFolders.olFolderCalendar
                    olItemType = OlItemType.olAppointmentItem
                    olClassType = OlObjectClass.olAppointment
                ElseIf GetType(OutlookItem_Class) Is GetType(Outlook_Proxy.Outlook_ContactItem) Then
                    olFolderType = OlDefaultFolders.olFolderContacts
                    olItemType = OlItemType.olContactItem
                    olClassType = OlObjectClass.olContact
                ElseIf GetType(OutlookItem_Class) Is GetType(Outlook_Proxy.Outlook_TaskItem) Then
                    olFolderType = OlDefaultFolders.olFolderTasks
                    olItemType = OlItemType.olTaskItem
                    olClassType = OlObjectClass.olTask
                Else
                    ' Any other type raises error 5, so a subclass must use one of these three.
                    Err.Raise(5, , "Cannot support synchronizing type " & TypeName(GetType(OutlookItem_Class)))
                End If

                ' The per-connection arrays are sized from connection_config at construction. A
                ' later change in its length is not reflected.
                ReDim ItemSyncIndex(UBound(connection_config))
                ReDim ItemSyncList(UBound(connection_config))
                For a As Integer = 0 To UBound(connection_config)
                    ItemSyncList(a) = New List(Of String)
                Next
            End Sub

            ''' <summary>
            ''' Adds a D entry, per matching connection, for each item in Deleted Items modified in
            ''' the window that is private or has a TALVINOR ID. Returns the number of entries added.
            ''' </summary>
            Public Function Prepare_Deleted_Outlook_Items(sr As StatusReporter, sync_Start As Date, ByRef sync_End As Date, Optional limitCount As Integer = 0, Optional ByRef limitExceeded As Boolean = False, Optional connection_offset As Integer = -1) As Integer
                Dim deletes As Integer = 0

                Try
                    If isTerminating Then Return deletes

                    'Get the Outlook Deleted folder
                    Dim folder As Outlook_Folder = Outlook_Proxy.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems, outlook_profile_name)

                    'Get the items
                    Dim item As Outlook_Item = Nothing
                    Dim items As Outlook_Items = Nothing
                    Dim locked As Boolean = False
                    Dim no_interval As Boolean = False
                    Dim count As Integer = 0
                    Dim period_seconds As Double
                    Do Until isTerminating
                        'Get all items in Outlook that were modified during the given time
                        'Security requirements prevent us from knowing creation date
                        '10/8/2013 DEV-4706 Adjust the cutoff date to the way the folder was restricted.  Add minute to cutoff date to account for the extra minute in the SQL search.
                        items = folder.Restrict("[LastModificationTime] > '" & sync_Start.ToString("g") & "' and [LastModificationTime] < '" & DateAdd(DateInterval.Minute, 1, sync_End).ToString("g") & "'")

                        count = items.Count
                        ' Once the window has been halved and comes back empty, it is widened. The
                        ' end moves out by twice the window's current length, or by at least 2
                        ' minutes, and the window is locked. Example with a limit of 100: an 8 h
                        ' window holding 300 items halves to 4 h, then to 2 h. If the 2 h window
                        ' is empty, the end moves to start + 6 h.
                        If count = 0 AndAlso no_interval Then
                            period_seconds = (sync_End - sync_Start).TotalSeconds
                            If period_seconds < 60 Then period_seconds = 60
                            period_seconds += period_seconds
                            sync_End = sync_End.AddSeconds(period_seconds)
                            locked = True
                        Else
                            ' A locked window is taken whatever its count, which ends the
                            ' narrowing. A limitCount of 0 means there is no limit.
                            If limitCount = 0 OrElse count <= limitCount OrElse locked Then
                                Exit Do
                            End If
                            limitExceeded = True
                            no_interval = True
                            period_seconds = (sync_End - sync_Start).TotalSeconds
                            ' A window under a minute that is still over the limit jumps to one
                            ' hour and is locked instead of being halved again.
                            If period_seconds < 60 Then
                                sync_End = sync_Start.AddSeconds(3600)
                                locked = True
                            Else
                                ' sync_End is ByRef, so the caller gets back the narrowed end.
                                sync_End = sync_Start.AddSeconds(period_seconds / 2)
                            End If
                        End If

                        ' Only the rejected sets are released here. On Exit Do the last restricted
                        ' set stays open for the walk below.
                        Extensions.ReleaseComWrapper(items)
                        Sleep(1000)
                    Loop

                    Dim f As Integer = 0
                    ' items is Nothing only if termination came before the first Restrict.
                    If Not (items Is Nothing) Then
                        item = items.GetFirst
                    End If
                    Do While (Not (item Is Nothing)) AndAlso (Not isTerminating)
                        'Enter process loop
                        Try
                            'Only certain classes
                            If item.Class = olClassType Then
                                'Get the collection of deleted properties
                                Dim props As Outlook_Item.DictionaryNoError(Of String, String) = item.PropertyList()

                                'This item is deleted, but is it marked a private?  Also - is it a TALVINOR item
                                'Also, if this is a changed item, make sure we are only reading those with the correct profile name
                                If item.Sensitivity <> OlSensitivity.olNormal OrElse Len(Get_TALVINOR_ID(props)) > 0 Then
                                    'get a list of synchronized databases
                                    Dim pcrids() As String = Nothing
                                    Dim p As String = props("PCRUID")
                                    If Len(p) > 0 Then pcrids = Split(p, "||")

                                    'add new database references
                                    If UBound(pcrids) = -1 Then
                                        Dim e As Integer = UBound(connection_config)
                                        For a As Integer = 0 To e
                                            If connection_offset <> -1 AndAlso connection_offset <> a Then Continue For

                                            Dim dir As eSYNC_DIRECTION = SyncType(connection_config(a).calendardirection)
                                            If dir = eSYNC_DIRECTION.IMPORT_EXPORT_CHANGES OrElse dir = eSYNC_DIRECTION.IMPORT_CHANGES Then
                                                Dim f2 As Integer = UBound(pcrids) + 1
                                                ReDim Preserve pcrids(f2)
                                                pcrids(f2) = connection_config(a).UID
                                            End If
                                        Next
                                    End If

                                    For a As Integer = 0 To UBound(connection_config)
                                        If connection_offset <> -1 AndAlso connection_offset <> a Then Continue For

                                        For b As Integer = 0 To UBound(pcrids)
                                            ' UIDs are compared case-insensitively, and each
                                            ' matching connection gets one entry.
                                            If LCase(pcrids(b)) = LCase(connection_config(a).UID) Then

                                                Try
                                                    'Add the deleted item to the SYNC list
                                                    ItemSyncList(a).Add("<ITEM" & ItemSyncIndex(a) + 1 & ">" & "<ACTION>D</ACTION>" & "<ID>" & EncodeGUID(Get_TALVINOR_ID(props)) & "</ID>" & "<MODIFIED>" & item.LastModificationTime & "</MODIFIED>" & "</ITEM" & ItemSyncIndex(a) + 1 & ">")
                                                    ItemSyncIndex(a) += 1
                                                    deletes += 1

                                                Catch
                                                    Log_Error()
                                                End Try

                                                Exit For
                                            End If
                                        Next
                                    Next
                                End If
                            End If
                        Catch
                            Log_Error()
                        End Try

                        'Release com wrapper
                        Extensions.ReleaseComWrapper(item)

                        'Another, and check for termination
                        f += 1
                        If f Mod STATUS_EVERY_N_ITEMS = 0 Then sr.status = "Preparing Deleted Items (" & f & " of " & count & ")..."
                        Sleep(SLEEP_THROTTLE_PER_ITEM)
                        item = items.GetNext
                    Loop

                    'Release com wrappers
                    Extensions.ReleaseComWrapper(items)
                    Extensions.ReleaseComWrapper(folder)
                Catch
                    Log_Error()
                End Try

                Return deletes
            End Function

            ''' <summary>
            ''' Adds an M entry, per matching connection, for each item of this type modified in the
            ''' window. Private items without a TALVINOR ID are left out. Writes PCRUID or OLID back to
            ''' the item when they change. Returns the number of entries added.
            ''' </summary>
            Public Function Prepare_Modified_Outlook_Items(sr As StatusReporter, syncdate As Date, ByRef sync_End As Date, Optional limitCount As Integer = 0, Optional ByRef limitExceeded As Boolean = False, Optional connection_offset As Integer = -1) As Integer
                'This function will set the ItemSyncList collection for all records added, modified OR deleted
                'This class will need to be inherited to expose the proper item type

                'This is now the unified sync thread for all connections.  The connection profile
                'tells us if it is a import/export item or not
                '
                'Restrict can be applied to Items collections sorted or unsorted. The returned collection
                'follows the sort order of the parent Items, that is, the sort order of the unrestricted
                'Items collection. If Items is returned unsorted, then its order is unspecified.
                '
                'The format of a Restrict date is: "format_id"="dd/mm/yyyy hh:mm"
                'Where
                '   format_id = [LastModificationTime] , [CreationTime] , others?
                'Comparisons
                '   <  less than
                '   <=  less than or equal to
                '   >  greater than
                '   >=  greater than or equal to

                Dim creates As Integer = 0
                Dim items As Outlook_Items = Nothing
                Dim folder As Outlook_Folder = Nothing

                Try
                    If isTerminating Then Return creates

                    'Create normal list
                    'Note that Outlook lists all modified dates in GMT for recurring items
                    'Why? Nobody knows, that's just the way it does...
                    folder = Outlook_Proxy.GetDefaultFolder(olFolderType, outlook_profile_name)
                    Dim item As Outlook_Item

                    'Pass a smaller time-range in calendar modified list
                    Dim locked As Boolean = False
                    Dim no_interval As Boolean = False
                    Dim count As Integer = 0
                    Dim period_seconds As Double
                    Do Until isTerminating
                        items = folder.Restrict("[LastModificationTime] > '" & sync_Start.ToString("g") & "' and [LastModificationTime] < '" & DateAdd(DateInterval.Minute, 1, sync_End).ToString("g") & "'")

                        count = items.Count
                        ' The window is narrowed and widened by the same rules as in
                        ' Prepare_Deleted_Outlook_Items.
                        If count = 0 AndAlso no_interval Then
                            period_seconds = (sync_End - sync_Start).TotalSeconds
                            If period_seconds < 60 Then period_seconds = 60
                            period_seconds += period_seconds
                            sync_End = sync_End.AddSeconds(period_seconds)
                            locked = True
                        Else
                            If limitCount = 0 OrElse count <= limitCount OrElse locked Then
                                Exit Do
                            End If
                            limitExceeded = True
                            no_interval = True
                            period_seconds = (sync_End - sync_Start).TotalSeconds
                            If period_seconds < 60 Then
                                sync_End = sync_Start.AddSeconds(3600)
                                locked = True
                            Else
                                sync_End = sync_Start.AddSeconds(period_seconds / 2)
                            End If
                        End If
                        Extensions.ReleaseComWrapper(items)
                        Sleep(1000)
                    Loop

                    Dim f As Integer = 0
                    item = items.GetFirst
                    Do While (Not (item Is Nothing)) AndAlso (Not isTerminating)
                        'Enter process loop
                        Try
                            'Only certain classes
                            If item.Class = olClassType Then
                                Dim changed As Boolean = False

                                'Get the collection of deleted properties
                                Dim props As Outlook_Item.DictionaryNoError(Of String, String) = item.PropertyList()
                                Select Case item.Sensitivity
                                    Case OlSensitivity.olNormal

                                    Case Else
                                        'This private item has no TALVINOR_ID, it never became a record in TALVINOR
                                        If Len(Get_TALVINOR_ID(props)) = 0 Then GoTo continue_loop_block
                                End Select

                                'get a list of synchronized databases
                                Dim pcrids() As String = Nothing
                                Dim p As String = props("PCRUID")
                                If Len(p) > 0 Then pcrids = Split(p, "||")

                                'add new database references
                                If UBound(pcrids) = -1 Then
                                    'returns -1 if not a TALVINOR item
                                    'otherwise, returns the TALVINOR_UID associated with this item
                                    'If connection_offsetis set, then return -1 if this is not the connection_offsetUID

                                    If item.Sensitivity <> OlSensitivity.olNormal Then GoTo continue_loop_block

                                    'Allow browser fenced entries
                                    If props.Count > 0 Then
                                        If item.LastModificationTime >= Now.AddMinutes(-5) Then
                                            Log_Error("Property Count=" & props.Count & " ...Backing Off On Sync, Time Is Less Than 5 Minutes")
                                            GoTo continue_loop_block
                                        End If
                                    End If

                                    If connection_offset = -1 OrElse connection_offset = 0 Then
                                        Dim dir As eSYNC_DIRECTION = SyncType(connection_config(0).calendardirection)
                                        Select Case dir
                                            Case eSYNC_DIRECTION.IMPORT_EXPORT_CHANGES, eSYNC_DIRECTION.IMPORT_CHANGES
                                                'Force this user to sync up the item or delete it
                                                ReDim pcrids(0)
                                                pcrids(0) = connection_config(0).UID
                                                item("PCRUID") = connection_config(0).UID
                                                changed = True
                                            Case Else

                                        End Select
                                    End If
                                End If

                                For a As Integer = 0 To UBound(connection_config)
                                    If connection_offset <> -1 AndAlso connection_offset <> a Then Continue For

                                    For b As Integer = 0 To UBound(pcrids)
                                        If LCase(pcrids(b)) = LCase(connection_config(a).UID) Then
                                            '10/11/2013 DEV-4706 - Add guid check for opened conferences
                                            Try
                                                Dim usesGlobalAppointmentId As Boolean = False
                                                Dim pcrid As String = Get_TALVINOR_ID(props, usesGlobalAppointmentId)
                                                'DEV-4479 Let's add better logic to track this, item.Sensitivity now works on the meeting leader's copy
                                                'Still, we could have lost change records on meeting attendee copy
                                                If InStr(1, pcrid, "[") = 0 AndAlso InStr(1, pcrid, "]") = 0 Then
                                                    ' An ID without brackets is replaced. The conference
                                                    ' ID is used if present; otherwise a GUID is made by
                                                    ' GenerateRepeatableGUID from GlobalAppointmentID.
                                                    ' The result is stored as OLID.
                                                    If Len(props("UCOpenedConferenceID")) > 0 Then
                                                        pcrid = props("UCOpenedConferenceID")
                                                    Else
                                                        pcrid = "{" & GenerateRepeatableGUID(item.GlobalAppointmentID(False)).ToString & "}"
                                                    End If

                                                    pcrid = EncodeGUID(pcrid)
                                                    item("OLID") = EncodeGUID(pcrid)
                                                    changed = True
                                                Else
                                                    ' An OLID that matches neither the conference ID nor
                                                    ' the GUID from GlobalAppointmentID is rewritten to
                                                    ' that GUID.
                                                    If usesGlobalAppointmentId Then
                                                        If pcrid <> EncodeGUID(props("UCOpenedConferenceID")) Then
                                                            Dim olID As String = EncodeGUID("{" & GenerateRepeatableGUID(item.GlobalAppointmentID(False)).ToString & "}")
                                                            If pcrid <> olID Then
                                                                item("OLID") = olID
                                                                changed = True
                                                            End If
                                                        End If
                                                    End If
                                                End If

                                                'Add this change to the SYNC list
                                                ItemSyncList(a).Add("<ITEM" & ItemSyncIndex(a) + 1 & ">" & "<ACTION>M</ACTION>" & _Create_XML_From_Outlook_Item(item, a) & "</ITEM" & ItemSyncIndex(a) + 1 & ">")
                                                ItemSyncIndex(a) += 1
                                                creates += 1
                                            Catch
                                                Log_Error()
                                            End Try
                                        End If
                                    Next
                                Next

                                'save PCRID/PCRUID changes
                                If changed Then
                                    ' The item is saved once, after all connections, and only when
                                    ' PCRUID or OLID was written.
                                    item.Save()
                                End If
                            End If
                        Catch
                            Log_Error()
                        End Try

' Skipped items jump here, so their wrapper is still released and the walk goes on.
continue_loop_block:
                        'Release com wrapper
                        Extensions.ReleaseComWrapper(item)

                        'Check for termination
                        f += 1
                        If f Mod STATUS_EVERY_N_ITEMS = 0 Then sr.status = "Preparing New/Modified Items (" & f & " of " & count & ")..."
                        Sleep(SLEEP_THROTTLE_PER_ITEM)
                        item = items.GetNext
                    Loop

                    'Release com wrappers
                    Extensions.ReleaseComWrapper(items)
                    Extensions.ReleaseComWrapper(folder)
                Catch
                    Log_Error()
                End Try

                Return creates
            End Function

            ''' <summary>
            ''' Returns OLID when it is set, otherwise PCRID. usesGlobalAppointmentId is False only
            ''' when the value came from PCRID. With neither set, it returns the PCRID value and the
            ''' flag stays True.
            ''' </summary>
            Private Function Get_TALVINOR_ID(plist As Outlook_Item.DictionaryNoError(Of String, String), Optional ByRef usesGlobalAppointmentId As Boolean = False)
                'PCRID - if this item came from PCRecruiter
                'OLID - if this item came from Outlook
                'First priority, use the under applied OLID
                'Second priority, no OLID, fall back to older method
                'While we treat the records the same, it is important to be able to tell the difference between OLID vs PCRID
                'On database A, OLID can be the same as PCRID of database B

                usesGlobalAppointmentId = True
                Dim s As String = plist("OLID")
                If Len(s) = 0 Then
                    s = plist("PCRID")
                    If Len(s) > 0 Then usesGlobalAppointmentId = False
                End If
                Return s
            End Function

            ''' <summary>
            ''' Applies the D entries in XMLdata, read as ITEM1, ITEM2, ... up to the first missing
            ''' number. With limitDate set, entries modified after it are skipped. Returns the
            ''' number of entries applied, which counts entries even when no Outlook item was found.
            ''' </summary>
            Public Function Delete_Outlook_Items(sr As StatusReporter, TALVINOR_UID As String, Optional limitDate As Date = Nothing) As Integer
                Dim deletes As Integer = 0
                Dim item As Object
                Dim folder As Outlook_Folder = Nothing
                Dim itemNo As Integer
                Try
                    'get folder
                    folder = Outlook_Proxy.GetDefaultFolder(olFolderType, outlook_profile_name)

                    Do Until isTerminating
                        'Parse and return an Outlook Delete Item
                        itemNo += 1
                        Dim deletedItem As String = SimpleXML.ParseXMLEx("ITEM" & itemNo, XMLdata)

                        'Is this the end of the SYNC List?
                        If deletedItem = "" Then Exit Do

                        'Delete the item if not locked
                        Dim action As String = SimpleXML.ParseXMLEx("ACTION", deletedItem)
                        If action = "D" Then
                            'do not perform this task if there is a newer change on file
                            Dim bypass As Boolean = False
                            ' A Date parameter defaults to its zero value, so this holds whenever
                            ' a limit was passed.
                            If limitDate > Nothing Then
                                Dim d As String = SimpleXML.ParseXMLEx("MODIFIED", deletedItem)
                                If IsDate(d) AndAlso CVDate(d) > limitDate Then bypass = True
                            End If

                            If Not bypass Then
                                'Perform the delete
                                Dim pcrid As String = SimpleXML.ParseXMLEx("ID", deletedItem)
                                item = Nothing
                                ' IDs ending in twelve zeros and a closing bracket are looked up
                                ' only as PCRID. Other IDs try OLID first, then PCRID.
                                If Right(pcrid, 13) = "000000000000]" Then
                                    item = folder.Find("[PCRID] = '" & pcrid & "'")
                                Else
                                    item = folder.Find("[OLID] = '" & pcrid & "'")
                                    If item Is Nothing Then
                                        item = folder.Find("[PCRID] = '" & pcrid & "'")
                                    End If
                                End If
                                If Not item Is Nothing Then
                                    'Perform the delete (items can be locked by other users...the Outlook lock, not the database lock)
                                    Try
                                        ' A delete can fail on an item locked in Outlook. The
                                        ' failure is logged and the entry is still counted.
                                        item.Delete()

                                    Catch
                                        Log_Error()
                                    End Try

                                    Extensions.ReleaseComWrapper(item)
                                End If

                                deletes += 1
                                Sleep(SLEEP_THROTTLE_PER_ITEM)
                            End If
                        Else
                            Sleep(1)
                        End If

                        If itemNo = 1 OrElse itemNo Mod STATUS_EVERY_N_ITEMS = 0 Then sr.status = "Applying Deleted Items (" & deletes & ")..."
                    Loop

                    'Release com wrapper
                    Extensions.ReleaseComWrapper(folder)

                Catch
                    Log_Error()
                End Try

                Return deletes
            End Function

            ''' <summary>
            ''' Applies the M entries in XMLdata, numbered as in Delete_Outlook_Items. An entry is
            ''' skipped if it was modified after limitDate or its Find throws. Returns the number of
            ''' entries handled, skipped Find failures included.
            ''' </summary>
            Public Function Modify_Outlook_Items(sr As StatusReporter, TALVINOR_UID As String, Optional limitDate As Date = Nothing) As Integer
                Dim tally As Integer = 0
                Dim item As Outlook_Item
                Dim folder As Outlook_Folder = Nothing
                Dim strID As String
                Dim itemNo As Integer

                Try
                    'get folder
                    folder = Outlook_Proxy.GetDefaultFolder(olFolderType, outlook_profile_name)

                    Do Until isTerminating
                        'Return next Outlook meeting item in the XML string
                        itemNo += 1
                        Dim appt As String = SimpleXML.ParseXMLEx("ITEM" & itemNo, XMLdata)

                        'Is this the end of the MODS/ADDS List?
                        If appt = "" Then Exit Do

                        'There are two additional cases to address:
                        'Adds-New appointments that appear in the recipients calendar
                        '               need to be created.
                        'Modifications to existing items to existing items of appointments.
                        'Action = M means the action on Outlook Object was an update.
                        Dim action As String = SimpleXML.ParseXMLEx("ACTION", appt)
                        If action = "M" Then
                            'process mods and adds
                            Dim addthisrecord As Boolean = False
                            If limitDate > Nothing Then
                                Dim d As String = SimpleXML.ParseXMLEx("MODIFIED", appt)
                                If IsDate(d) Then
                                    If CVDate(d) > limitDate Then
                                        addthisrecord = True
                                    End If
                                End If
                            End If
                            If Not addthisrecord Then
                                item = Nothing
                                'Check TALVINOR_ID.  If NULL is returned then this is a new item
                                strID = SimpleXML.ParseXMLEx("ID", appt)
                                If strID <> "" Then
                                    'Does the ID exist as a GUID or an older style TALVINOR_id?
                                    Try
                                        'OK, grab the outlook item
                                        If Right(strID, 13) = "000000000000]" Then
                                            item = folder.Find("[PCRID] = '" & strID & "'")
                                        Else
                                            'Try to get the OLID First?  If not available the get the OLID
                                            item = folder.Find("[OLID] = '" & strID & "'")
                                            If item Is Nothing Then
                                                'Try the PCRID
                                                item = folder.Find("[PCRID] = '" & strID & "'")
                                            End If
                                        End If
                                    Catch
                                        'Catches exceptions generated if the client already deleted the item.
                                        addthisrecord = True

                                        'Just in case the item has expired, make sure that we define the variables properly
                                        Try
                                            ' After a failed Find, the OLID and PCRID fields are
                                            ' added to the folder and the entry is skipped.
                                            Call folder.AddUserDefinedProperty("OLID")
                                            Call folder.AddUserDefinedProperty("PCRID")
                                        Catch
                                            Log_Error("CANNOT CREATE PROPERTY")
                                        End Try
                                    End Try
                                End If

                                'The item exists in Outlook, now backfill the data.
                                If Not addthisrecord Then
                                    Dim oItemIsLegit As Boolean = False
                                    ' A found item is updated only when TALVINOR is newer or the entry
                                    ' is marked IMPORTANT. With no match, a new item is created
                                    ' and tagged with PCRID and PCRUID before it is filled in.
                                    If Not item Is Nothing Then
                                        'checks if data transfer is newer in TALVINOR/Outlook. if Outlook is newer, throw away TALVINOR data
                                        oItemIsLegit = CompareTALVINORAndOutlookLastModified(appt, item, TALVINORAuthentication.Get_Connection_Offset(TALVINOR_UID))
                                    Else
                                        'Newly created item
                                        item = CreateItem(olItemType)
                                        item("PCRID") = strID
                                        item("PCRUID") = TALVINOR_UID
                                    End If

                                    If Not oItemIsLegit Then
                                        'Creates or writes the info to outlook 
                                        Try
                                            'Set the properties of the outlook item (This updates modified fields etc. Check XML fields against outlook properties of item
                                            Call _Update_Outlook_Items_From_XML(item, appt, TALVINORAuthentication.Get_Connection_Offset(TALVINOR_UID))

                                            'Save it to Outlook
                                            item.Save()
                                        Catch
                                            Log_Error()
                                        End Try
                                    End If
                                End If
                                ' The wrapper is released whether or not an item was found.
                                Extensions.ReleaseComWrapper(item)

                                tally += 1
                                Sleep(SLEEP_THROTTLE_PER_ITEM)
                            End If
                        Else
                            Sleep(1)
                        End If

                        If itemNo = 1 OrElse itemNo Mod STATUS_EVERY_N_ITEMS = 0 Then sr.status = "Applying New/Modified Items (" & tally & ")..."
                    Loop

                    'Release com wrapper
                    Extensions.ReleaseComWrapper(folder)

                Catch
                    Log_Error()
                End Try

                Return tally
            End Function

            Protected Function CompareTALVINORAndOutlookLastModified(XMLdata As String, olItem As Outlook_Item, connection_offset As Integer) As Boolean
                ' IMPORTANT=1 forces the TALVINOR data to be applied.
                If SimpleXML.ParseXMLEx("IMPORTANT", XMLdata) = "1" Then Return False

                'read XMLdata last modified
                Dim TALVINORLastModifiedTime As Date = CVDate(SimpleXML.ParseXMLEx("Modified", XMLdata))
                'Get the last modified time here
                Dim OutlookLastModifiedTime As Date = olItem.LastModificationTime

                Return CompareTALVINORAndOutlookLastModified(TALVINORLastModifiedTime, OutlookLastModifiedTime, connection_offset)
            End Function

            ''' <summary>
            ''' True means the Outlook copy, converted to server time, is at least as new as TALVINOR.
            ''' Equal times keep the Outlook copy.
            ''' </summary>
            Protected Function CompareTALVINORAndOutlookLastModified(TALVINORLastModifiedTime As Date, OutlookLastModifiedTime As Date, connection_offset As Integer) As Boolean
                If TALVINORLastModifiedTime > ServerTime(connection_offset, OutlookLastModifiedTime) Then Return False
                Return True
            End Function

            Protected MustOverride Function Create_XML_From_Outlook_Item(ByVal Item As OutlookItem_Class, connection_offset As Integer) As String
            Protected MustOverride Sub Update_Outlook_Items_From_XML(ByVal Item As OutlookItem_Class, ByVal XMLData As String, connection_offset As Integer)

            ''' <summary>
            ''' Outlook items are read only on the main thread. Off it, the call is marshalled
            ''' through olProxy.Invoke.
            ''' </summary>
            Protected Function _Create_XML_From_Outlook_Item(ByVal Item As OutlookItem_Class, connection_offset As Integer) As String
                If AssertMainThread(False) = False Then
                    Dim bypass As Boolean = False
                    Return olProxy.Invoke(bypass, Me, New __Create_XML_From_Outlook_Item(AddressOf Create_XML_From_Outlook_Item), New Object() {Item, connection_offset})
                Else
                    Return Create_XML_From_Outlook_Item(Item, connection_offset)
                End If
            End Function

            Protected Delegate Function __Create_XML_From_Outlook_Item(ByVal Item As OutlookItem_Class, connection_offset As Integer) As String

            ''' <summary>
            ''' Updates are marshalled to the main thread the same way.
            ''' </summary>
            Protected Sub _Update_Outlook_Items_From_XML(ByVal Item As OutlookItem_Class, ByVal XMLData As String, connection_offset As Integer)
                If AssertMainThread(False) = False Then
                    Dim bypass As Boolean = False
                    olProxy.Invoke(bypass, Me, New __Update_Outlook_Items_From_XML(AddressOf Update_Outlook_Items_From_XML), New Object() {Item, XMLData, connection_offset})
                Else
                    Update_Outlook_Items_From_XML(Item, XMLData, connection_offset)
                End If
            End Sub

            Protected Delegate Sub __Update_Outlook_Items_From_XML(ByVal Item As OutlookItem_Class, ByVal XMLData As String, connection_offset As Integer)
        End Class

        Protected Class SyncCalendar
            Inherits SyncItem(Of Outlook_Proxy.Outlook_AppointmentItem)

            Public Sub New()
                MyBase.New()
            End Sub

            Protected Overrides Function Create_XML_From_Outlook_Item(ByVal Item As Outlook_AppointmentItem, connection_offset As Integer) As String
                ' inOutlookEvent is raised for the whole build and lowered after the Try, so an
                ' error still lowers it.
                inOutlookEvent += 1

                Dim RET As New System.Text.StringBuilder
                Try
                    Using comp As New AppointmentComposer(Item.Item, False)

                        'get basic non-recurring elements
                        RET.Append(Create_XML_From_Outlook_Item2(comp, connection_offset))

                        If comp.oAppointment.IsRecurring Then

                            RET.Append("<RECURRING>")

                            'frequency
                            RET.Append("<FREQUENCY>")
                            Dim rp As RecurrencePattern = comp.oAppointment.GetRecurrencePattern
                            ' Nth monthly and yearly patterns are sent as MONTHLY and YEARLY.
                            ' BYSETPOS below carries the instance.
                            Select Case rp.RecurrenceType
                                Case OlRecurrenceType.olRecursDaily
                                    RET.Append("DAILY")
                                Case OlRecurrenceType.olRecursWeekly
                                    RET.Append("WEEKLY")
                                Case OlRecurrenceType.olRecursMonthly, OlRecurrenceType.olRecursMonthNth
                                    RET.Append("MONTHLY")
                                Case OlRecurrenceType.olRecursYearly, OlRecurrenceType.olRecursYearNth
                                    RET.Append("YEARLY")
                            End Select
                            RET.Append("</FREQUENCY>")

                            'get interval info
                            RET.Append("<INTERVAL>" & rp.Interval & "</INTERVAL>")

                            'add recurring start date
                            RET.Append("<RECURSTARTDATE>" & Format(rp.PatternStartDate, "yyyy/M/d") & "</RECURSTARTDATE>")


                            'add end info
                            If rp.NoEndDate = False Then
                                If rp.PatternEndDate <> CDate(Nothing) Then
                                    RET.Append("<RECURENDDATE>" & Format(rp.PatternEndDate, "yyyy/M/d") & "</RECURENDDATE>")
                                End If
                                If rp.Occurrences > 0 Then
                                    RET.Append("<COUNT>" & rp.Occurrences & "</COUNT>")
                                End If
                            End If

                            'add start time as XML date format yyyy/M/d HH:mm:ss
                            RET.Append("<STARTTIME>" & Format(comp.oAppointment.Start, "HH:mm:ss") & "</STARTTIME>")

                            'get day of week string
                            Dim dow As OlDaysOfWeek = rp.DayOfWeekMask
                            ' BYDAY lists days from 0 for Sunday to 6 for Saturday, separated by
                            ' commas. Example: a Monday and Wednesday mask gives 1,3.
                            If dow <> 0 Then
                                RET.Append("<BYDAY>")
                                Dim s As String = ""
                                Dim a As Integer = 0
                                If (dow And OlDaysOfWeek.olSunday) = OlDaysOfWeek.olSunday Then
                                    RET.Append(s & 0.ToString)
                                    s = ","
                                    a += 1
                                End If
                                If (dow And OlDaysOfWeek.olMonday) = OlDaysOfWeek.olMonday Then
                                    RET.Append(s & 1.ToString)
                                    s = ","
                                    a += 1
                                End If
                                If (dow And OlDaysOfWeek.olTuesday) = OlDaysOfWeek.olTuesday Then
                                    RET.Append(s & 2.ToString)
                                    s = ","
                                    a += 1
                                End If
                                If (dow And OlDaysOfWeek.olWednesday) = OlDaysOfWeek.olWednesday Then
                                    RET.Append(s & 3.ToString)
                                    s = ","
                                    a += 1
                                End If
                                If (dow And OlDaysOfWeek.olThursday) = OlDaysOfWeek.olThursday Then
                                    RET.Append(s & 4.ToString)
                                    s = ","
                                    a += 1
                                End If
                                If (dow And OlDaysOfWeek.olFriday) = OlDaysOfWeek.olFriday Then
                                    RET.Append(s & 5.ToString)
                                    s = ","
                                    a += 1
                                End If
                                If (dow And OlDaysOfWeek.olSaturday) = OlDaysOfWeek.olSaturday Then
                                    RET.Append(s & 6.ToString)
                                    s = ","
                                    a += 1
                                End If
                                RET.Append("</BYDAY>")
                            End If

                            'add instance - A value of 1, 2,3,or 4 will be 1,2,3,4. A value of 5 is -1
                            If rp.Instance <> 0 Then RET.Append("<BYSETPOS>" & If(rp.Instance = 5, -1, rp.Instance) & "</BYSETPOS>")

                            'add month
                            If rp.MonthOfYear > 0 Then RET.Append("<BYMONTH>" & rp.MonthOfYear & "</BYMONTH>")

                            'add day of month
                            If rp.DayOfMonth > 0 Then RET.Append("<BYMONTHDAY>" & rp.DayOfMonth & "</BYMONTHDAY>")

                            'Exceptions
                            Dim ex As Exceptions = rp.Exceptions
                            ' Only exceptions that are emitted get a number, so EX1, EX2, ... stay
                            ' contiguous. The reader stops at the first missing EXn.
                            If ex.Count > 0 Then
                                RET.Append("<EXCEPTIONS>")
                                Dim n As Integer = 0
                                For a As Integer = 1 To ex.Count
                                    Dim osEx As Microsoft.Office.Interop.Outlook.Exception = ex.Item(a)

                                    If osEx.Deleted Then
                                        n += 1
                                        RET.Append("<EX" & n & ">")
                                        RET.Append("<ORIGINALDATE>" & Format(osEx.OriginalDate, "yyyy/M/d") & "</ORIGINALDATE>")
                                        RET.Append("<DELETED>1</DELETED>")
                                        RET.Append("</EX" & n & ">")
                                    Else

                                        'special handling here if the sub-record has been updated
                                        Using comp2 As New AppointmentComposer(osEx.AppointmentItem, True)
                                            'scenario: If the sub record sync ID is missing, or the sub record hasn't been updated in the last 60 minutes, then send the update
                                            If comp2.Sync_Id = "" OrElse comp2.oAppointment.LastModificationTime >= DateAdd(DateInterval.Minute, -60, comp.oAppointment.LastModificationTime) Then
                                                n += 1
                                                RET.Append("<EX" & n & ">")
                                                RET.Append("<ORIGINALDATE>" & Format(osEx.OriginalDate, "yyyy/M/d") & "</ORIGINALDATE>")

                                                Dim talvinor_id As String = comp2.Sync_Id
                                                ' A sub-appointment without a bracketed ID gets an
                                                ' OLID from its GlobalAppointmentID and this
                                                ' connection's PCRUID. Both are saved before its XML
                                                ' is built.
                                                If InStr(1, talvinor_id, "[") = 0 AndAlso InStr(1, talvinor_id, "]") = 0 Then
                                                    '10/11/2013 DEV-4706 Add code here to generate OLIDS instead of pulling from this meeting item

                                                    'DEV-4706 Set OLID to this generated GUID and make sure that PCRUID is set properly                                                    
                                                    talvinor_id = EncodeGUID("{" & GenerateRepeatableGUID(comp2.oAppointment.GlobalAppointmentID).ToString & "}")

                                                    'DEV-4706 The sub-appointments must also be fixed (no PCRUID/OLID is set in outlook)
                                                    'The target AppointmentComposer class will fix this
                                                    comp2.oAppointment.UserProperties.Add("PCRUID", OlUserPropertyType.olText, True, System.Reflection.Missing.Value)
                                                    comp2.oAppointment.UserProperties("PCRUID").Value = connection_config(connection_offset).UID

                                                    comp2.oAppointment.UserProperties.Add("OLID", OlUserPropertyType.olText, True, System.Reflection.Missing.Value)
                                                    comp2.oAppointment.UserProperties("OLID").Value = talvinor_id

                                                    comp2.oAppointment.Save()
                                                End If

                                                RET.Append(Create_XML_From_Outlook_Item2(comp2, connection_offset))
                                                RET.Append("</EX" & n & ">")
                                            End If
                                        End Using
                                    End If

                                    Extensions.ReleaseComWrapper(osEx)
                                    DoEvents(True, 0)
                                Next
                                RET.Append("</EXCEPTIONS>")
                            End If
                            Extensions.ReleaseComWrapper(ex)

                            Extensions.ReleaseComWrapper(rp)
                            RET.Append("</RECURRING>")
                        End If

                    End Using
                Catch
                    Log_Error()
                End Try
                inOutlookEvent -= 1
                Return RET.ToString
            End Function

            Protected Function Create_XML_From_Outlook_Item2(comp As AppointmentComposer, connection_offset As Integer) As String
                ' With On Error Resume Next and a single Return, an error anywhere in the
                ' expression makes the function return Nothing. That drops every basic field at
                ' once.
                On Error Resume Next
                Dim REMIND As String
                If comp.oAppointment.ReminderSet = True Then
                    ' CDbl(True) is -1, so a set reminder is sent as "-1". Otherwise the value is
                    ' "0", or "C" or "A" from the first letter of Location, in either case.
                    REMIND = CDbl(comp.oAppointment.ReminderSet).ToString
                Else
                    REMIND = "0"
                    Select Case UCase(Left(comp.oAppointment.Location, 1))
                        Case "C" : REMIND = "C"
                        Case "A" : REMIND = "A"
                    End Select
                End If

                ' In a custom format, "/" stands for the culture's date separator, and the Replace
                ' turns it back into "/". This applies to MODIFIED and CREATED, which are also
                ' converted to server time; BEG and END get neither. EVENT_TYPE and COLOR are left
                ' out when the connection disables category sync.
                Return "<ID>" & EncodeGUID(comp.Sync_Id) & "</ID>" & "<MODIFIED>" & Replace(Format(ServerTime(connection_offset, comp.oAppointment.LastModificationTime), "yyyy/M/d HH:mm:ss"), DateTimeFormatInfo.CurrentInfo.DateSeparator, "/") & "</MODIFIED>" & "<CREATED>" & Replace(Format(ServerTime(connection_offset, comp.oAppointment.CreationTime), "yyyy/M/d HH:mm:ss"), DateTimeFormatInfo.CurrentInfo.DateSeparator, "/") & "</CREATED>" & "<BEG>" & Format$(comp.oAppointment.Start, "yyyy/M/d HH:mm:ss") & "</BEG>" & "<END>" & Format$(comp.oAppointment.End, "yyyy/M/d HH:mm:ss") & "</END>" & "<ALLDAY>" & If(comp.oAppointment.AllDayEvent = True, "Y", "") & "</ALLDAY>" & "<BODY>" & comp.oAppointment.Body & "</BODY>" & "<SUBJECT>" & comp.oAppointment.Subject & "</SUBJECT>" & "<DUR>" & CStr(comp.oAppointment.Duration) & "</DUR>" & "<DELAY>" & CStr(comp.oAppointment.ReminderMinutesBeforeStart) & "</DELAY>" & "<ALARM>" & REMIND & "</ALARM>" & "<JUMPCODE>" & comp.Jump_Type_Raw & "</JUMPCODE>" & "<JUMPID>" & comp.Jump_Id & "</JUMPID>" & "<ROLLCODE>" & comp.Rollup_Code & "</ROLLCODE>" & "<ROLLDESC>" & comp.Rollup_Description & "</ROLLDESC>" & "<ROLLTYPE>" & comp.Rollup_Type_Raw & "</ROLLTYPE>" & "<PRIVATE>" & comp.IsPrivate & "</PRIVATE>" &
                    If(connection_config(connection_offset).disablecalendarcategorysync, "", "<EVENT_TYPE>" & comp.Event_Type & "</EVENT_TYPE><COLOR>" & comp.Color & "</COLOR>")
            End Function

            ''' <summary>
            ''' Applies one TALVINOR entry to an appointment: basic fields first, then the recurrence,
            ''' then the exceptions. Errors are skipped line by line.
            ''' </summary>
            Protected Overrides Sub Update_Outlook_Items_From_XML(Item As Outlook_Proxy.Outlook_AppointmentItem, XMLData As String, connection_offset As Integer)
                On Error Resume Next
                inOutlookEvent += 1

                'remove recurring info
                Dim recurComponent As String = ""
                Dim exceptionComponent As String = ""
                ' XMLData keeps only the part before <RECURRING>. The recurrence part runs to the
                ' end and includes any exceptions.
                Dim f As Integer = InStr(1, XMLData, "<RECURRING>")
                If f > 0 Then
                    recurComponent = Mid(XMLData, f)
                    XMLData = Left(XMLData, f - 1)
                    f = InStr(1, recurComponent, "<EXCEPTIONS>")
                    If f > 0 Then
                        exceptionComponent = Mid(recurComponent, f)
                    Else
                        recurComponent = Left(recurComponent, f - 1)
                    End If
                End If

                Dim itm As Microsoft.Office.Interop.Outlook.AppointmentItem = Item.Item
                Using comp As New AppointmentComposer(itm, False)
                    Update_Outlook_Items_From_XML2(comp, XMLData, connection_offset)
                End Using

                If Len(recurComponent) > 0 Then
                    Dim rp As RecurrencePattern = itm.GetRecurrencePattern

                    'get day of week string (daily = var DOW = "0000000"
                    Dim DOW As String = SimpleXML.ParseXMLEx("BYDAY", recurComponent)

                    'get day of week instance
                    Dim DOWI As Integer = Val(SimpleXML.ParseXMLEx("BYSETPOS", recurComponent))
                    Dim DOWW As Integer = Val(SimpleXML.ParseXMLEx("WEEKNUMBER", recurComponent))

                    ' BYSETPOS -1, meaning last, maps to instance 5. WEEKNUMBER is used when
                    ' BYSETPOS is 0, or when it is 1 and a week number is given.
                    If DOWI < 0 Then DOWI = 5
                    If DOWI = 0 OrElse (DOWI = 1 AndAlso DOWW <> 0) Then
                        DOWI = DOWW
                    End If

                    'set recurrences
                    Dim recurType As OlRecurrenceType
                    Select Case SimpleXML.ParseXMLEx("FREQUENCY", recurComponent)
                        Case "DAILY" : recurType = OlRecurrenceType.olRecursDaily
                        Case "WEEKLY" : recurType = OlRecurrenceType.olRecursWeekly
                        ' An instance turns monthly and yearly into their Nth forms.
                        Case "MONTHLY" : recurType = If(DOWI > 0, OlRecurrenceType.olRecursMonthNth, OlRecurrenceType.olRecursMonthly)
                        Case "YEARLY" : recurType = If(DOWI > 0, OlRecurrenceType.olRecursYearNth, OlRecurrenceType.olRecursYearly)
                    End Select
                    If rp.RecurrenceType <> recurType Then
                        rp.RecurrenceType = recurType
                    End If
                    If DOWI > 0 AndAlso rp.Instance <> DOWI Then
                        rp.Instance = DOWI
                    End If

                    'get interval info
                    DOWI = Val(SimpleXML.ParseXMLEx("INTERVAL", recurComponent))
                    ' A missing or zero interval becomes 1.
                    DOWI = If(DOWI > 0, DOWI, 1)
                    If rp.Interval <> DOWI Then
                        rp.Interval = DOWI
                    End If

                    'recurring end date
                    Dim dt As Date
                    Dim tdt As String = SimpleXML.ParseXMLEx("RECURENDDATE", recurComponent)
                    If Len(tdt) > 0 Then
                        dt = CVDate(SimpleXML.ParseXMLEx("RECURENDDATE", recurComponent))
                    Else
                        ' The placeholder marks a missing end date. In that case a COUNT over 0
                        ' sets the occurrences; otherwise the pattern has no end.
                        dt = #1/1/3032#
                    End If

                    DOWI = Val(SimpleXML.ParseXMLEx("COUNT", recurComponent))
                    If dt.Date = #1/1/3032# Then
                        'there is no end date
                        If DOWI > 0 Then
                            If rp.NoEndDate Then rp.NoEndDate = False
                            If rp.Occurrences <> DOWI Then rp.Occurrences = DOWI
                        Else
                            If rp.NoEndDate = False Then rp.NoEndDate = True
                        End If
                    Else
                        If rp.NoEndDate Then rp.NoEndDate = False
                        If rp.PatternEndDate <> dt Then rp.PatternEndDate = dt
                    End If

                    'set time info - This logic will allow user changes to time to repeat properly
                    'and will correct issues with users who do not sync properly
                    Dim dt2 As Date = rp.StartTime
                    ' This is the offset of the pattern time from the item's start time, and it is
                    ' added to STARTTIME. Example: pattern 09:30, item 09:00 and STARTTIME 10:00
                    ' give 10:30. With equal times the result is 10:00.
                    Dim secondsDiff As System.TimeSpan = (New Date(2000, 1, 1, dt2.Hour, dt2.Minute, dt2.Second)) - (New Date(2000, 1, 1, itm.Start.Hour, itm.Start.Minute, itm.Start.Second))
                    '  --- dt = (data time from XML) + (difference between start date on outlook record and the recurence pattern time on the meeting record)
                    dt = CVDate(SimpleXML.ParseXMLEx("STARTTIME", recurComponent)) + secondsDiff

                    ' The time is written only when the time of day differs, and the pattern's
                    ' date is kept.
                    If dt2.TimeOfDay <> dt.TimeOfDay Then
                        'set time info
                        rp.StartTime = New Date(dt2.Year, dt2.Month, dt2.Day, dt.Hour, dt.Minute, dt.Second)
                    End If

                    'set pattern start date
                    dt = CVDate(SimpleXML.ParseXMLEx("RECURSTARTDATE", recurComponent))
                    If rp.PatternStartDate <> dt Then
                        rp.PatternStartDate = dt
                    End If

                    'continue setting recurrence information
                    Dim dom As Double = Val(SimpleXML.ParseXMLEx("BYMONTHDAY", recurComponent))
                    Dim moy As Double = Val(SimpleXML.ParseXMLEx("BYMONTH", recurComponent))

                    ' Example: a pattern starting on the 5th of March gets month 3 and day 5.
                    If rp.RecurrenceType = OlRecurrenceType.olRecursYearly AndAlso Len(DOW) = 0 AndAlso moy = 0 AndAlso dom = 0 Then
                        'Clean up contact manager bug that sets all values to 0
                        If rp.MonthOfYear <> rp.PatternStartDate.Month Then rp.MonthOfYear = rp.PatternStartDate.Month
                        If rp.DayOfMonth <> rp.PatternStartDate.Day Then rp.DayOfMonth = rp.PatternStartDate.Day
                    Else
                        'set day of month property
                        If dom > 0 AndAlso rp.DayOfMonth <> dom Then
                            rp.DayOfMonth = dom
                        End If

                        'set month of year
                        If moy > 0 AndAlso rp.MonthOfYear <> moy Then
                            rp.MonthOfYear = moy
                        End If

                        'set day of week mask property
                        Dim DOWItems() As String = Split(DOW, ",")
                        Dim DOWval As OlDaysOfWeek = 0
                        For a As Integer = 0 To UBound(DOWItems)
                            If Len(DOWItems(a)) = 0 Then Continue For
                            DOWI = Val(DOWItems(a))
                            If DOWI = 0 Then DOWval = DOWval Or OlDaysOfWeek.olSunday
                            If DOWI = 1 Then DOWval = DOWval Or OlDaysOfWeek.olMonday
                            If DOWI = 2 Then DOWval = DOWval Or OlDaysOfWeek.olTuesday
                            If DOWI = 3 Then DOWval = DOWval Or OlDaysOfWeek.olWednesday
                            If DOWI = 4 Then DOWval = DOWval Or OlDaysOfWeek.olThursday
                            If DOWI = 5 Then DOWval = DOWval Or OlDaysOfWeek.olFriday
                            If DOWI = 6 Then DOWval = DOWval Or OlDaysOfWeek.olSaturday
                        Next
                        ' An empty BYDAY leaves the existing mask unchanged.
                        If DOWval <> 0 AndAlso rp.DayOfWeekMask <> DOWval Then
                            rp.DayOfWeekMask = DOWval
                        End If
                    End If

                    'handle exceptions
                    If Len(exceptionComponent) > 0 Then
                        Dim n As Integer = 1
                        Do
                            Dim ex As String = SimpleXML.ParseXMLEx("EX" & n, exceptionComponent)
                            If Len(ex) = 0 Then Exit Do

                            'parse/format incoming TALVINOR activity exception
                            Dim target_date As Date = CVDate(SimpleXML.ParseXMLEx("ORIGINALDATE", ex)).Date
                            ' ORIGINALDATE gives the day, and the time comes from the series
                            ' start, so the matching occurrence can be found.
                            Dim ex_id As String = SimpleXML.ParseXMLEx("ID", ex)

                            'find full date, at the same time and such
                            target_date = target_date.AddHours(itm.Start.Hour).AddMinutes(itm.Start.Minute).AddSeconds(itm.Start.Second)

                            Dim field_diff_detected As Boolean = False
                            Dim exItem As Microsoft.Office.Interop.Outlook.AppointmentItem = Nothing

                            'find existing if it exists
                            Dim exs As Exceptions = rp.Exceptions
                            For a As Integer = 1 To exs.Count
                                Dim e As Microsoft.Office.Interop.Outlook.Exception = exs(a)
                                ' Deleted exceptions are never matched, so a deleted occurrence is
                                ' looked up again through GetOccurrence.
                                If Not e.Deleted AndAlso e.OriginalDate.Date = target_date.Date Then
                                    exItem = e.AppointmentItem

                                    'handle change/field comparison check to see if subfield update is necessary
                                    'scenario: if a field was changed after this change date, then we can skip most of the update

                                    'assume for now that if the modified time is the exact same from TALVINOR, then it must have been saved during an initial save to TALVINOR
                                    field_diff_detected = CompareTALVINORAndOutlookLastModified(CVDate(SimpleXML.ParseXMLEx("Modified", XMLData)), exItem.LastModificationTime, connection_offset)

                                    Extensions.ReleaseComWrapper(e)
                                    Exit For
                                End If
                                Extensions.ReleaseComWrapper(e)
                                DoEvents(True, 0)
                            Next
                            Extensions.ReleaseComWrapper(exs)

                            'if a new exception must be added...
                            If exItem Is Nothing Then
                                exItem = rp.GetOccurrence(target_date)
                                If exItem IsNot Nothing Then
                                    exItem.UserProperties.Add("PCRUID", OlUserPropertyType.olText, True, System.Reflection.Missing.Value)
                                    exItem.UserProperties("PCRUID").Value = connection_config(connection_offset).UID

                                    exItem.UserProperties.Add("PCRID", OlUserPropertyType.olText, True, System.Reflection.Missing.Value)
                                    exItem.UserProperties("PCRID").Value = ex_id
                                End If
                            End If

                            'add or update existing exception
                            If exItem IsNot Nothing Then
                                ' When this is True, the Outlook exception is at least as new and
                                ' is left as it is.
                                If Not field_diff_detected Then
                                    'process if the subrecord is marked for deletion
                                    If SimpleXML.ParseXMLEx("DELETED", ex) = "1" Then
                                        exItem.Delete()
                                    Else
                                        Using comp As New AppointmentComposer(exItem, False)
                                            Update_Outlook_Items_From_XML2(comp, ex, connection_offset)
                                            comp.oAppointment.Save()
                                        End Using
                                    End If
                                End If

                                Extensions.ReleaseComWrapper(exItem)
                            End If

                            n += 1
                            ' At most 100 exceptions are applied per item.
                            If n > 100 Then Exit Do
                        Loop
                    End If
                    Extensions.ReleaseComWrapper(rp)
                End If


                inOutlookEvent -= 1
            End Sub

            Protected Sub Update_Outlook_Items_From_XML2(comp As AppointmentComposer, XMLData As String, connection_offset As Integer)
                On Error Resume Next
                ' Start combines the date part of DATE with the time part of BEG.
                comp.oAppointment.Start = CVDate(Format$(CVDate(SimpleXML.ParseXMLEx("DATE", XMLData)), "yyyy/M/d") & " " & Format$(CVDate(SimpleXML.ParseXMLEx("BEG", XMLData)), "HH:mm:ss"))
                Dim s As String, e As String = SimpleXML.ParseXMLEx("ENDDATE", XMLData), f As String = SimpleXML.ParseXMLEx("END", XMLData)
                ' End is set only when both ENDDATE and END are present. DUR is applied after it,
                ' so DUR has the last word.
                If Len(e) > 0 AndAlso Len(f) > 0 Then
                    comp.oAppointment.End = CVDate(Format$(CVDate(e), "yyyy/M/d") & " " & Format$(CVDate(f), "HH:mm:ss"))
                End If

                s = SimpleXML.ParseXMLEx("DUR", XMLData)
                If Len(s) > 0 Then comp.oAppointment.Duration = CInt(s)
                ' AllDayEvent changes only when the tag is present, even if it is empty.
                If InStr(1, XMLData, "<ALLDAY>") > 0 Then
                    s = SimpleXML.ParseXMLEx("ALLDAY", XMLData)
                    comp.oAppointment.AllDayEvent = (s = "Y")
                End If

                comp.oAppointment.Subject = SimpleXML.ParseXMLEx("SUBJECT", XMLData)
                comp.oAppointment.Body = SimpleXML.ParseXMLEx("BODY", XMLData)
                ' An ALARM of "Y" turns the reminder on, and any other value turns it off. "+" and
                ' "*" set Location to Attempted and Completed. An empty ALARM clears those two
                ' values.
                If SimpleXML.ParseXMLEx("ALARM", XMLData) = "Y" Then
                    comp.oAppointment.ReminderSet = True
                Else
                    comp.oAppointment.ReminderSet = False
                End If
                If SimpleXML.ParseXMLEx("ALARM", XMLData) = "" And comp.oAppointment.Location = "Completed" Then
                    comp.oAppointment.Location = ""
                End If
                If SimpleXML.ParseXMLEx("ALARM", XMLData) = "" And comp.oAppointment.Location = "Attempted" Then
                    comp.oAppointment.Location = ""
                End If
                If SimpleXML.ParseXMLEx("ALARM", XMLData) = "+" Then
                    comp.oAppointment.Location = "Attempted"
                End If
                If SimpleXML.ParseXMLEx("ALARM", XMLData) = "*" Then
                    comp.oAppointment.Location = "Completed"
                End If

                s = SimpleXML.ParseXMLEx("DELAY", XMLData)
                If Len(s) > 0 Then comp.oAppointment.ReminderMinutesBeforeStart = CInt(s)

                comp.Jump_Type_Raw = SimpleXML.ParseXMLEx("JUMPCODE", XMLData)
                comp.Jump_Id = SimpleXML.ParseXMLEx("JUMPID", XMLData)
                comp.Jump_CaId = SimpleXML.ParseXMLEx("JUMPCAID", XMLData)
                comp.Planner_Rollup_Code = SimpleXML.ParseXMLEx("PLANROLLCODE", XMLData)
                comp.Planner_Rollup_Type_Raw = SimpleXML.ParseXMLEx("PLANROLLTYPE", XMLData)
                comp.Rollup_Code = SimpleXML.ParseXMLEx("ROLLCODE", XMLData)
                comp.Rollup_Description = SimpleXML.ParseXMLEx("ROLLDESC", XMLData)
                comp.Rollup_Type_Raw = SimpleXML.ParseXMLEx("ROLLTYPE", XMLData)
                If Not connection_config(connection_offset).disablecalendarcategorysync Then
                    comp.Event_Type = SimpleXML.ParseXMLEx("EVENT_TYPE", XMLData)
                    comp.Color = SimpleXML.ParseXMLEx("COLOR", XMLData)
                End If

                ' PRIVATE is changed only when the tag has a value.
                s = SimpleXML.ParseXMLEx("PRIVATE", XMLData)
                If Len(s) > 0 Then comp.IsPrivate = CBool(s)
            End Sub

        End Class

        Protected Class SyncTask
            Inherits SyncItem(Of Outlook_Proxy.Outlook_TaskItem)
            'DEV-4712 - Tasks need to be synced separately and akin to calendar items

            Public Sub New()
                MyBase.New()
            End Sub

            Protected Overrides Function Create_XML_From_Outlook_Item(ByVal item As Outlook_Proxy.Outlook_TaskItem, connection_offset As Integer) As String
                Return ""
            End Function

            Protected Overrides Sub Update_Outlook_Items_From_XML(ByVal Item As Outlook_Proxy.Outlook_TaskItem, ByVal XMLData As String, connection_offset As Integer)

            End Sub
        End Class

    End Class
#End Region

End Module
