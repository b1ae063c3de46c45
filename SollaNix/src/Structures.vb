' Defines the shared data shapes for the program: a per-connection settings record with an indexed
' string store, a mail-tag rule, a serializable candidate-activity item, and enums for record
' types, mail uses, state slots, login and sync outcomes and image choices. The connection record
' keeps web and API credentials next to the API client object. Its default property grows a string
' array on demand, so state slots can be written in any order and read back by number.
' CandidateActivity supplies the text key described on its ToString.
#Region "Imports"
Imports System.Security.AccessControl
Imports System.ServiceModel
Imports System.ServiceModel.Channels

Imports Microsoft.Office.Interop
#End Region

Module Structures

#Region "Globals"

    ''' <summary>
    ''' Because this is a Structure, assigning it copies the fields, but the iTALVINORState array is
    ''' a reference, so copies share the same slots until one of them reallocates the array.
    ''' </summary>
    Public Structure TALVINOR_Connection_Config
        Public Name As String
        Public URL As String
        Public UID As String
        Public user As String
        Public pass As String
        Public remember As Boolean
        Public calendardirection As String
        Public disablecalendarcategorysync As Boolean
        Public activitiesprofile As String
        Public excludeIncomingActivitiesForDomains As String()
        Public servertimeoffset As TimeSpan
        Public baseURL As String
        Public startupscreen As String
        ''' <summary>
        ''' Backing store for the default property below; it stays Nothing until the first write.
        ''' </summary>
        Public iTALVINORState As String()
        Public serialnums As String
        Public private_barcode As String
        Public API As PCRAPI.PCRecruiterClient
        Public cred_web As PCRAPI.Credentials
        Public cred_api As PCRAPI.Credentials

        ''' <summary>
        ''' Values are read and written by eTALVINORState number, so the array index is the enum value
        ''' itself. Index 0 and the gaps in the numbering are never named.
        ''' </summary>
        Default Public Property TALVINORState(ByVal i As eTALVINORState) As String
            Get
                ' Any read outside the array, or before the first write, throws and comes back as
                ' "". A slot inside the bounds that was never written returns Nothing instead. For
                ' example, after writing only slot 25, reading 5 gives Nothing and reading 40
                ' gives "".
                Try
                    Return iTALVINORState(i)
                Catch ex As Exception
                    Return ""
                End Try
            End Get
            Set(ByVal value As String)
                Try
                    If iTALVINORState Is Nothing Then
                        ' ReDim takes an upper bound, so the first write to
                        ' PCRSTATE_TIMEZONE_OFFSET (25) creates 26 slots, 0 through 25.
                        ReDim iTALVINORState(i)
                    ElseIf UBound(iTALVINORState, 1) < i Then
                        ' This grows the array only up to the index being written and keeps
                        ' earlier values; writing 126 after 25 gives 127 slots. Preserve builds a
                        ' new array, so other copies of the structure keep the old, shorter one.
                        ReDim Preserve iTALVINORState(i)
                    End If
                    iTALVINORState(i) = value
                Catch ex As Exception
                    ' A negative index passes the size checks but throws on assignment; the value
                    ' is dropped and only an empty message is logged.
                    Error_Logging.Log_Error("")
                End Try
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' This is a Class rather than a Structure, so every holder of an instance sees the same three
    ''' settings.
    ''' </summary>
    Public Class MailTagConfig
        Public isEnabled As Boolean
        Public candidateStatus As String
        Public setCategory As String
    End Class

    ''' <summary>
    ''' Binary serialization of this item succeeds only if the PCRAPI activity object it holds is
    ''' serializable as well.
    ''' </summary>
    <Serializable()>
    Public Structure CandidateActivity
        ''' <summary>
        ''' Inside a Structure, Dim fields are Public, so both are reachable from outside.
        ''' </summary>
        Dim UID As String
        Dim activity As PCRAPI.CandidateActivityWithMerge

        ''' <summary>
        ''' The queue's key: the connection, the record and the moment of the activity.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' Two activities on the same record with identical ticks produce the same key.
            Return UID & "_" & activity.Id & "_" & activity.ActivityDateTime.Ticks
        End Function
    End Structure

    ''' <summary>
    ''' NONE is 0, so an unassigned field of this type reads as NONE; the same applies to
    ''' eMAIL_USAGE.
    ''' </summary>
    Public Enum ePOST_PROCESSING
        NONE
        WRITE_ACTIVITY
        ROLLUP_STATUS
        WRITE_ACTIVITY_ONLY_FOR_RECORD_ID
    End Enum

    Public Enum TALVINOR_Record_Type
        RECORD_TYPE_NONE        '= 0   
        RECORD_TYPE_COMPANIES        '= 1   
        RECORD_TYPE_CANDIDATES        '= 2   
        RECORD_TYPE_POSITIONS        '= 3   
        RECORD_TYPE_PRODUCTS        '= 4   
        RECORD_TYPE_USERS        '= 5   
        ''' <summary>
        ''' Alias: GROUPS and USERS share 5, so code cannot tell them apart by value.
        ''' </summary>
        RECORD_TYPE_GROUPS = RECORD_TYPE_USERS
        RECORD_TYPE_SENDOUTS = 6
        RECORD_TYPE_PIPELINE = 7
        ''' <summary>
        ''' Activities sit at 102, far above the other record types; AGENTS then restarts the count
        ''' at 10, so EMAIL through SCRIPTS are 11 to 13, as the trailing notes say.
        ''' </summary>
        RECORD_TYPE_CANDIDATE_ACTIVITIES = 102
        RECORD_TYPE_AGENTS = 10
        RECORD_TYPE_EMAIL        '= 11  
        RECORD_TYPE_ROLLUPS        '= 12  
        RECORD_TYPE_SCRIPTS        '= 13  
        ''' <summary>
        ''' All four attachment and profile names equal SCRIPTS (13), so ToString on any of them may
        ''' return any name with that value.
        ''' </summary>
        RECORD_TYPE_CANDIDATE_PROFILES = RECORD_TYPE_SCRIPTS
        RECORD_TYPE_CANDIDATE_ATTACHMENTS = RECORD_TYPE_SCRIPTS
        RECORD_TYPE_COMPANY_ATTACHMENTS = RECORD_TYPE_SCRIPTS
        RECORD_TYPE_POSITION_ATTACHMENTS = RECORD_TYPE_SCRIPTS
        RECORD_TYPE_COMPANY_FIELDS = 21
        RECORD_TYPE_CANDIDATE_FIELDS = 22
        RECORD_TYPE_POSITION_FIELDS = 23
        ''' <summary>
        ''' Counting on from POSITION_FIELDS (23), COMMISSIONS is 24 and CALENDAR is 32.
        ''' </summary>
        RECORD_TYPE_COMMISSIONS
        RECORD_TYPE_EXPENSES
        RECORD_TYPE_FEES
        RECORD_TYPE_HOUR_RECORDS
        RECORD_TYPE_TIMESHEETS
        RECORD_TYPE_TRANSACTIONS
        RECORD_TYPE_WORK_HISTORY
        RECORD_TYPE_PLACEMENTS
        RECORD_TYPE_CALENDAR
        RECORD_TYPE_MANUAL = 255
    End Enum

    Public Enum eMAIL_USAGE
        NONE
        RESUMEROUTING
        RMAIL
        SMAIL
        POSMAIL
        FORMLETTER
        PLACEMAIL
    End Enum

    ''' <summary>
    ''' These values are the array indices used by TALVINORState. Unassigned members follow the one
    ''' before, so TITLE_COLOR is 6, IP_FILTER 39 and ORG_MODE 80.
    ''' </summary>
    Public Enum eTALVINORState
        PCRSTATE_ODBC_CONNECTION = 1

        PCRSTATE_SECUREUSER = 2

        PCRSTATE_MAIL_TYPE = 4

        PCRSTATE_SMTP_SETTINGS = 5

        PCRSTATEEXT_TITLE_COLOR


        PCRSTATEEXT_CAPTION_COLOR


        PCRSTATEEXT_TABLE_COLOR_LIGHT

        PCRSTATEEXT_BANNER1_URL = 13

        PCRSTATEEXT_BANNER1_LINK

        PCRSTATEEXT_BANNER2_URL

        PCRSTATEEXT_BANNER2_LINK

        PCRSTATEEXT_BANNER3_URL

        PCRSTATEEXT_BANNER3_LINK

        PCRSTATEEXT_BANNER4_URL

        PCRSTATEEXT_BANNER4_LINK = 20

        PCRSTATEEXT_NEW_CANDIDATE_ROLLUP

        PCRSTATEEXT_NEW_EMP_ROLLUP

        PCRSTATEEXT_NEW_POS_ROLLUP

        PCRSTATEEXT_BGCOLOR = 24

        PCRSTATE_TIMEZONE_OFFSET = 25

        PCRSTATE_CURRENCY = 28

        PCRSTATE_ADMIN_EMAIL_ADDR = 34

        PCRSTATE_BGCOLOR = 38

        PCRSTATE_IP_FILTER

        PCRSTATE_LOG_OPTIONS = 71

        PCRSTATE_LOG_TRUNCATE_DAYS = 72

        PCRSTATE_NEW_POS_APPROVAL = 73

        PCRSTATEEXT_EMP_REG_FORM = 74

        PCRSTATE_POS_ENTRY_FORM = 75

        PCRSTATE_ALTERNATING_COLORS = 78

        PCRSTATE_COMPANY_NAME = 79

        PCRSTATE_ORG_MODE

        PCRSTATEEXT_FONTS

        PCRSTATEEXT_TEMP_DEFAULTS

        PCRSTATE_SERIAL_NUM = 84

        PCRSTATEEXT_FREE_MAIL_SITE = 85

        PCRSTATEEXT_ECOMMERCE = 88

        PCRSTATE_SESSION_TIMEOUT = 89

        PCRSTATE_CAN_SEARCH_AGENT = 90

        PCRSTATE_EXTERNAL_URL = 91

        PCRSTATEEXT_INQUIRE_APPLY = 92

        PCRSTATEEXT_POSTING_LIFESPAN = 93

        PCRSTATEEXT_SHOW_GRIDLINES

        PCRSTATE_SECURITY_LEVEL

        PCRSTATEEXT_JOB_BOARD_URL = 98

        PCRSTATE_TEMP_PLACEMENT_PROFILE_NAME = 100

        PCRSTATE_PERM_PLACEMENT_PROFILE_NAME

        PCRSTATE_DETAIL_FIELD_SORT_ORDER

        PCRSTATEEXT_LINK_VISITED_COLOR

        PCRSTATE_USER_DEFINED_CODES_LABEL = 104

        PCRSTATEEXT_TABLE_COLOR_ALTERNATING = 106

        PCRSTATEEXT_INTERNAL_IP_FILTER

        PCRSTATEEXT_EMP_DESCRIPTION

        PCRSTATE_ACTIVEX = 111

        PCRSTATE_CONTRACTOR_DESCRIPTION

        PCRSTATE_SHARED_DB = 114

        PCRSTATEEXT_ACCOUNT_NAME_FIELD

        PCRSTATEEXT_BLANKPW

        PCRSTATE_STRONG_PW

        PCRSTATE_1224_HOUR_CLOCK_TYPE = 126

        PCRSTATE_HIDE_ACT_CODE

        ''' <summary>
        ''' This is 128, the highest value, so writing it grows the backing array to 129 slots.
        ''' </summary>
        PCRSTATE_IP_WHITELIST
    End Enum

    Public Enum eTALVINOR_Authentication_State
        ''' <summary>
        ''' Logged_Out falls at 0, so a fresh variable of this type defaults to Logged_Out, not
        ''' Not_Set.
        ''' </summary>
        TALVINOR_State_Not_Set = -1
        TALVINOR_State_Logged_Out
        TALVINOR_State_Logged_In
        TALVINOR_State_Logged_In_But_There_Are_Database_Enumeration_Changes
        TALVINOR_State_Error
    End Enum

    Public Enum eTALVINOR_LOGON_RESULTS
        LOGON_RESULT_OK = 0
        LOGON_RESULT_INVALID = 1
        LOGON_RESULT_TIMEOUT = 2
        LOGON_RESULT_USE2FA = 3
    End Enum

    Public Enum eCONTACT_SYNCSTATUS
        UNKNOWN = 0
        NOT_SYNCED = 1
        NOT_SYNCED_BUT_EMAIL_EXISTS = 2
        IDENTICAL = 3
        TALVINOR_NEWER = 4
        OUTLOOK_NEWER = 5
    End Enum

    Public Enum eImageList
        TALVINOR = 0
        NONE
        QUESTIONMARK
        NORECORD
        RECORDEXISTS
        RECORDEXISTSMULTIPLE
    End Enum

#End Region ' Globals


End Module
