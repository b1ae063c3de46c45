' Holds process-wide state shared by the add-in's forms and background threads: the active
' connection's settings, record caches, background thread handles, folder names and cross-thread
' flags. setGlobalConnectionVariables copies the entry of connection_config at
' current_connection_offset into the connection globals, so both must be set before it is called.
' Values that one thread writes and another polls go through Volatile.Read and Volatile.Write.
Imports System.Xml
Imports System.Threading

Module Globals
    Public lastImportantASPNotice As DateTime
    Private _ASPNotices As XmlDocument = Nothing
    Public isASP As Boolean = False
    Public newImportantASPNotice As Boolean = False
    ''' <summary>
    ''' Volatile access means a document swapped in by one thread is seen by readers on other
    ''' threads, which get either the old or the new reference.
    ''' </summary>
    Property ASPNotices As XmlDocument
        Get
            Return Volatile.Read(_ASPNotices)
        End Get
        Set(value As XmlDocument)
            Volatile.Write(_ASPNotices, value)
        End Set
    End Property

    Public TALVINORLick As TALVINORLicense = Nothing
    Public apppath As String 'node path in PCLIENT AppData directory (also where TALVINORProfiles.ini and Questionnaires.xml file may be found
    Public installpath As String 'Outlook Program path where Executable was found (overwritten now for PCRINI.txt location)
    Public AddinModule_Ref As AddinModule
    Public OlApp As Microsoft.Office.Interop.Outlook._Application
    ''' <summary>
    ''' A value of -1 means no connection is selected; setGlobalConnectionVariables then fails on
    ''' the index and falls into its reset path.
    ''' </summary>
    Public current_connection_offset As Integer = -1
    Public mailTagging_enabled As Boolean = False
    Dim _mailTagging_profile As String = Nothing
    ''' <summary>
    ''' The setter recomputes mailTagging_enabled: it is True only when the profile is non-empty and
    ''' at least one entry in mailTagging_config is enabled. Len(Nothing) is 0, so assigning Nothing
    ''' disables tagging. Later changes to mailTagging_config do not update the flag until the
    ''' profile is assigned again.
    ''' </summary>
    Property mailTagging_profile As String
        Get
            Return _mailTagging_profile
        End Get
        Set(value As String)
            _mailTagging_profile = value
            mailTagging_enabled = False
            If Len(value) > 0 Then
                For Each cfg In mailTagging_config
                    If cfg.Value.isEnabled Then
                        mailTagging_enabled = True
                        Exit For
                    End If
                Next
            End If

        End Set
    End Property
    Public mailTagging_config As New Dictionary(Of String, MailTagConfig)
    Public cred_api As PCRAPI.Credentials = Nothing
    Public cred_web As PCRAPI.Credentials = Nothing
    Public TALVINORPane As frmPCRecruiter
    Public connection_config() As TALVINOR_Connection_Config
    Public last2faCode As String
    Public mypcr As PCRAPI.PCRecruiterClient
    Public PCRlocationURL As String
    Public DatabaseId As String
    Public SecureUser As String
    Public BGStatusWindow As frmBGStatus
    Public main_thread_id As Integer
    Public queue_mailprocessor As PQueue(Of EMAIL_POST_PROCESS)
    Public queue_candidateactivity As PQueue(Of CandidateActivity)
    Public activeWindow As WINDOW_TYPES
    Public attachments_selected() As Outlook_Attachment
    Public attachments_fromfolder As String
    Public contact_list() As ContactComposer
    Public current_entry_id As String
    Public current_entry_count As Integer
    Public current_subject As String
    Public allow_process_queue As Boolean = True
    Public Enum WINDOW_TYPES
        UNKNOWN
        EXPLORER
        INSPECTOR
    End Enum
    Public Enum OUTLOOK_VERSION
        UNKNOWN
        OUTLOOK2007
        OUTLOOK2010
        OUTLOOK2013
    End Enum
    Public ReadOnly Property OutlookVersion As OUTLOOK_VERSION
        Get
            ' Val reads the leading number of the version string, so "15.0.0.4420" gives 15 and
            ' OUTLOOK2013, "14.0..." gives OUTLOOK2010, and "12.0..." or an unparsable string (0)
            ' gives OUTLOOK2007. OlApp must already be assigned.
            Dim version As Double = Val(OlApp.Version)
            If version >= 15 Then Return OUTLOOK_VERSION.OUTLOOK2013
            If version >= 13 Then Return OUTLOOK_VERSION.OUTLOOK2010
            Return OUTLOOK_VERSION.OUTLOOK2007
        End Get
    End Property

    Public cache_company As RecordCache(Of PCRAPI.CompanyField()) = Nothing
    Public cache_candidate As RecordCache(Of PCRAPI.CandidateField()) = Nothing
    Public cache_customfield As RecordCache(Of PCRAPI.CustomField()) = Nothing
    Public cache_candidate_email_to_id As RecordCache(Of String) = Nothing

    Public bgqueuestatus As Threading.Thread = Nothing
    Public bgprocessmailitems As Threading.Thread = Nothing
    Public bgcandidateactivities As Threading.Thread = Nothing
    Public bgcrawlersentitems As Threading.Thread = Nothing
    Public bgcrawlerinbox As Threading.Thread = Nothing
    Public bgcrawlerinboxsub As Threading.Thread = Nothing
    Public bgcrawlercalendarsync As Threading.Thread = Nothing
    Public _SyncOutlook As BGThread.SyncOutlook = Nothing
    Public cache_exchange_addresses As Boolean = False
    Public suppress_talvinor_user_email_signature As Boolean = False
    ''' <summary>
    ''' Get returns the whole seconds left until start_throttle, or 0 once it has passed. It returns
    ''' 0.5 when the deadline is still ahead but DateDiff reports zero, so callers still see a
    ''' nonzero wait. Set only ever extends the window: with 10 seconds left, assigning 5 is
    ''' ignored, while assigning 20 moves the deadline to 20 seconds from now.
    ''' </summary>
    Public Property throttle_events As Double
        Get
            Dim seconds As Long
            If start_throttle > Now Then
                seconds = DateDiff(DateInterval.Second, Now, start_throttle)
                If seconds <= 0 Then
                    Return 0.5
                Else
                    Return seconds
                End If
            Else
                Return 0
            End If

        End Get
        Set(value As Double)
            If value > throttle_events Then
                start_throttle = Now.AddSeconds(value)
            End If
        End Set
    End Property
    Public inOutlookEvent As Integer = 0
    Public inOutlookSendReceive As Boolean = False
    ''' <summary>
    ''' Starts in the past, so throttle_events reads 0 until something assigns it.
    ''' </summary>
    Public start_throttle As DateTime = #1/1/2000#
    Public mailto_load_only As Boolean = False
    Public config As frmConfiguration = Nothing
    Public sync_Start As DateTime = Now
    Public sync_End As DateTime = Now
    Public skip_ContactSyncNextSave As Boolean = False
    Public Inet1 As New briveRen.talvinorINET
    Private _isTerminating As Boolean = False
    ''' <summary>
    ''' Like the mail flags below, this is written with Volatile.Write and read with Volatile.Read, so
    ''' a change made on one thread is seen by code polling it on another.
    ''' </summary>
    Public Property isTerminating As Boolean
        Get
            Dim z = False
            Dim x = Volatile.Read(_isTerminating)
            z = x
            Return z

        End Get
        Set(value As Boolean)
            Volatile.Write(_isTerminating, value)
        End Set
    End Property

    Public newMailflag_Error As Boolean = False
    Public newMailflag_Found As Boolean = False
    Private _newMailflag As Boolean = False
    Private _newSentMailflag As Boolean = False
    Private _aSyncWaitFlag As Boolean = False
    Public SCRIPTERRORS_ENABLED As Boolean = True
    Public LOGGING_ENABLED As Boolean = True
    Public LOGGING_MSGBOX As Boolean = True
    Public Property newMailflag As Boolean
        Get
            Dim z = False
            Dim x = Volatile.Read(_newMailflag)
            z = x
            Return z
        End Get
        Set(value As Boolean)
            Volatile.Write(_newMailflag, value)
        End Set
    End Property
    Public Property newSentMailflag As Boolean
        Get
            Dim z = False
            Dim x = Volatile.Read(_newSentMailflag)
            z = x
            Return z
        End Get
        Set(value As Boolean)
            Volatile.Write(_newSentMailflag, value)
        End Set
    End Property
    Public Property aSyncWaitFlag As Boolean
        Get
            Dim z = False
            Dim x = Volatile.Read(_aSyncWaitFlag)
            z = x
            Return z
        End Get
        Set(value As Boolean)
            Volatile.Write(_aSyncWaitFlag, value)
        End Set
    End Property
    Public inbox_mail_processed_counter As Integer = 0
    ''' <summary>
    ''' Starts as an empty array rather than Nothing, so it can be looped over or measured without a
    ''' null check.
    ''' </summary>
    Public ContactCopyBackToTALVINOR() As String = {}

    'folder names  for contacts, drafts, etc...
    Public inbox_name As String = ""
    Public deleteditems_name As String = ""
    Public drafts_name As String = ""
    Public sentitems_name As String = ""
    Public outbox_name As String = ""

    ''' <summary>
    ''' Copies the selected connection's identity, URL, API client and both credentials into the
    ''' globals. Any failure, such as an offset of -1 or out of range, falls to the Catch, which
    ''' blanks these values.
    ''' </summary>
    Public Sub setGlobalConnectionVariables()
        Dim old_databaseid As String
        Try
            old_databaseid = DatabaseId
            DatabaseId = connection_config(current_connection_offset).UID
            SecureUser = Get_TALVINOR_Username_From_Login(connection_config(current_connection_offset).user)
            PCRlocationURL = connection_config(current_connection_offset).URL
            mypcr = connection_config(current_connection_offset).API
            cred_api = connection_config(current_connection_offset).cred_api
            cred_web = connection_config(current_connection_offset).cred_web
            ' A different database invalidates the cached user security and preferences. Clearing
            ' them and calling Navigate_XLate lets them be rebuilt for the new database;
            ' reselecting the same database keeps them.
            If old_databaseid <> connection_config(current_connection_offset).UID Then
                _User_Security = Nothing
                _User_Preference = Nothing
                Navigate_XLate()
            End If
        Catch
            ' Each logoff sits in its own Try, so a failure logging off one credential does not
            ' skip the other or the clearing below.
            Try
                _User_Security = Nothing
                _User_Preference = Nothing
                DatabaseId = ""
                SecureUser = ""
                PCRlocationURL = ""
                Try
                    If IsLoggedIn(cred_api) Then
                        ' don't wait for an exception to hang up
                        mypcr.Logoff(cred_api)
                    End If
                Catch
                End Try
                Try
                    If IsLoggedIn(cred_web) Then
                        ' don't wait for an exception to hang up
                        mypcr.Logoff(cred_web)
                    End If
                Catch
                End Try
                ' These are cleared only after both logoffs, because Logoff needs mypcr and the
                ' credentials it is given.
                cred_api = Nothing
                cred_web = Nothing
                mypcr = Nothing
            Catch
                Log_Error("")
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' Returns True only when the class key exists under the registry's classes root; any exception
    ''' while opening it counts as not installed.
    ''' </summary>
    Public Function isInhalerInstalled() As Boolean
        Try
            Using key = My.Computer.Registry.ClassesRoot.OpenSubKey("Inhaler3.clsInhalerLaunch")
                If key IsNot Nothing Then Return True
            End Using
        Catch

        End Try
        Return False
    End Function


End Module
