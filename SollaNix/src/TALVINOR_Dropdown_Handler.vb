' Runs a popup form that hosts a web browser control and shows server pages for picking, viewing,
' editing or creating records. A request comes in through QueueDropdown, either directly or as a
' "|~|"-packed string built by Wrap_Dropdown_Parameters_Into_String. QueueDropdown picks a link
' template and a title from the type, action and record type, and TALVINOR_Navigate then fills the
' template's [[TAG]] placeholders. TALVINOR_Navigate then does one of four things: it navigates by
' GET, builds a self-submitting form, runs script on a blank page, or hands the link to an
' external launcher. Form and script text waits in postdata until the document-completed handler
' runs it. The page answers through title-change notifications, which either close the form or,
' for email recipient dropdowns, edit the open mail item and send a reply back. Requests made
' while the form is visible are queued and replayed one at a time from the closing handler, which
' also stores the window size for each type/action pair.
Imports System.Text.RegularExpressions
Imports System.Web
Imports Microsoft.Win32

''' <summary>
''' Each instance is bound to one form and one browser control for its lifetime. It keeps the state
''' of the dropdown now showing: its type and action, its pending script, its closing callback and
''' its queue of deferred requests.
''' </summary>
Class TALVINOR_Dropdown_Handler
    ''' <summary>
    ''' Holds the last value returned by Process_TALVINOR_Notification. It is cleared after a CLOSE
    ''' or after an email recipient exchange, so in other cases the notification text stays here for
    ''' the caller to read after the form closes.
    ''' </summary>
    Public Result As String
    ''' <summary>
    ''' Set True when the page opens outside the captive control, either through IE_Navigate or
    ''' through the version "9" launcher link, so the caller can skip showing the form.
    ''' QueueDropdown resets it to False at the start of each run.
    ''' </summary>
    Public DoNotShow As Boolean
    ''' <summary>
    ''' Supplies the Shown, Resize and FormClosing handlers below.
    ''' </summary>
    Private WithEvents ParentForm As Form
    ''' <summary>
    ''' The same form instance as ParentForm, held through its WebBrowser_Events side. It is the
    ''' source of the document-completed and title-changed events.
    ''' </summary>
    Private WithEvents ParentFormEvents As WebBrowser_Events
    ''' <summary>
    ''' When the queue is empty, closing hides the form instead of closing it, so the same instance
    ''' and control can be reused.
    ''' </summary>
    Private LeaveOpen As Boolean
    Private WithEvents web As WebBrowser_Control
    ''' <summary>
    ''' HTML or script that must run in the captive control once the blank page has loaded. It is
    ''' emptied as soon as it has run.
    ''' </summary>
    Private postdata As String = ""
    ''' <summary>
    ''' Index into connection_config for every lookup in this class. It stays -1 until the
    ''' constructor resolves it, and a packed request with a non-empty UID field replaces it.
    ''' </summary>
    Private connection_offset As Int32 = -1
    ''' <summary>
    ''' The mail window whose item the email dropdowns edit. When it is Nothing, the active
    ''' inspector at the moment of the notification is used instead.
    ''' </summary>
    Private Inspector As Microsoft.Office.Interop.Outlook.Inspector = Nothing
    ''' <summary>
    ''' The current type and action are read after navigation: by the title-change handler to choose
    ''' the email behaviour, and by the size store to build its key.
    ''' </summary>
    Private current_dropdown_type As eDROPDOWN_TYPE
    Private current_dropdown_action As eDROPDOWN_ACTION
    ''' <summary>
    ''' Requests deferred while the form is visible. They are replayed first-in first-out, one per
    ''' close.
    ''' </summary>
    Private queue As New List(Of DROPDOWN_QUEUE)
    ''' <summary>
    ''' A snapshot of every argument of the typed QueueDropdown overload, so a deferred call can be
    ''' replayed exactly.
    ''' </summary>
    Private Structure DROPDOWN_QUEUE
        Dim dropdown_type As eDROPDOWN_TYPE
        Dim dropdown_action As eDROPDOWN_ACTION
        Dim Record_Type As TALVINOR_Record_Type
        Dim Record_Id As String
        Dim Cross_Reference As TALVINOR_Record_Type
        Dim extra_args() As String
        Dim OnClosing As System.Action
    End Structure
    ''' <summary>
    ''' True only while Dropdown_FormClosing replays a queued item, so that call gets past the
    ''' queueing gate even though the form is still visible.
    ''' </summary>
    Private initiating_from_internal As Boolean
    ''' <summary>
    ''' Becomes True once a navigation has been dispatched. QueueDropdown checks it after its Select
    ''' to detect requests that matched no branch.
    ''' </summary>
    Private processed As Boolean = False
    Private check_post_load As eDROPDOWN_TYPE = eDROPDOWN_TYPE.NONE
    ''' <summary>
    ''' Closing callback of the dropdown now showing. It is invoked once at closing and then
    ''' cleared.
    ''' </summary>
    Private OnClosing As System.Action = Nothing

    ''' <summary>
    ''' Each step runs inside the Try block, so a failure is only logged. For example, if
    ''' Get_Connection_Offset throws, connection_offset stays -1 and Inspector stays Nothing.
    ''' </summary>
    Public Sub New(ByVal ParentForm As Form, ByVal web As WebBrowser_Control, ByVal LeaveOpen As Boolean, Optional ByVal UID As String = "", Optional ByVal Inspector As Microsoft.Office.Interop.Outlook.Inspector = Nothing)
        Try
            Me.ParentForm = ParentForm
            Me.ParentFormEvents = ParentForm
            Me.web = web
            Me.LeaveOpen = LeaveOpen
            connection_offset = Get_Connection_Offset(UID)
            Me.Inspector = Inspector
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Templates with [[NAME]] placeholders are filled by TALVINOR_Navigate. A placeholder is
    ''' filled only where it directly follows "name=" and an optional literal prefix. A relative
    ''' template is given the "/pcrbin/" prefix there and joined to the connection URL.
    ''' </summary>
    Const LINK_PICKER_PROFILE_TEMPLATE As String = "dropdown.exe?action=PROFILETEMPLATE&return=NOTIFYEXTERNAL"
    Const LINK_PICKER_FEEDBACK_TEMPLATE As String = "dropdown.exe?action=FEEDBACKTEMPLATE&return=NOTIFYEXTERNAL"

    Const LINK_PICKER_RECORD_COMPANY As String = "dropdown.exe?action=COM&subaction=DROPALL&return=NOTIFYEXTERNAL"
    Const LINK_PICKER_RECORD_CANDIDATE As String = "dropdown.exe?action=NAM&subaction=DROPALL&return=NOTIFYEXTERNAL"
    Const LINK_PICKER_RECORD_POSITION As String = "dropdown.exe?action=POS&subaction=DROPALL&return=NOTIFYEXTERNAL"

    Const LINK_PICKER_EMAIL_CANDIDATE As String = "addrbook.exe?i1=&i2=FROMHOT&action=OMAILPICKER&i4=&i5=&i6=ADD&i7=[[NOW]]&i8=TO&i9=&i10="

    ''' <summary>
    ''' QueueDropdown fills EXTRA_ARG1 here with a search type it builds itself, such as
    ''' "NAMECOMPANY" or "POSITIONX", not with the caller's extra arguments.
    ''' </summary>
    Const LINK_PICKER_ATTACHMENT As String = "scripts.exe?i1=&record_id=[[RECORD_ID]]&action=LIST3&i4=0&stype=[[EXTRA_ARG1]]&i6=&i7=&i8=&i9=&return=NOTIFYEXTERNAL"

    Const LINK_PICKER_ROLLUPLIST As String = "hotadd.exe?i=&i=&action=CUSTOM&PARENT=NOTIFYEXTERNAL&Record_Type=2"

    Const LINK_PICKER_POSITION_TEMPLATE As String = "dropdown.exe?action=POSITIONTEMPLATE&return=NOTIFYEXTERNAL"
    ''' <summary>
    ''' The "..." form expands to every extra argument from the third onward, each as another GUID
    ''' parameter. With extra_args {"R","Q","a","b"}, the GUID part becomes "GUID=a&amp;GUID=b";
    ''' with only two arguments it becomes "GUID=".
    ''' </summary>
    Const LINK_PICKER_POSITION_ATTACHLIST As String = "bulkres.exe?action=OUTLOOKATTACHLIST&mailtype=POSMAIL&joid=&recordset=[[EXTRA_ARG1]]&sql=[[EXTRA_ARG2]]&GUID=[[EXTRA_ARG3...]]"

    Const LINK_PICKER_SENDOUT_TEMPLATE As String = "dropdown.exe?action=SENDOUTTEMPLATE&return=NOTIFYEXTERNAL"
    Const LINK_PICKER_PLACEMENT_TEMPLATE As String = "dropdown.exe?action=PLACEMENTTEMPLATE&return=NOTIFYEXTERNAL"
    Const LINK_PICKER_SENDOUT_ATTACHLIST As String = "bulkres.exe?action=OUTLOOKATTACHLIST&mailtype=SMAIL&joid=&recordset=[[EXTRA_ARG1]]&sql=[[EXTRA_ARG2]]&GUID=[[EXTRA_ARG3...]]"

    Const LINK_PICKER_RESUMEROUTING_TEMPLATE As String = "dropdown.exe?action=RESUMEROUTINGTEMPLATE&return=NOTIFYEXTERNAL"
    Const LINK_PICKER_RESUMEROUTING_ATTACHLIST As String = "bulkres.exe?action=OUTLOOKATTACHLIST&mailtype=BULKRES&joid=&recordset=[[EXTRA_ARG1]]&sql=[[EXTRA_ARG2]]&GUID=[[EXTRA_ARG3...]]"

    ''' <summary>
    ''' Templates that repeat a placeholder, such as RECORD_ID twice in the position link or NOW
    ''' twice in the planner links, have every copy filled by the first match's Replace.
    ''' </summary>
    Const LINK_VIEWEDIT_COMPANY As String = "editco.exe?i=&i=[[RECORD_ID]]&i=Edit&i=[[NOW]]&i=4&i=5&i=6&i=7&i=8&i=9"
    Const LINK_VIEWEDIT_NAME As String = "editna.exe?i=&nameGUID=[[RECORD_ID]]&menuSelection=xyz&i=&i=&i=[[NOW]]&i=&i=0&i=0"
    Const LINK_VIEWEDIT_POSITION As String = "editjo.exe?i=&i=[[RECORD_ID]]&i=List&i=[[RECORD_ID]]&i=Edit&i=[[NOW]]&i=Edit&i=Edit&i=Edit"
    Const LINK_VIEWEDIT_SENDOUT As String = "sendout.exe?i1=&i2=&i3=Edit&i4=0&i5=[[RECORD_ID]]&i=[[NOW]]&i=Edit&i=Edit&i=Edit"
    Const LINK_VIEWEDIT_POSITION_TEMPLATE As String = "posmail.exe?p1=&p2=&p3=TEMPLATE&p4=0&p5=Edit&p6=[[NOW]]&p7=&p8=&p9=EDITJO&p10="
    Const LINK_VIEWEDIT_SENDOUT_TEMPLATE As String = "smail.exe?p1=&p2=&p3=TEMPLATE&p4=0&p5=Edit&p6=[[NOW]]&p7=&p8=&p9=EDITJO&p10="
    Const LINK_VIEWEDIT_PLACEMENT_TEMPLATE As String = "letter.exe?p1=&p2=&p3=MANAGELIST&p4=0&p5=&p6=[[NOW]]&p7=&p8=&init=Y&i10=&type=31"
    Const LINK_VIEWEDIT_RESUMEROUTING_TEMPLATE As String = "bulkres.exe?i1=&i2=&action=TEMPLATE&i4=0&i5=Edit&i6=[[NOW]]&i7=&i8=&i9=EDITJO&i10="
    Const LINK_VIEWEDIT_FEEDBACK_TEMPLATE As String = "feedback.exe?p1=&p2=&p3=&p4=&p5=&p6=[[NOW]]&p7=&p8=&p9=&p10="

    Const LINK_VIEWEDIT_ACTIVITIES_COMPANY As String = "coact.exe?i=&i=[[RECORD_ID]]&i=Edit&i=0i=4&i=5&i=6&i=[[NOW]]&i=8&i=9"
    Const LINK_VIEWEDIT_ACTIVITIES_CANDIDATE As String = "nameact.exe?i=&i=[[RECORD_ID]]&i=&i=NAME&i=&i=&i=&i=[[NOW]]&i=0&i=0"
    Const LINK_VIEWEDIT_ACTIVITIES_POSITION As String = "posact.exe?i=&i=[[RECORD_ID]]&i=&i=&i=&i=&i=&i=[[NOW]]&i=&i="

    Const LINK_VIEWEDIT_PLANNER_COMPANY As String = "hot.exe?i1=&i2=[[NOW]]&i3=[[NOW]]&i4=0&haction=LIST&code=[[EXTRA_ARG1]]&rolluptyp=COMPANIES&i8=FRAMES&i9=&taskid=[[RECORD_ID]]"
    Const LINK_VIEWEDIT_PLANNER_CANDIDATE As String = "hot.exe?i1=&i2=[[NOW]]&i3=[[NOW]]&i4=0&haction=LIST&code=[[EXTRA_ARG1]]&rolluptyp=NAMES&i8=FRAMES&i9=&taskid=[[RECORD_ID]]"
    ''' <summary>
    ''' The planner link takes its code from EXTRA_ARG1 and another value from EXTRA_ARG2, with the
    ''' record id as taskid.
    ''' </summary>
    Const LINK_VIEWEDIT_PLANNER As String = "planner.exe?i1=&formaction=SCHED&i3=EDITPLAN&i4=[[EXTRA_ARG1]]&i5=LIST&i6=[[EXTRA_ARG2]]&i7=NAMES&i8=FRAMES&i9=&taskid=[[RECORD_ID]]"

    Const LINK_VIEWEDIT_ROLLUP_COMPANY As String = "hot.exe?i1=&i2=[[NOW]]&i3=[[NOW]]&i4=0&haction=LIST&code=[[EXTRA_ARG1]]&rolluptyp=COMPANIES&i8=FRAMES&i9="
    Const LINK_VIEWEDIT_ROLLUP_CANDIDATES As String = "hot.exe?i1=&i2=[[NOW]]&i3=[[NOW]]&i4=0&haction=LIST&code=[[EXTRA_ARG1]]&rolluptyp=NAMES&i8=FRAMES&i9="
    Const LINK_VIEWEDIT_ROLLUP_POSITIONS As String = "hot.exe?i1=&i2=[[NOW]]&i3=[[NOW]]&i4=0&haction=LIST&code=[[EXTRA_ARG1]]&rolluptyp=POSITIONS&i8=FRAMES&i9="

    Const LINK_VIEWEDIT_RESUME_HEADERFOOTER As String = "rheader.exe?i1=[[SECUREUSER]]&i2=&i3=&i4=&i5=Edit&i6=[[NOW]]&i7=&i8=&i9=&i10="

    Const LINK_CREATE_ACTIVITY_COMPANY As String = "coact.exe?i=&i=[[RECORD_ID]]&i=Edit&i=0i=4&i=5&i=NEWACT&i=[[NOW]]&i=8&i=9"
    Const LINK_CREATE_ACTIVITY_CANDIDATE As String = "nameact.exe?i=&i=[[RECORD_ID]]&i=&i=&i=&i=NEWACT&i=[[NOW]]&i=8&i=0"
    Const LINK_CREATE_ACTIVITY_POSITION As String = "posact.exe?i=&i=[[RECORD_ID]]&i=&i=&i=&i=NEWACT&i=[[NOW]]&i=&i="

    Const LINK_CREATE_ADDR As String = "addrmail.asp?uid=&mid=&action=RESUME&level=0&offset=0&size=&dbid=&attname=FILE:[[RECORD_ID]]&src=OUTLOOK"
    ''' <summary>
    ''' The "talvinor:" prefix makes TALVINOR_Navigate pass the filled link to the program
    ''' registered for that scheme instead of a browser. No "/pcrbin/" prefix and no session id are
    ''' added; the link carries its own talvinor-id placeholder.
    ''' </summary>
    Const LINK_CREATE_ADDR_9 As String = "talvinor:action=addr&baseurl=[[URL]]&ver=[[CONTROLSVERSION]]&ver46=[[CONTROLSVERSION46]]&username=[[SECUREUSER]]&resumeUrl=FILE%3A[[RECORD_ID]]&data=&uid=[[UID]]&companyid=&companyname=&locale=[[LANGUAGE]]&pref11=[[PREF11]]&sec2=[[SEC2]]&talvinor-id=[[SESSIONID]]"
    Const LINK_CREATE_NAME As String = "message.exe?i1=&i2=&action=INSERTDB&email=[[RECORD_ID]]&i5=1&i6=1&i7=1&i8=&i9="

    ''' <summary>
    ''' EXTRA_ARG1 is appended after "Candidates." and EXTRA_ARG2 supplies the search text.
    ''' </summary>
    Const LINK_PICKER_SEARCHRESULTS_CANDIDATE As String = "name.exe?dropdowna=Candidates.[[EXTRA_ARG1]]&SEARCHIN=ALL&datainputa=[[EXTRA_ARG2]]&action=QUICKSEARCH"

    ''' <summary>
    ''' These absolute links are opened with web.Navigate directly. They skip placeholder filling
    ''' and get no session id appended.
    ''' </summary>
    Const LINK_HELP As String = "https://help.vendor.example/support/login"
    Const LINK_NOTICES As String = "https://www2.vendor.example/notices.htm"
    Const LINK_NEWFEATURES As String = "https://canvas.vendor.example"

    ''' <summary>
    ''' TALVINOR_Navigate chooses the navigation type from the template prefix and, for ordinary
    ''' links, from the estimated length.
    ''' </summary>
    Private Enum NAVTYPE
        [GET]
        [POST]
        [JAVASCRIPT]
        [LAUNCHER]
    End Enum
    ''' <summary>
    ''' The numeric values travel inside packed request strings and window-size keys, and Val reads
    ''' them back. Changing a value breaks existing packed strings and orphans stored sizes.
    ''' </summary>
    Public Enum eDROPDOWN_ACTION
        PICKER = 0
        VIEWEDIT = 1
        [CREATE] = 2
    End Enum
    ''' <summary>
    ''' These numbers also form part of the stored window-size key, for example "WINDOWSIZE_15_1"
    ''' for RECORD with VIEWEDIT. Renumbering therefore loses saved sizes.
    ''' </summary>
    Public Enum eDROPDOWN_TYPE
        NONE = 0
        ATTACHMENTS = 1
        ATTACHMENTS_GLOBAL = 2
        PROFILE_TEMPLATES = 3
        FEEDBACK_TEMPLATES = 4
        POSITION_TEMPLATES = 5
        POSITION_ATTACHLIST = 6
        SENDOUT_TEMPLATES = 7
        PLACEMENT_TEMPLATES = 8
        SENDOUT_ATTACHLIST = 9
        RESUMEROUTING_TEMPLATES = 10
        RESUMEROUTING_ATTACHLIST = 11
        ROLLUPLISTS = 12
        FEEDBACKLINKS = 13
        ADDR = 14
        RECORD = 15
        EMAIL = 16
        EMAIL_TO = 17
        EMAIL_CC = 18
        EMAIL_BCC = 19
        PLANNER = 20
        ACTIVITIES = 21
        SEARCHRESULTS = 22
        HELP = 23
        NOTICES = 24
        NEWFEATURES = 25
        RESUME_HEADERFOOTER = 27
    End Enum

    ''' <summary>
    ''' Unpacks a request in the format that Wrap_Dropdown_Parameters_Into_String produces: UID,
    ''' type, action, record type, record id, cross reference, then extra arguments. For example,
    ''' "|~|23|~|0|~||~||~|" splits into six fields and opens the HELP page, with Val("") giving 0
    ''' for the empty numeric fields. Fewer than six fields raise an index error, which is logged,
    ''' and nothing is queued.
    ''' </summary>
    Public Sub QueueDropdown(ByVal parameter As String, Optional ByVal OnClosing As System.Action = Nothing)
        Try
            Dim args() As String = Split(parameter, "|~|")
            ' An empty UID field keeps the connection chosen earlier, from the constructor or an
            ' earlier request.
            If Len(args(0)) > 0 Then connection_offset = Get_Connection_Offset(args(0))
            ' Val returns a Double, which is converted to the enum types. The fields from the
            ' seventh onward are handed on as extra arguments through Extensions.Slice.
            QueueDropdown(Val(args(1)), Val(args(2)), CType(Val(args(3)), TALVINOR_Record_Type), args(4), CType(Val(args(5)), TALVINOR_Record_Type), Extensions.Slice(args, 6, 100), OnClosing)
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' The gate first decides whether to run now or queue the request. The method then logs on,
    ''' resets the per-run state, and selects the title, size and link from the type, action and
    ''' record type. It checks that something was navigated and finally applies any stored window
    ''' size for this type/action pair.
    ''' </summary>
    Public Sub QueueDropdown(ByVal dropdown_type As eDROPDOWN_TYPE, ByVal dropdown_action As eDROPDOWN_ACTION, Optional ByVal Record_Type As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE, Optional ByVal Record_Id As String = "", Optional ByVal Cross_Reference As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE, Optional ByVal extra_args() As String = Nothing, Optional ByVal OnClosing As System.Action = Nothing)
        Try
            ' Static local, so the flag persists across calls on this instance. Only the first
            ' call runs at once. A later call from outside while the form is shown is just
            ' appended to the queue and runs when the form closes, one per close, in FIFO order;
            ' once the form is closed or hidden, a call runs at once again. Calls from
            ' Dropdown_FormClosing set initiating_from_internal to get past this gate.
            Static DropdownLogon As Boolean = True
            ' A deferred item keeps its own OnClosing, so each callback later runs when its own
            ' dropdown closes.
            If Not DropdownLogon And Not initiating_from_internal And ParentForm.Visible Then
                Dim item As DROPDOWN_QUEUE
                item.dropdown_type = dropdown_type
                item.dropdown_action = dropdown_action
                item.Record_Type = Record_Type
                item.Record_Id = Record_Id
                item.Cross_Reference = Cross_Reference
                item.extra_args = extra_args
                item.OnClosing = OnClosing
                queue.Add(item)
                Exit Sub
            End If
            DropdownLogon = False
            ' If logon fails, the method returns before any state is reset. The gate flag has
            ' already been cleared, so later calls made while the form is visible are queued.
            If Not TALVINORLogon(True) Then Exit Sub
            ' These fields are set only when the request actually runs, so a replayed item's
            ' callback replaces the one just invoked by the closing handler.
            Me.OnClosing = OnClosing
            current_dropdown_type = dropdown_type
            current_dropdown_action = dropdown_action
            ' Reset here so that a branch that navigates nowhere leaves it False and is reported
            ' below.
            processed = False
            ' Only the launcher branch and the external-browser path set this back to True.
            DoNotShow = False

            Select Case dropdown_type


                Case eDROPDOWN_TYPE.SEARCHRESULTS
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            ' Sizes set inside a branch apply only when no size is stored for this
                            ' type/action pair, because the stored size is applied after the
                            ' Select and overrides them.
                            ParentForm.Text = "View Matches"
                            ParentForm.Width = 1300
                            ParentForm.Height = 660
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    TALVINOR_Navigate(LINK_PICKER_SEARCHRESULTS_CANDIDATE, Record_Id, extra_args)
                            End Select
                    End Select

                Case eDROPDOWN_TYPE.ACTIVITIES
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.CREATE
                            ParentForm.Text = "Create Activity"
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                                    TALVINOR_Navigate(LINK_CREATE_ACTIVITY_COMPANY, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    TALVINOR_Navigate(LINK_CREATE_ACTIVITY_CANDIDATE, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                                    TALVINOR_Navigate(LINK_CREATE_ACTIVITY_POSITION, Record_Id, extra_args)
                            End Select
                        Case eDROPDOWN_ACTION.VIEWEDIT
                            ParentForm.Text = "View Activities"
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                                    TALVINOR_Navigate(LINK_VIEWEDIT_ACTIVITIES_COMPANY, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    TALVINOR_Navigate(LINK_VIEWEDIT_ACTIVITIES_CANDIDATE, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                                    TALVINOR_Navigate(LINK_VIEWEDIT_ACTIVITIES_POSITION, Record_Id, extra_args)
                            End Select
                    End Select

                Case eDROPDOWN_TYPE.RECORD
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.CREATE
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    ParentForm.Text = "Create Name Record"
                                    TALVINOR_Navigate(LINK_CREATE_NAME, Record_Id, extra_args)
                            End Select
                        Case eDROPDOWN_ACTION.VIEWEDIT
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                                    ParentForm.Text = "Company Record"
                                    TALVINOR_Navigate(LINK_VIEWEDIT_COMPANY, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    ParentForm.Text = "Name Record"
                                    TALVINOR_Navigate(LINK_VIEWEDIT_NAME, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                                    ParentForm.Text = "Position Record"
                                    TALVINOR_Navigate(LINK_VIEWEDIT_POSITION, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_SENDOUTS
                                    ParentForm.Text = "Sendout Record"
                                    TALVINOR_Navigate(LINK_VIEWEDIT_SENDOUT, Record_Id, extra_args)
                            End Select
                        Case eDROPDOWN_ACTION.PICKER
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                                    ParentForm.Text = "Select Company"
                                    TALVINOR_Navigate(LINK_PICKER_RECORD_COMPANY, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    ParentForm.Text = "Select Name"
                                    TALVINOR_Navigate(LINK_PICKER_RECORD_CANDIDATE, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                                    ParentForm.Text = "Select Position"
                                    TALVINOR_Navigate(LINK_PICKER_RECORD_POSITION, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_ROLLUPS
                                    ParentForm.Text = "Rollup Lists"
                                    TALVINOR_Navigate(LINK_PICKER_ROLLUPLIST, Record_Id, extra_args)
                            End Select
                    End Select
                Case eDROPDOWN_TYPE.EMAIL, eDROPDOWN_TYPE.EMAIL_TO, eDROPDOWN_TYPE.EMAIL_CC, eDROPDOWN_TYPE.EMAIL_BCC
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    ParentForm.Text = "Lookup Email"
                                    TALVINOR_Navigate(LINK_PICKER_EMAIL_CANDIDATE, Record_Id, extra_args)
                            End Select
                    End Select

                Case eDROPDOWN_TYPE.PLANNER
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.VIEWEDIT
                            ParentForm.Text = "View Planner"
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                                    TALVINOR_Navigate(LINK_VIEWEDIT_PLANNER_COMPANY, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    TALVINOR_Navigate(LINK_VIEWEDIT_PLANNER_CANDIDATE, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_NONE
                                    TALVINOR_Navigate(LINK_VIEWEDIT_PLANNER, Record_Id, extra_args)
                            End Select
                    End Select

                ' Builds the search type from the record type and the cross reference. For
                ' example, a candidate cross-referenced to a position with ATTACHMENTS_GLOBAL
                ' gives "NAMEPOSITIONX" and the title "Position Attachments (Global)".
                Case eDROPDOWN_TYPE.ATTACHMENTS, eDROPDOWN_TYPE.ATTACHMENTS_GLOBAL
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            Dim global_search_type As String = ""
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                                    global_search_type = "COMPANY"
                                    ParentForm.Text = "Company Attachments"
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    Select Case Cross_Reference
                                        Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                                            global_search_type = "NAMECOMPANY"
                                            ParentForm.Text = "Company Attachments"
                                        Case TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                                            global_search_type = "NAMEPOSITION"
                                            ParentForm.Text = "Position Attachments"
                                        Case Else
                                            global_search_type = "NAME"
                                            ParentForm.Text = "Candidate Attachments"
                                    End Select
                                Case TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                                    global_search_type = "POSITION"
                                    ParentForm.Text = "Position Attachments"
                            End Select
                            ' A record type not listed above leaves the search type empty. No
                            ' navigation happens, and the not-supported error below is raised.
                            If global_search_type <> "" Then
                                If dropdown_type = eDROPDOWN_TYPE.ATTACHMENTS_GLOBAL Then ParentForm.Text = ParentForm.Text & " (Global)"
                                ' The caller's extra arguments are replaced by a one-element
                                ' array, so the attachment link's EXTRA_ARG1 always receives the
                                ' built search type.
                                TALVINOR_Navigate(LINK_PICKER_ATTACHMENT, Record_Id, New String() {global_search_type & If(dropdown_type = eDROPDOWN_TYPE.ATTACHMENTS_GLOBAL, "X", "")})
                            End If
                    End Select

                Case eDROPDOWN_TYPE.ROLLUPLISTS
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            ParentForm.Text = "Rollup Lists"
                            TALVINOR_Navigate(LINK_PICKER_ROLLUPLIST, Record_Id, extra_args)
                        Case eDROPDOWN_ACTION.VIEWEDIT
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                                    TALVINOR_Navigate(LINK_VIEWEDIT_ROLLUP_COMPANY, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    TALVINOR_Navigate(LINK_VIEWEDIT_ROLLUP_CANDIDATES, Record_Id, extra_args)
                                Case TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                                    TALVINOR_Navigate(LINK_VIEWEDIT_ROLLUP_POSITIONS, Record_Id, extra_args)
                            End Select
                    End Select

                Case eDROPDOWN_TYPE.POSITION_TEMPLATES
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            ParentForm.Text = "Position Templates"
                            TALVINOR_Navigate(LINK_PICKER_POSITION_TEMPLATE, Record_Id, extra_args)
                        Case eDROPDOWN_ACTION.VIEWEDIT
                            ParentForm.Text = "Edit Position Templates"
                            TALVINOR_Navigate(LINK_VIEWEDIT_POSITION_TEMPLATE, Record_Id, extra_args)
                    End Select

                Case eDROPDOWN_TYPE.SENDOUT_TEMPLATES
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            ParentForm.Text = "Interview Templates"
                            TALVINOR_Navigate(LINK_PICKER_SENDOUT_TEMPLATE, Record_Id, extra_args)
                        Case eDROPDOWN_ACTION.VIEWEDIT
                            ParentForm.Text = "Edit Interview Templates"
                            TALVINOR_Navigate(LINK_VIEWEDIT_SENDOUT_TEMPLATE, Record_Id, extra_args)
                    End Select

                Case eDROPDOWN_TYPE.PLACEMENT_TEMPLATES
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            ParentForm.Text = "Placement Templates"
                            TALVINOR_Navigate(LINK_PICKER_PLACEMENT_TEMPLATE, Record_Id, extra_args)
                        Case eDROPDOWN_ACTION.VIEWEDIT
                            ParentForm.Text = "Edit Placement Templates"
                            TALVINOR_Navigate(LINK_VIEWEDIT_PLACEMENT_TEMPLATE, Record_Id, extra_args)
                    End Select

                Case eDROPDOWN_TYPE.PROFILE_TEMPLATES
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            ParentForm.Text = "Profile Templates"
                            TALVINOR_Navigate(LINK_PICKER_PROFILE_TEMPLATE, Record_Id, extra_args)
                    End Select

                Case eDROPDOWN_TYPE.FEEDBACK_TEMPLATES
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            ParentForm.Text = "Feedback Templates"
                            TALVINOR_Navigate(LINK_PICKER_FEEDBACK_TEMPLATE, Record_Id, extra_args)
                        Case eDROPDOWN_ACTION.VIEWEDIT
                            ParentForm.Text = "Edit Feedback Templates"
                            TALVINOR_Navigate(LINK_VIEWEDIT_FEEDBACK_TEMPLATE, Record_Id, extra_args)
                    End Select

                Case eDROPDOWN_TYPE.RESUMEROUTING_TEMPLATES
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            ParentForm.Text = "Resume Routing Templates"
                            TALVINOR_Navigate(LINK_PICKER_RESUMEROUTING_TEMPLATE, Record_Id, extra_args)
                        Case eDROPDOWN_ACTION.VIEWEDIT
                            ParentForm.Text = "Edit Resume Routing Templates"
                            TALVINOR_Navigate(LINK_VIEWEDIT_RESUMEROUTING_TEMPLATE, Record_Id, extra_args)
                    End Select

                Case eDROPDOWN_TYPE.ADDR
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.CREATE
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    ParentForm.Text = "Parse Resume"
                                    ' Version "9" goes through the launcher link and marks the
                                    ' form not to be shown. Other versions open the older link
                                    ' with use_captive_browser False, so IE_Navigate opens it in
                                    ' an external browser and sets DoNotShow itself.
                                    If connection_config(current_connection_offset).cred_api.TALVINORVersion = "9" Then
                                        TALVINOR_Navigate(LINK_CREATE_ADDR_9, Record_Id, extra_args)
                                        DoNotShow = True
                                    Else
                                        TALVINOR_Navigate(LINK_CREATE_ADDR, Record_Id, extra_args, False)
                                    End If
                            End Select
                    End Select

                Case eDROPDOWN_TYPE.POSITION_ATTACHLIST
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    ParentForm.Text = "Contact Attach List"
                                    TALVINOR_Navigate(LINK_PICKER_POSITION_ATTACHLIST, Record_Id, extra_args)
                            End Select
                    End Select

                Case eDROPDOWN_TYPE.SENDOUT_ATTACHLIST
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    ParentForm.Text = "Candidate Attach List"
                                    TALVINOR_Navigate(LINK_PICKER_SENDOUT_ATTACHLIST, Record_Id, extra_args)
                            End Select
                    End Select

                Case eDROPDOWN_TYPE.RESUMEROUTING_ATTACHLIST
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.PICKER
                            Select Case Record_Type
                                Case TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                                    ParentForm.Text = "Candidate Attach List"
                                    TALVINOR_Navigate(LINK_PICKER_RESUMEROUTING_ATTACHLIST, Record_Id, extra_args)
                            End Select
                    End Select

                ' HELP, NOTICES and NEWFEATURES bypass TALVINOR_Navigate, so they set processed
                ' themselves and get neither a session id nor placeholder filling.
                Case eDROPDOWN_TYPE.HELP
                    ParentForm.Width = 1000
                    ParentForm.Height = 850
                    ParentForm.Text = "PCRecruiter Help"
                    web.Navigate(LINK_HELP)
                    processed = True

                Case eDROPDOWN_TYPE.NOTICES
                    ParentForm.Width = 1000
                    ParentForm.Height = 850
                    ParentForm.Text = "PCRecruiter Notices"
                    web.Navigate(LINK_NOTICES)
                    processed = True

                Case eDROPDOWN_TYPE.NEWFEATURES
                    ParentForm.Width = 640
                    ParentForm.Height = 280
                    ParentForm.Text = "New Features"
                    web.Navigate(LINK_NEWFEATURES)
                    processed = True
                Case eDROPDOWN_TYPE.RESUME_HEADERFOOTER
                    Select Case dropdown_action
                        Case eDROPDOWN_ACTION.VIEWEDIT
                            ParentForm.Width = 1000
                            ParentForm.Height = 850
                            ParentForm.Text = "Edit Resume Header/Footer"
                            TALVINOR_Navigate(LINK_VIEWEDIT_RESUME_HEADERFOOTER, Record_Id, extra_args)
                    End Select

            End Select

            ' processed is set by TALVINOR_Navigate or by the HELP and NOTICES branches. An unmatched
            ' type/action pair, or an attachment picker for an unlisted record type, leaves it
            ' False. The raised error is caught below and logged, and the stored window size is
            ' not applied.
            If Not processed Then Err.Raise(1, , "DROPDOWN TYPE/ACTION NOT SUPPORTED: " & dropdown_type & "/" & dropdown_action)

            ' Reads the size that Dropdown_FormClosing stored as "width,height". For example,
            ' "800,600" under "WINDOWSIZE_15_1" resizes the form to 800 by 600, and "50,600" gives
            ' a width of 100. A value with no comma has UBound 0 and is ignored.
            Dim ws() As String = Split(PersistantValues.Retrieve("WINDOWSIZE_" & current_dropdown_type & "_" & current_dropdown_action, False), ",")
            If UBound(ws) > 0 Then
                ParentForm.Width = Math.Max(Val(ws(0)), 100)
                ParentForm.Height = Math.Max(Val(ws(1)), 100)
            End If
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Turns a link template into a navigation. It marks the request as processed and picks the
    ''' navigation type, then fills each "name=prefix[[TAG]]" placeholder with an encoded value. It
    ''' then either navigates, builds a self-submitting form, runs script on a blank page, or starts
    ''' the registered launcher. Because processed is set first, a failure later in this method is
    ''' only logged and is not reported as an unsupported type.
    ''' </summary>
    Private Sub TALVINOR_Navigate(ByVal link_template As String, ByVal Record_Id As String, ByVal extra_args() As String, Optional ByVal use_captive_browser As Boolean = True)
        Try
            ' Group 1 is the parameter name, group 2 the literal text between "=" and the tag, and
            ' group 3 the bracketed tag. For example, "attname=FILE:[[RECORD_ID]]" gives
            ' "attname", "FILE:" and "[[RECORD_ID]]". A tag not preceded by "name=" is never
            ' matched and so never filled.
            Dim TALVINOR_Subs As New Regex("([A-Z,0-9,\-_]+)=([^\&\[]*?)(\[\[[A-Z,0-9,_\.]+\]\])", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
            Dim m As Match
            Dim tag As String
            Dim replacement As String
            Dim Navigation_type As NAVTYPE = NAVTYPE.GET
            processed = True
            ' "javascript:" and "talvinor:" templates never switch to POST and never get the /pcrbin/
            ' prefix.
            If Left(link_template, 11) = "javascript:" Then
                Navigation_type = NAVTYPE.JAVASCRIPT
            ElseIf Left(link_template, 9) = "talvinor:" Then
                Navigation_type = NAVTYPE.LAUNCHER
            Else
                If Left(link_template, 1) <> "/" Then link_template = "/pcrbin/" & link_template
                ' The length is estimated before substitution, with a 256-character margin against
                ' a 2048 limit. For example, a URL of 40 characters, a template of 120, a record
                ' id of 10 and extra arguments of 1700 total 2126, so the request switches to
                ' POST.
                If Len(Join(extra_args, " ")) + Len(link_template) + Len(Record_Id) + Len(connection_config(connection_offset).URL) + 256 > 2048 Then
                    Navigation_type = NAVTYPE.POST
                End If
            End If
            m = TALVINOR_Subs.Match(link_template)
            While (m.Success)
                ' Strips the two bracket pairs from each side, so "[[NOW]]" (7 characters) gives
                ' Mid(x, 3, 3) = "NOW".
                tag = Mid(m.Groups(3).Value, 3, Len(m.Groups(3).Value) - 4)
                replacement = ""
                Select Case tag
                    Case "RECORD_ID"
                        ' POST values end up inside HTML attribute values of the generated form,
                        ' so they are HTML-encoded. GET values go into a query string, so they are
                        ' URL-encoded.
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(Record_Id), HttpUtility.UrlEncode(Record_Id))
                    Case "PREF11"
                        Dim x As Integer = User_Preferences(PCRAPI.UserPreferenceList.Use_Titles_Table_instead_of_On_The_Fly_Titles_Dropdown_Box)
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    Case "SEC2"
                        Dim x As Integer = User_Security(PCRAPI.UserSecurityList.Companies)
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    Case "CONTROLSVERSION"
                        Dim x = connection_config(connection_offset).cred_web.ControlsVersion
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    Case "CONTROLSVERSION46"
                        Dim x = connection_config(connection_offset).cred_web.ControlsVersion46
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    Case "BASEURL"
                        Dim x As String = connection_config(connection_offset).baseURL
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    Case "URL"
                        Dim x As String = connection_config(connection_offset).URL & "/PCRBIN"
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    Case "UID"
                        Dim x As String = connection_config(connection_offset).UID
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    Case "LANGUAGE"
                        Dim x = connection_config(connection_offset).cred_web.LanguageId
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    Case "NOW"
                        ' The "g" format is the short date plus short time of the current culture,
                        ' so the text differs by locale.
                        Dim x As String = Now().ToString("g")
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    Case "SECUREUSER"
                        Dim x = Get_TALVINOR_Username_From_Login(connection_config(connection_offset).user)
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    Case "SESSIONID"
                        Dim x = connection_config(connection_offset).cred_web.SessionId
                        replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(x), HttpUtility.UrlEncode(x))
                    ' Any tag not listed, and any EXTRA_ARG index with no matching argument, keeps
                    ' the empty replacement, so that placeholder is removed from the link.
                    Case Else
                        If Strings.Left(tag, 9) = "EXTRA_ARG" Then
                            ' EXTRA_ARG numbering starts at 1, so EXTRA_ARG1 reads extra_args(0).
                            ' A tag with no number gives Val = 0, which makes the index -1, and
                            ' the tag is skipped.
                            Dim Index As Int32 = Val(Mid(tag, 10)) - 1
                            If Index > -1 Then
                                If Mid(tag, 11, 3) = "..." Then
                                    While UBound(extra_args) >= Index
                                        ' The first value is placed where the tag stood. Each
                                        ' further value is prefixed with "&name=prefix", taken
                                        ' from groups 1 and 2, which repeats the parameter once
                                        ' per argument.
                                        replacement = If(replacement = "", "", replacement & "&" & m.Groups(1).Value & "=" & m.Groups(2).Value) & If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(extra_args(Index)), HttpUtility.UrlEncode(extra_args(Index)))
                                        Index += 1
                                    End While
                                Else
                                    If UBound(extra_args) >= Index Then replacement = If(Navigation_type = NAVTYPE.POST, HttpUtility.HtmlEncode(extra_args(Index)), HttpUtility.UrlEncode(extra_args(Index)))
                                End If
                            End If
                        End If
                End Select
                ' Replace changes every copy of the tag in the template. Matches are taken from
                ' the original string, so later copies of the same tag find nothing left to
                ' replace.
                link_template = link_template.Replace(m.Groups(3).Value, replacement)
                m = m.NextMatch()
            End While

            Select Case Navigation_type
                Case NAVTYPE.JAVASCRIPT
                    ' Mid from position 12 drops the 11-character "javascript:" prefix. The script
                    ' is run by the document-completed handler once the blank page has loaded.
                    postdata = "<script>" & Mid(link_template, 12) & "</script>"
                    Dim blank As String = connection_config(connection_offset).URL & "/pcrimg/blank.htm"
                    If use_captive_browser Then
                        web.Navigate(blank)
                    Else
                        IE_Navigate(blank)
                    End If
                Case NAVTYPE.LAUNCHER
                    Try
                        ' Reads the command registered for the "talvinor:" scheme under
                        ' HKEY_CLASSES_ROOT\TALVINOR\Shell\Open\Command. A missing key at any level
                        ' throws, and the message box below handles it. The whole filled link is
                        ' passed as one quoted argument.
                        Dim talvinorKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.ClassesRoot.OpenSubKey("TALVINOR")
                        Dim shellKey As Microsoft.Win32.RegistryKey = talvinorKey.OpenSubKey("Shell")
                        Dim openKey As Microsoft.Win32.RegistryKey = shellKey.OpenSubKey("Open")
                        Dim commandKey As Microsoft.Win32.RegistryKey = openKey.OpenSubKey("Command")
                        Dim sProgramPath As String = commandKey.GetValue("")
                        commandKey.Close()
                        openKey.Close()
                        shellKey.Close()
                        talvinorKey.Close()
                        ' Both the program path and the filled link are wrapped in quotes, so
                        ' spaces in either stay inside a single argument.
                        Shell("""" & sProgramPath & """ """ & link_template & """")
                    Catch
                        MsgBox("Please make sure the PCRecruiter Loader is installed properly to use this functionality.")
                    End Try
                Case NAVTYPE.POST
                    ' i is the position of "?" here and is later reused as the loop counter.
                    Dim i As Int32 = InStr(1, link_template, "?")
                    If i = 0 Then Err.Raise(1, , "Malformed URL: " & link_template)
                    ' The form action is the path before "?". It is relative, so it resolves
                    ' against the connection host of the blank page the form is written into.
                    Dim s As String = Left(link_template, i - 1)
                    ' Split at each "&" that does not start an entity of an HTML-encoded value,
                    ' such as "&amp;" or "&quot;".
                    Dim sa() As String = Regex.Split(Mid(link_template, i + 1), "&(?!#?\w+;)")
                    Dim sp() As String
                    postdata = "<form name=""f1"" action=""" & s & """>"
                    For i = 0 To UBound(sa)
                        ' Each piece is split at its first "=" only, so values that contain "="
                        ' stay whole. A piece without "=" is dropped, while "i=" becomes a field
                        ' named i with an empty value.
                        sp = Split(sa(i), "=", 2)
                        If UBound(sp) = 1 Then
                            ' Substituted values were already HTML-encoded above. Literal text
                            ' from the template is written into the attribute as it stands.
                            postdata = postdata & "<input type=""hidden"" name=""" & sp(0) & """ value=""" & sp(1) & """>"
                        End If
                    Next
                    ' The session id goes in as a hidden field, where the GET path would append it
                    ' to the query.
                    postdata = postdata & "<input type=""hidden"" name=""talvinor-id"" value=""" & HttpUtility.HtmlEncode(connection_config(connection_offset).cred_web.SessionId) & """>"
                    postdata = postdata & "</form><script>document.f1.submit();</script>"
                    ' The blank page is loaded first so that the document-completed handler can
                    ' write and submit the form held in postdata.
                    Dim blank As String = connection_config(connection_offset).URL & "/pcrimg/blank.htm"
                    If use_captive_browser Then
                        web.Navigate(blank)
                    Else
                        IE_Navigate(blank)
                    End If
                Case NAVTYPE.GET
                    ' The session id is always appended as talvinor-id, joined with "?" or "&"
                    ' depending on whether the link already has a query.
                    Dim s As String = connection_config(connection_offset).URL & link_template & If(InStr(1, link_template, "?") = 0, "?", "&") & "talvinor-id=" & HttpUtility.UrlEncode(connection_config(connection_offset).cred_web.SessionId)
                    If use_captive_browser Then
                        web.Navigate(s)
                    Else
                        IE_Navigate(s)
                    End If
            End Select

        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' The inverse of the string overload of QueueDropdown. Enum values are written as numbers. For
    ''' example, RECORD with VIEWEDIT, record id "123", extra_args {"a"} and an empty UID give
    ''' "|~|15|~|1|~|&lt;record type&gt;|~|123|~|&lt;cross reference&gt;|~|a". A field that itself
    ''' contains "|~|" shifts every later field when the string is split.
    ''' </summary>
    Public Shared Function Wrap_Dropdown_Parameters_Into_String(ByVal dropdown_type As eDROPDOWN_TYPE, _
                                                                ByVal dropdown_action As eDROPDOWN_ACTION, _
                                                       Optional ByVal Record_Type As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE, _
                                                       Optional ByVal Record_Id As String = "", _
                                                       Optional ByVal Cross_Reference As TALVINOR_Record_Type = TALVINOR_Record_Type.RECORD_TYPE_NONE, _
                                                       Optional ByVal extra_args() As String = Nothing, _
                                                       Optional ByVal TALVINOR_UID As String = "") As String
        Try
            Return TALVINOR_UID & "|~|" & dropdown_type & "|~|" & dropdown_action & "|~|" & Record_Type & "|~|" & Record_Id & "|~|" & Cross_Reference & "|~|" & Join(extra_args, "|~|")
        Catch ex As Exception
            Log_Error("")
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Each time the form appears, sets the inspector item types of the add-in module's mail
    ''' dropdown to olNone.
    ''' </summary>
    Private Sub frmDropdown_Shown(sender As Object, e As EventArgs) Handles ParentForm.Shown
        Try
            AddinModule_Ref.TALVINORMailDropdown.InspectorItemTypes = AddinExpress.OL.ADXOlInspectorItemTypes.olNone
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the browser to the client area plus 3 pixels across and 2 down, so the control
    ''' slightly overhangs the form. For example, an 800 by 600 client area gives an 803 by 602
    ''' control.
    ''' </summary>
    Private Sub frmPCRecruiter_Resize(sender As Object, e As EventArgs) Handles ParentForm.Resize
        Try
            Dim s As Size = ParentForm.ClientSize()
            s.Width = s.Width + 3
            s.Height = s.Height + 2
            web.Size = s
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the current callback, then either stores the size and replays the next queued request
    ''' in the same form, or hides or closes the form. The callback is cleared in the Finally block,
    ''' so it runs at most once even if it throws, and its exceptions are swallowed.
    ''' </summary>
    Private Sub Dropdown_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles ParentForm.FormClosing
        If OnClosing IsNot Nothing Then
            Try
                Try
                    OnClosing.Invoke()
                Catch
                End Try
            Finally
                OnClosing = Nothing
            End Try
        End If
        Try
            ' During a Windows shutdown the control is destroyed, and the size store and the queue
            ' are both skipped.
            If e.CloseReason = CloseReason.WindowsShutDown Then
                Try
                    web.Destroy()
                Catch
                End Try
                Exit Sub
            End If
            ' The size must be stored before the replay, because QueueDropdown overwrites the
            ' current type and action. Storing it afterwards would file the size under the next
            ' dropdown's key.
            PersistantValues.Store("WINDOWSIZE_" & current_dropdown_type & "_" & current_dropdown_action, Math.Max(ParentForm.Width, 100) & "," & Math.Max(ParentForm.Height, 100), False)
            If queue.Count > 0 Then
                ' The form is still visible here, so without this flag the replayed request would
                ' be queued again instead of run.
                initiating_from_internal = True
                QueueDropdown(queue(0).dropdown_type, queue(0).dropdown_action, _
                              queue(0).Record_Type, queue(0).Record_Id, _
                              queue(0).Cross_Reference, queue(0).extra_args, _
                              queue(0).OnClosing)
                initiating_from_internal = False
                ' The item is removed only after its replay, and the replay cannot add to the
                ' queue while the flag is set.
                queue.RemoveAt(0)
                ' Cancelling keeps the form open so it can show the replayed dropdown.
                e.Cancel = True
            Else
                ' Without LeaveOpen the close goes ahead and the form is disposed as usual. With
                ' it, the form is hidden and this instance stays usable.
                If LeaveOpen Then
                    e.Cancel = True
                    ParentForm.Hide()
                End If
                SetForegroundWindow(current_subject, False)
            End If
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the pending form or script once and clears it, so the page loaded by a form submit does
    ''' not run it again. The PORTALDROPDOWN event is registered on every completed document,
    ''' because each new page needs it.
    ''' </summary>
    Private Sub ParentFormEvents_OnDocumentCompleted() Handles ParentFormEvents.OnDocumentCompleted
        Try
            If Len(postdata) > 0 Then
                web.WebCommand(WebControlConsts.eFRAMES_PROCESSING.WEBCOMMAND_RUNJAVASCRIPT, postdata, "")
                postdata = ""
            End If
            web.WebCommand(WebControlConsts.eFRAMES_PROCESSING.WEBCOMMAND_REGISTEREVENT, "PORTALDROPDOWN", "")
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    Private Sub ParentFormEvents_OnDocumentTitleChanged() Handles ParentFormEvents.OnDocumentTitleChanged
        ' A static flag, shared across calls, that ignores title changes raised while a
        ' notification is still being handled, for example by closing the form or by sending the
        ' reply.
        Static NestLevel As Boolean = False
        Dim type As MailComposer.eRECIPIENT_TYPE
        If NestLevel Then Exit Sub
        Dim item As String
        Dim reply As String = ""
        NestLevel = True
        Try
            item = web.WebCommand(WebControlConsts.eFRAMES_PROCESSING.WEBCOMMAND_GETCURRENTEVENT, "", "")
            ' Only events that end in "~" are treated as notifications. The outer Finally still
            ' resets the flag on this early exit, but no reply is cleared for such events.
            If Right(item, 1) <> "~" Then Exit Sub
            Try
                Result = Process_TALVINOR_Notification(web)
                If Len(Result) > 0 Then
                    ' CLOSE is consumed here and cleared, so the caller finds Result empty.
                    If Result = "CLOSE" Then
                        Result = ""
                        ParentForm.Close()
                    Else
                        Select Case current_dropdown_type
                            Case eDROPDOWN_TYPE.EMAIL_TO, eDROPDOWN_TYPE.EMAIL_CC, eDROPDOWN_TYPE.EMAIL_BCC
                                ' The mail item comes from the supplied inspector, or otherwise
                                ' from whichever inspector is active when the notification
                                ' arrives.
                                Using composer As New MailComposer(If(Inspector Is Nothing, _
                                                                      OlApp.ActiveInspector().CurrentItem, _
                                                                      Inspector.CurrentItem), True, False)
                                    Select Case Result
                                        ' Sends the current text of the To, CC or BCC field back
                                        ' to the page as the reply.
                                        Case "RETRIEVE_RECIPIENTS"
                                            Select Case current_dropdown_type
                                                Case eDROPDOWN_TYPE.EMAIL_TO
                                                    reply = composer.To
                                                Case eDROPDOWN_TYPE.EMAIL_CC
                                                    reply = composer.CC
                                                Case eDROPDOWN_TYPE.EMAIL_BCC
                                                    reply = composer.BCC
                                            End Select
                                        Case Else
                                            Select Case current_dropdown_type
                                                Case eDROPDOWN_TYPE.EMAIL_TO
                                                    type = MailComposer.eRECIPIENT_TYPE.RECIPIENT_TO
                                                Case eDROPDOWN_TYPE.EMAIL_CC
                                                    type = MailComposer.eRECIPIENT_TYPE.RECIPIENT_CC
                                                Case eDROPDOWN_TYPE.EMAIL_BCC
                                                    type = MailComposer.eRECIPIENT_TYPE.RECIPIENT_BCC
                                            End Select
                                            Dim banned_address As Boolean = False
                                            ' The notification is "ADD.<address>||<name>",
                                            ' "DEL.<address>||<name>", or an unprefixed
                                            ' "<address>||<name>". It is split at the first "||"
                                            ' into at most two parts, and the name part is
                                            ' optional.
                                            Dim values() As String = Split(Result, "||", 2)
                                            Select Case Left(values(0), 4)
                                                Case "ADD."
                                                    values(0) = Mid(values(0), 5)
                                                    ' The ADD. branch and the unprefixed branch call
                                                    ' Add_Recipient identically except for the fifth
                                                    ' argument. The reply is "y" when the call returns
                                                    ' True and "n" otherwise.
                                                    reply = If(composer.Add_Recipient(type, _
                                                                              values(0), _
                                                                              If(UBound(values) > 0, values(1), ""), _
                                                                              "", _
                                                                              False, _
                                                                              True, _
                                                                              banned_address), "y", "n")
                                                Case "DEL."
                                                    values(0) = Mid(values(0), 5)
                                                    ' Removes by the second field when one is present,
                                                    ' otherwise by the first. The reply is always "n".
                                                    composer.Remove_Recipient(type, _
                                                                              If(UBound(values) > 0, values(1), values(0)), _
                                                                              "")
                                                    reply = "n"
                                                Case Else
                                                    reply = If(composer.Add_Recipient(type, _
                                                                         values(0), _
                                                                         If(UBound(values) > 0, values(1), ""), _
                                                                         "", _
                                                                         True, _
                                                                         True, _
                                                                         banned_address), "y", "n")
                                            End Select
                                            ' A failed add that Add_Recipient flagged as banned is
                                            ' reported as "bad" instead of "n".
                                            If reply = "n" AndAlso banned_address Then
                                                reply = "bad"
                                            End If
                                    End Select
                                End Using
                                ' Cleared so the caller never sees recipient traffic as a picked
                                ' result.
                                Result = ""
                            Case Else
                                ' For every other type, a notification closes the form and leaves
                                ' Result holding the picked value for the caller.
                                ParentForm.Close()
                                SetForegroundWindow(current_subject, False)
                        End Select
                    End If
                End If
            Catch ex As Exception
                Log_Error("")
            Finally
                ' Always acknowledges the notification, with an empty reply on the close paths and
                ' whatever reply was set on the email paths, even after an error.
                Clear_TALVINOR_Notification(web, reply)
            End Try
        Catch ex As Exception
            Log_Error("")
        Finally
            NestLevel = False
        End Try
    End Sub

    ''' <summary>
    ''' Opens the URL in the browser registered under the IEXPLORE.EXE App Paths entry, with normal
    ''' focus and the URL in quotes. It then sets DoNotShow, since the captive form has nothing to
    ''' show.
    ''' </summary>
    Private Sub IE_Navigate(ByVal url As String)
        ' THE FOLLOWING CODE GETS THE LOCATION IN REGISTRY OF IE
        Dim hive As RegistryKey = Registry.LocalMachine
        ' Reads the browser path from its App Paths entry. If the entry is missing this throws to
        ' TALVINOR_Navigate, which logs it, and DoNotShow stays False.
        Dim key As RegistryKey = hive.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\IEXPLORE.EXE")
        Dim sPath As String = key.GetValue("").ToString()
        key.Close()
        Shell(sPath & " """ & url & """", AppWinStyle.NormalFocus)
        DoNotShow = True
    End Sub

End Class
