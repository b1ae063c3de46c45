' Drives the add-in's TALVINOR browser pane. It sets menu captions in the user's language, turns
' menu choices into server URLs or dropdown windows, and acts on notification packets that the
' loaded page hands back. The string overload of Navigate_URL maps short module codes onto the
' enum overload, which logs on, builds a relative URL carrying the session id and either switches
' the pane in place or loads a wrapper page. Process_TALVINOR_Notification(web) reads a packet
' from the page and passes it to the string overload, which dispatches on its action element.
' While that overload runs, the module-level processing_external state is RUNNING, and
' Wait_For_External_Processing_To_Complete polls that state. Clear_TALVINOR_Notification sends a
' reply back to the page.
Imports System.Web

Module Navigate_TALVINOR
    ''' <summary>
    ''' States of the shared processing_external flag. The waiter sets PENDING, the packet handler
    ''' sets RUNNING and later NONE, and the waiter treats CANCELLED the same as NONE.
    ''' </summary>
    Public Enum eEXTERNAL_PROCESSING_STATE
        NONE
        CANCELLED
        RUNNING
        PENDING
    End Enum
    ''' <summary>
    ''' One value for the whole add-in. In this module only Wait_For_External_Processing_To_Complete
    ''' and Process_TALVINOR_Notification(packet) write it, and the waiter's loops depend on those
    ''' writes.
    ''' </summary>
    Private processing_external As eEXTERNAL_PROCESSING_STATE = eEXTERNAL_PROCESSING_STATE.NONE
    ''' <summary>
    ''' Numbering starts at 1, so 0 is not a member; every member has its own Case in the enum
    ''' overload of Navigate_URL.
    ''' </summary>
    Public Enum enumPCRmenu
        MyTALVINOR_Toolbar = 1
        Company_Toolbar
        Name_Toolbar
        Position_Toolbar
        Activities_Toolbar
        Schedule_Toolbar
        Rollup_Toolbar
        Letters_Toolbar
        Reports_Toolbar
        Analytics_Toolbar
        Contract_Toolbar
        System_Toolbar
        Email_Toolbar
        Help_Toolbar
        Logout_Toolbar
        Notices_Toolbar
        NewFeatures_Toolbar
    End Enum
    ''' <summary>
    ''' Relabels both the legacy command bar controls and the ribbon buttons in the current user
    ''' language. The Company and Position captions come from GetCom(0) and GetPos(0), not from
    ''' fixed words. The ribbon set also covers Analytics, Learning Center and Notices, which the
    ''' command bar set does not.
    ''' </summary>
    Public Sub Navigate_XLate()

        Try
            If TALVINORAuthentication.IsLoggedIn Then
                ' The language is set first so that every XLate call below translates into it; the
                ' whole block runs only after logon because the language id comes from cred_api.
                Call XLation.Set_Language(cred_api.LanguageId)

                ' DirectCast throws if a toolbar field does not hold an ADXCommandBarControl; the
                ' Catch then logs it and every later caption in this method keeps its old text.
                DirectCast(AddinModule_Ref.Toolbar_MyTALVINOR, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("MyTALVINOR", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Company, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate(GetCom(0), False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Name, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("Name", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Position, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate(GetPos(0), False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Activities, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("Activities", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Schedule, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("Schedule", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Rollups, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("Rollups", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Letters, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("Letters", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Reports, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("Reports", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Contract, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("Contract", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_System, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("System", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_PCRmail, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("TALVINOR Email", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Help, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("Help", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Config, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("Options", False, "", 0, False)
                DirectCast(AddinModule_Ref.Toolbar_Logout, AddinExpress.MSO.ADXCommandBarControl).Caption = XLate("Logout", False, "", 0, False)

                ' Ribbon captions are set separately from the command bar ones, so a new menu
                ' entry needs a line in both groups where both exist.
                AddinModule_Ref.AdxRibbonButton_MyTALVINOR.Caption = XLate("MyTALVINOR", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Company.Caption = XLate(GetCom(0), False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Name.Caption = XLate("Name", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Position.Caption = XLate(GetPos(0), False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Activities.Caption = XLate("Activities", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Schedule.Caption = XLate("Schedule", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Rollups.Caption = XLate("Rollups", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Letters.Caption = XLate("Letters", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Reports.Caption = XLate("Reports", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Analytics.Caption = XLate("Analytics", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Contract.Caption = XLate("Contract", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_System.Caption = XLate("System", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_TALVINORMail.Caption = XLate("TALVINOR Email", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Help.Caption = XLate("Help", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_LearningCenter.Caption = XLate("Learning Center", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Config.Caption = XLate("Options", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Logout.Caption = XLate("Logout", False, "", 0, False)
                AddinModule_Ref.AdxRibbonButton_Notices.Caption = XLate("Notices", False, "", 0, False)
            End If
        Catch
            ' Failures are logged here rather than raised to the caller, so a caption error does
            ' not interrupt whoever asked for the relabel.
            Call Log_Error("")
        End Try

    End Sub
    ''' <summary>
    ''' Maps the short module codes to menu items. Any other code, including an empty one, opens
    ''' MyTALVINOR.
    ''' </summary>
    Public Sub Navigate_URL(ByVal menutype As String, Optional createFrameset As Boolean = False)

        Try
            ' createFrameset is passed through unchanged. For example, "PJOB" opens
            ' Position_Toolbar, and "PLET" or "" falls to Case Else and opens MyTALVINOR.
            Select Case menutype
                Case "PCOM"
                    Call Navigate_URL(enumPCRmenu.Company_Toolbar, createFrameset)
                Case "PNAM"
                    Call Navigate_URL(enumPCRmenu.Name_Toolbar, createFrameset)
                Case "PJOB"
                    Call Navigate_URL(enumPCRmenu.Position_Toolbar, createFrameset)
                Case "PACT"
                    Call Navigate_URL(enumPCRmenu.Activities_Toolbar, createFrameset)
                Case "PSCH"
                    Call Navigate_URL(enumPCRmenu.Schedule_Toolbar, createFrameset)
                Case "PROL"
                    Call Navigate_URL(enumPCRmenu.Rollup_Toolbar, createFrameset)
                Case "PREP"
                    Call Navigate_URL(enumPCRmenu.Reports_Toolbar, createFrameset)
                Case Else
                    Call Navigate_URL(enumPCRmenu.MyTALVINOR_Toolbar, createFrameset)
            End Select
        Catch
            Call Log_Error("")
        End Try

    End Sub
    ''' <summary>
    ''' Opens a menu target. Except for Notices, it first needs a created browser pane and, except
    ''' for Logout, a successful logon. URL cases build a relative server path, fill its
    ''' placeholders and either switch the pane through WebCommand or load the Outlook.asp wrapper.
    ''' Help, Notices and NewFeatures show reusable dropdown windows instead, and Logout logs off.
    ''' </summary>
    Public Sub Navigate_URL(ByVal menutype As enumPCRmenu, Optional createFrameset As Boolean = False)
        ' Remembers the base URL seen on the previous call. When PCRlocationURL changes, for
        ' example after a switch of connection, the next navigation goes through the full wrapper
        ' page instead of an in-place pane switch.
        Static last_pane_url As String = ""
        Dim local_action As Boolean
        ' These forms are Static, so each dropdown window survives between calls and is brought
        ' back rather than rebuilt while it still works.
        Static my_dropdown As frmDropdown = Nothing
        Static system_dropdown As frmDropdown = Nothing
        Static newfeatures_dropdown As frmDropdown = Nothing
        Dim PCRURL As String

        'prevent dropdowns from opening while another browser event is being processed
        inOutlookEvent += 1
        ' Every Exit Try below still reaches the Finally, so the inOutlookEvent increment above is
        ' always undone.
        Try
            ' Notices skips both the pane check and the logon, so the notices window can open
            ' before the browser exists or while logged off.
            If menutype <> enumPCRmenu.Notices_Toolbar Then
                ' Without a browser control none of the URL paths can work, so the call is logged
                ' and abandoned.
                If TALVINORPane Is Nothing OrElse TALVINORPane.WebBrowser1 Is Nothing Then
                    Log_Error("Browser not created yet, skipping Navigate_URL=" & menutype.ToString)
                    Exit Try
                End If

                ' Logout skips logon so that its own Case can decide between logging off and
                ' logging on.
                If menutype <> enumPCRmenu.Logout_Toolbar Then
                    ' Only the first call that reaches this point passes True to TALVINORLogon.
                    ' The flag is cleared whether or not logon succeeds, so every later call
                    ' passes False.
                    Static first_login As Boolean = True
                    If Not TALVINORLogon(first_login) Then
                        first_login = False
                        Exit Try
                    Else
                        first_login = False
                        ' The pane is checked again because the logon call can leave TALVINORPane
                        ' empty.
                        If TALVINORPane Is Nothing Then
                            'above function may disable the addin for bad versions of TALVINOR
                            Exit Try
                        End If
                    End If
                End If
            End If

            ' local_action True means the base URL changed since the last call and forces the
            ' wrapper navigation below.
            local_action = False
            PCRURL = ""

            ' Example: a first call with base A sets last_pane_url to A and loads the wrapper. A
            ' second call with base A finds them equal, leaves local_action False and tries the
            ' in-place pane switch.
            If last_pane_url <> PCRlocationURL Then
                last_pane_url = PCRlocationURL
                local_action = True
            End If

            Select Case menutype
                Case enumPCRmenu.MyTALVINOR_Toolbar
                    ' Every URL is relative and ends with talvinor-id carrying the URL-encoded
                    ' session id from cred_web. These paths are never joined to PCRlocationURL
                    ' here; they go to the page through WebCommand or inside the wrapper's l
                    ' parameter.
                    PCRURL = "/pcrbin/welcome.exe?i=&i=&i=COMPANY&i=&i=Edit&i=&i=Edit&i=Edit&i=Edit&i=&formaction=FSDASHBOARD&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Company_Toolbar
                    PCRURL = "/pcrbin/company.exe?i=&i=&i=COMPANY&i=&i=Edit&i=&i=Edit&init=Y&i=Edit&i=&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Name_Toolbar
                    PCRURL = "/pcrbin/name.exe?i=&i=&i=NAME&i=&i=Edit&i=&i=Edit&i=Edit&init=Y&i=&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Position_Toolbar
                    PCRURL = "/pcrbin/position.exe?i=&i=&i=POSITION&i=&i=Edit&i=&i=Edit&i=Edit&init=Y&i=&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Activities_Toolbar
                    PCRURL = "/pcrbin/today.exe?i1=&i2=TABLE&i3=&i4=&i5=&i6=&i7=7232009112853&i8=&init=Y&i10=&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Schedule_Toolbar
                    ' [[SECUREUSER]] is a placeholder that the Replace step after the Select fills
                    ' with the URL-encoded SecureUser.
                    PCRURL = "/pcrbin/sched.exe?i1=&i2=INIT&i3=7232009112853&i4=[[SECUREUSER]]&i5=&i6=&i7=7232009112853&i8=&init=Y&i10=&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Rollup_Toolbar
                    PCRURL = "/pcrbin/hotform.exe?i1=&i2=7232009112853&i3=7232009112853&i4=0&i5=ROLLUP&i6=&i7=7232009112853&i8=&init=Y&formaction=DRAWROLLFORM&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Letters_Toolbar
                    PCRURL = "/pcrbin/letter.exe?action=LISTFRAME&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Reports_Toolbar
                    PCRURL = "/pcrbin/mnreport.exe?i=&i=TABLE&i=SYSTEM&i=&i=Edit&i=&i=Edit&i=Edit&init=Y&i=&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Analytics_Toolbar
                    PCRURL = "/pcrbin/dashboard.aspx?formaction=dashboard&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Contract_Toolbar
                    ' [[NOW]] is filled after the Select with the current time in the short "g"
                    ' date-time format, URL-encoded, at the moment of navigation.
                    PCRURL = "/pcrbin/contract.exe?i=&action=CONTRACTMENU&i=[[NOW]]&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.System_Toolbar
                    PCRURL = "/pcrbin/login.exe?i=&i=PWhold&i=SYSTEM&i=&i=Edit&i=&i=Edit&i=Edit&init=Y&i=128bit&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                Case enumPCRmenu.Email_Toolbar
                    PCRURL = "/pcrbin/inbox.exe?uid=&fld=FRAMESET&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId)

                ' The dropdown cases leave PCRURL empty, so nothing after the Select navigates for
                ' them.
                Case enumPCRmenu.Help_Toolbar
                    Try
                        ' On the first use my_dropdown is Nothing, so Show throws and the Catch
                        ' creates the form. The same happens if the form can no longer be shown.
                        ' Setting WindowState to Normal restores a minimized window before
                        ' Activate brings it forward.
                        my_dropdown.Show()
                        my_dropdown.WindowState = FormWindowState.Normal
                        my_dropdown.Activate()
                    Catch
                        my_dropdown = New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.HELP, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, "", Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, Nothing, False, "", Nothing)
                        my_dropdown.Show()
                    End Try

                Case enumPCRmenu.Notices_Toolbar
                    Try
                        system_dropdown.Show()
                        system_dropdown.WindowState = FormWindowState.Normal
                        system_dropdown.Activate()
                    Catch
                        ' Notices keeps its own Static form, separate from the Help one, so both
                        ' windows can be open at once.
                        system_dropdown = New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.NOTICES, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, "", Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, Nothing, False, "", Nothing)
                        system_dropdown.Show()
                    End Try

                Case enumPCRmenu.NewFeatures_Toolbar
                    Try
                        newfeatures_dropdown.Show()
                        newfeatures_dropdown.WindowState = FormWindowState.Normal
                        newfeatures_dropdown.Activate()
                    Catch
                        ' NewFeatures follows the same show-or-create pattern with its own Static
                        ' form.
                        newfeatures_dropdown = New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.NEWFEATURES, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.VIEWEDIT, Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, "", Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, Nothing, False, "", Nothing)
                        newfeatures_dropdown.Show()
                    End Try

                ' Logout leaves PCRURL empty, so nothing below runs. The pane shows a static image
                ' before TALVINORLogoff. When not logged in, this logs on and opens the startup screen
                ' instead.
                Case enumPCRmenu.Logout_Toolbar
                    If IsLoggedIn() Then
                        If TALVINORPane IsNot Nothing Then
                            ' The pane is pointed at a static image under the current base before
                            ' TALVINORLogoff runs.
                            TALVINORPane.WebBrowser1.Navigate(PCRlocationURL & "/pcrimg/header.gif")
                        End If
                        TALVINORLogoff()
                    Else
                        ' The nested call goes through the string overload, so the configured
                        ' startup screen code is mapped like any other module code. That call
                        ' raises and lowers inOutlookEvent in its own Finally.
                        If TALVINORLogon(False) Then Navigate_URL(connection_config(current_connection_offset).startupscreen, False)
                    End If

            End Select

            ' Only the cases that build a server URL get this far.
            If Len(PCRURL) > 0 Then
                ' The two placeholders are different, so the order of the nested Replace calls
                ' does not matter. URLs without placeholders pass through unchanged.
                PCRURL = Replace(Replace(PCRURL, "[[NOW]]", Web.HttpUtility.UrlEncode(Now.ToString("g"))), "[[SECUREUSER]]", Web.HttpUtility.UrlEncode(SecureUser))

                ' There are three outcomes. When createFrameset is True or the base changed, the
                ' wrapper is loaded. Otherwise WebCommand switches the pane in place, and the
                ' wrapper is still loaded if that command throws.
                If Not createFrameset Then
                    If local_action = False Then
                        Try
                            ' ADXFRAMES_SETPANE asks the page that is already loaded to show
                            ' PCRURL in its pane without reloading the whole frameset.
                            TALVINORPane.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.ADXFRAMES_SETPANE, PCRURL, "")
                        Catch
                            GoTo navigate_empty_url
                        End Try
                        GoTo navigate_done
                    End If
                End If
navigate_empty_url:
                ' PCRURL is encoded a second time as the l parameter. For example,
                ' "/pcrbin/letter.exe?action=LISTFRAME&talvinor-id=abc" travels as
                ' "%2fpcrbin%2fletter.exe%3faction%3dLISTFRAME%26talvinor-id%3dabc".
                TALVINORPane.WebBrowser1.Navigate(PCRlocationURL & "/pcrbin/Outlook.asp?user=" & Web.HttpUtility.UrlEncode(SecureUser) & "&l=" & Web.HttpUtility.UrlEncode(PCRURL) & "&talvinor-id=" & Web.HttpUtility.UrlEncode(cred_web.SessionId))
navigate_done:
                ' Both navigation paths end here, so the pane is activated whichever way the URL
                ' was delivered.
                TALVINORPane.Activate()
            End If
        Catch
            Call Log_Error("")
        Finally
            ' throttle_events is set to 0.5 on every exit from the method, alongside the counter
            ' decrement.
            throttle_events = 0.5
            inOutlookEvent -= 1
        End Try

    End Sub
    ''' <summary>
    ''' Reloads the detail frame by reading its current URL and setting the same URL again. With
    ''' check_for_module it reloads only when that text occurs in the URL, ignoring case. For
    ''' example, "company.exe" against ".../pcrbin/name.exe?..." gives InStr 0, so the method
    ''' returns without reloading.
    ''' </summary>
    Public Sub Refresh_Detail_Frame(Optional ByVal check_for_module As String = "")
        Dim oldurl As String
        Try
            oldurl = TALVINORPane.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.ADXFRAMES_GETPANE, "detailframe", "")
            If Len(check_for_module) > 0 Then
                If InStr(1, oldurl, check_for_module, vbTextCompare) = 0 Then Exit Sub
            End If
            TALVINORPane.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.ADXFRAMES_SETFRAME, "detailframe", oldurl)
        Catch
            Call Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Pulls pending packet text out of the page and hides the packet pane straight after reading
    ''' it. It returns an empty string when nothing was found or when the string overload handled
    ''' the packet. It returns the raw packet text when that overload returns False, which happens
    ''' only for an unknown action.
    ''' </summary>
    Public Function Process_TALVINOR_Notification(ByVal web As Extensions.WebBrowser_Control) As String
        Dim newpackets As String

        newpackets = ""
        Try
            ' An empty or invalid document gives an empty result without touching the page.
            If web Is Nothing OrElse web.IsDocumentValid = False Then Return ""

            newpackets = web.WebCommand(WebControlConsts.eFRAMES_PROCESSING.ADXFRAMES_FINDPANE, "packet", "")
            web.WebCommand(WebControlConsts.eFRAMES_PROCESSING.ADXFRAMES_HIDEPANE, "packet", "")

            If Len(newpackets) > 0 Then
                ' The string overload returns True even when handling throws, because it logs the
                ' error itself; only an unknown action leaves the packet text in the result.
                If Process_TALVINOR_Notification(newpackets) Then newpackets = ""
            End If
        Catch
            Call Log_Error("")
        End Try

        Return newpackets
    End Function
    ''' <summary>
    ''' Sends a reply to the page's response pane, defaulting to "true" when no response is given.
    ''' Trailing tildes are removed first, so "OK~~" is sent as "OK".
    ''' </summary>
    Public Sub Clear_TALVINOR_Notification(ByVal web As Extensions.WebBrowser_Control, Optional ByVal response As String = "")
        Dim newresponse As String
        Try
            If web Is Nothing OrElse web.IsDocumentValid = False Then Exit Sub
            If Len(response) = 0 Then response = "true"
            newresponse = response.TrimEnd("~"c)
            web.WebCommand(WebControlConsts.eFRAMES_PROCESSING.ADXFRAMES_RESPONDPANE, newresponse, "")
        Catch
            Call Log_Error("")
        End Try

    End Sub
    ''' <summary>
    ''' Blocks until externally triggered processing finishes, pumping messages so that the packet
    ''' handler can run meanwhile. timeout is in seconds and is checked in 100 ms steps. The result
    ''' is the final state: NONE after completion or timeout, or PENDING if the call started while
    ''' PENDING.
    ''' </summary>
    Public Function Wait_For_External_Processing_To_Complete(Optional ByVal timeout As Integer = 20) As eEXTERNAL_PROCESSING_STATE
        Dim counter As Integer

        Try
            ' Only an idle state is switched to PENDING. Process_TALVINOR_Notification moves it to
            ' RUNNING, which ends the first loop; a timeout puts it back to NONE. If the state is
            ' already PENDING on entry, neither loop runs and PENDING is returned.
            If processing_external = eEXTERNAL_PROCESSING_STATE.NONE OrElse processing_external = eEXTERNAL_PROCESSING_STATE.CANCELLED Then
                processing_external = eEXTERNAL_PROCESSING_STATE.PENDING
                counter = 0
                While processing_external = eEXTERNAL_PROCESSING_STATE.PENDING
                    ' With the default timeout of 20 the limit is 200 polls, about 20 seconds plus
                    ' time spent in DoEvents. A timeout of 0 resets the state to NONE on the first
                    ' check.
                    If counter >= timeout * 10 Then
                        processing_external = eEXTERNAL_PROCESSING_STATE.NONE
                        Exit While
                    End If
                    Call Sleep(100)
                    ' DoEvents lets queued events run on this thread; without it the handler that
                    ' switches the state to RUNNING could not run during the wait.
                    Call DoEvents(True, 0)
                    counter += 1
                End While
            End If
            ' This loop has no timeout. It ends only when Process_TALVINOR_Notification(packet)
            ' resets the state in its Finally.
            While processing_external = eEXTERNAL_PROCESSING_STATE.RUNNING
                Call Sleep(100)
                Call DoEvents(True, 0)
            End While
        Catch
            Call Log_Error("")
        End Try

        Wait_For_External_Processing_To_Complete = processing_external
    End Function
    ''' <summary>
    ''' Executes one external-API packet chosen by its action element. The actions compose mail,
    ''' find a stored message, build routing mail, fill attachments or recipients of the open
    ''' message, open or sync a contact, or request a calendar sync. It returns False only for an
    ''' unknown action. Errors are logged together with the packet and still return True.
    ''' </summary>
    Public Function Process_TALVINOR_Notification(ByVal packet As String) As Boolean
        Dim action As String
        Dim formletter As String
        Dim filename As String
        Dim content As String
        Dim i As Integer
        Dim xx As Integer
        Dim xxHTML As String
        Dim caName As String
        Dim caEmail As String
        Dim ccName As String
        Dim ccEmail As String
        Dim sdata As String
        Dim odata_array() As String
        Dim Records As Microsoft.Office.Interop.Outlook.Items
        Dim rid As String
        Dim ix As Integer
        Dim myresults As Microsoft.Office.Interop.Outlook.Results
        Dim myfolder As Microsoft.Office.Interop.Outlook.Folder
        Dim mynamespace As Microsoft.Office.Interop.Outlook.NameSpace
        Dim mysearch As Microsoft.Office.Interop.Outlook.Search
        Dim recordType As TALVINOR_Record_Type
        Dim recordId As String
        Dim headerfooter_flag As Boolean
        Dim candidate_only As Boolean
        Dim odata_array_jobseeker() As String
        Dim jobseeker_array() As String
        Dim joid As String
        Dim docType As String
        Dim OutlookExplorer As Microsoft.Office.Interop.Outlook.Inspector
        Dim attach_counter As Integer
        Dim mypcrconnection As TALVINOR_Connection_Config
        Dim attachment As String

        'the following code handles a partial implementation of the talvinor external api

        processing_external = eEXTERNAL_PROCESSING_STATE.RUNNING
        ' The Finally resets the cursor and sets processing_external back to NONE on every path,
        ' including the Return False for an unknown action, which releases any waiter's second
        ' loop.
        Try
            Call Cursor_HourGlass()

            action = HttpUtility.HtmlDecode(ParseXMLEx("action", packet, "", ""))
            Select Case action
                ' MAIL and EMAIL leave mail_usage at NONE. The other four are matched against the
                ' enum member names, so "RMAIL" selects eMAIL_USAGE.RMAIL.
                Case "MAIL", "EMAIL", "SMAIL", "RMAIL", "POSMAIL", "PLACEMAIL"
                    Dim mail_usage As eMAIL_USAGE = eMAIL_USAGE.NONE
                    Select Case action
                        Case eMAIL_USAGE.SMAIL.ToString
                            mail_usage = eMAIL_USAGE.SMAIL
                        Case eMAIL_USAGE.RMAIL.ToString
                            mail_usage = eMAIL_USAGE.RMAIL
                        Case eMAIL_USAGE.POSMAIL.ToString
                            mail_usage = eMAIL_USAGE.POSMAIL
                        Case eMAIL_USAGE.PLACEMAIL.ToString
                            mail_usage = eMAIL_USAGE.PLACEMAIL
                    End Select

                    ' The composer is disposed at End Using even when a step inside throws, and
                    ' the whole mail branch runs inside this block.
                    Using mymail As New MailComposer(mail_usage)

                    ' The address comes from the email element. Only when that is empty is toemail
                    ' read, and toemail may hold a display name with an angle-bracketed address.
                    caName = HttpUtility.HtmlDecode(ParseXMLEx("name", packet, "", ""))
                    caEmail = HttpUtility.HtmlDecode(ParseXMLEx("email", packet, "", ""))
                    If Len(caEmail) = 0 Then
                        caEmail = HttpUtility.HtmlDecode(ParseXMLEx("toemail", packet, "", ""))
                        If Len(caEmail) > 0 Then
                            Dim rx As New RegExp
                            Dim match() As String = Nothing

                            If rx.RegMatch(0, caEmail, "/^\s?(?:([^<]*)<\s?([\w\.\%\+\-]+?@[\w\%\+\-]+?\.[\w\.\%\+\-]+)\s?>|\""?([\w\.\%\+\-]+?@[\w\%\+\-]+?\.[\w\.\%\+\-]+))/i", match) >= 0 Then
                                caName = match(1)
                                caEmail = If(Len(match(2)) > 0, match(2), match(3))
                            End If
                        End If
                    End If
                    ccName = ""
                    ' The cc address gets the same split into name and address as toemail, but it
                    ' has no fallback element.
                    ccEmail = HttpUtility.HtmlDecode(ParseXMLEx("ccemail", packet, "", ""))
                    If Len(ccEmail) > 0 Then
                        Dim rx As New RegExp
                        Dim match() As String = Nothing

                        If rx.RegMatch(0, ccEmail, "/^\s?(?:([^<]*)<\s?([\w\.\%\+\-]+?@[\w\%\+\-]+?\.[\w\.\%\+\-]+)\s?>|\""?([\w\.\%\+\-]+?@[\w\%\+\-]+?\.[\w\.\%\+\-]+))/i", match) >= 0 Then
                            ccName = match(1)
                            ccEmail = If(Len(match(2)) > 0, match(2), match(3))
                        End If
                    End If

                    ' Val of a missing or non-numeric record_type yields 0 before CInt.
                    recordType = CInt(Val(ParseXMLEx("record_type", packet, "", "")))
                    recordId = ParseXMLEx("record_id", packet, "", "")
                    ' Without record_id, the first non-empty of joid, caid or coid supplies the id
                    ' and fixes the type. For example, joid "55" with caid "9" gives id "55" as a
                    ' position.
                    If Len(recordId) = 0 Then
                        recordId = ParseXMLEx("joid", packet, "", "")
                        If Len(recordId) > 0 Then
                            recordType = Structures.TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                        Else
                            recordId = ParseXMLEx("caid", packet, "", "")
                            If Len(recordId) > 0 Then
                                recordType = Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES
                            Else
                                recordId = ParseXMLEx("coid", packet, "", "")
                                If Len(recordId) > 0 Then
                                    recordType = Structures.TALVINOR_Record_Type.RECORD_TYPE_COMPANIES
                                End If
                            End If
                        End If
                    End If
                    ' If no record type has been set by now, the mail is filed against candidates.
                    If recordType = Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE Then recordType = Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES

                    mymail.Record_Type = recordType
                    mymail.Record_Id = recordId
                    mymail.Sendout_Id = ParseXMLEx("seid", packet, "", "")

                    mymail.Record_Email = caEmail

                    ' A recipient is added when either its name or its address is present. The
                    ' main recipient goes in with type 1 and the cc with type 2.
                    If Len(caEmail) > 0 OrElse Len(caName) > 0 Then

                        mymail.Add_Recipient(1, caName, caEmail, "", False, False, False)

                    End If
                    If Len(ccEmail) > 0 OrElse Len(ccName) > 0 Then
                        Call mymail.Add_Recipient(2, ccName, ccEmail, "", False, False, False)
                    End If

                    mymail.Subject = HttpUtility.HtmlDecode(ParseXMLEx("subject", packet, "", ""))

                    ' The body source depends on the action. SMAIL uses the sendout template,
                    ' POSMAIL uses the position template, and every other mail action uses a form
                    ' letter or the packet's own htmlbody.
                    Select Case action
                        Case eMAIL_USAGE.SMAIL.ToString
                            mymail.HtmlBody = ""

                            ' The message is displayed before the mail dropdown's current form is
                            ' fetched and given its picker request.
                            mymail.Display()

                            Dim dropdown_object As frmEmbeddedDropdown = CType(AddinModule_Ref.TALVINORMailDropdown.GetCurrentForm, frmEmbeddedDropdown)
                            ' The third item joins record id and sendout id with a pipe, for
                            ' example "12|34".
                            Call dropdown_object.QueueDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.SENDOUT_ATTACHLIST, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.PICKER, Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, "", Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, {"SENDPAGE", "", mymail.Record_Id & "|" & mymail.Sendout_Id})

                            Dim hwi_content As PCRAPI.HTMLWithImages
                            ' A two-step meter: step 1 before the server request and step 2 after
                            ' it. End Using closes it even if the template call throws.
                            Using frmwait = New frmMeter(False)
                                frmwait.Text = "Loading Template..."
                                frmwait.MeterMaximum = 2
                                frmwait.MeterUpdate(1)

                                hwi_content = mypcr.GetSendoutTemplate(cred_api, "", New PCRAPI.IdSet With {.SendoutId = mymail.Sendout_Id, .SuppressSignature = suppress_talvinor_user_email_signature})

                                frmwait.MeterUpdate(2)

                                mymail.Apply_Template("DEFAULT", hwi_content)
                            End Using

                        Case eMAIL_USAGE.POSMAIL.ToString
                            mymail.HtmlBody = ""

                            mymail.Display()

                            Dim dropdown_object As frmEmbeddedDropdown = CType(AddinModule_Ref.TALVINORMailDropdown.GetCurrentForm, frmEmbeddedDropdown)
                            Call dropdown_object.QueueDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.POSITION_ATTACHLIST, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.PICKER, Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, "", Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, {"SENDPAGE", "", mymail.Record_Id})

                            Dim hwi_content As PCRAPI.HTMLWithImages
                            Using frmwait = New frmMeter(False)
                                frmwait.Text = "Loading Template..."
                                frmwait.MeterMaximum = 2
                                frmwait.MeterUpdate(1)

                                hwi_content = mypcr.GetPositionTemplate(cred_api, "", New PCRAPI.IdSet With {.PositionId = mymail.Record_Id, .SuppressSignature = suppress_talvinor_user_email_signature})

                                frmwait.MeterUpdate(2)

                                mymail.Apply_Template("DEFAULT", hwi_content)
                            End Using

                        Case Else
                            ' A non-empty form_letter names the letter to fetch. The company,
                            ' candidate, job and sendout ids are read from that same element using
                            ' those key names.
                            formletter = ParseXMLEx("form_letter", packet, "", "")
                            If formletter <> "" Then
                                Dim formIds As New PCRAPI.IdSet
                                formIds.CompanyId = ParseXMLEx("form_letter", packet, "", "company_id")
                                formIds.CandidateId = ParseXMLEx("form_letter", packet, "", "candidate_id")
                                formIds.PositionId = ParseXMLEx("form_letter", packet, "", "job_id")
                                formIds.SendoutId = ParseXMLEx("form_letter", packet, "", "sendout_id")
                                formIds.SuppressSignature = suppress_talvinor_user_email_signature

                                Dim response As PCRAPI.HTMLWithImages
                                response = mypcr.GetFormLetter(cred_api, formletter, formIds)
                                ' The server's subject replaces the packet subject only when it is
                                ' non-empty.
                                If Len(response.Subject) > 0 Then mymail.Subject = response.Subject

                                mymail.Display()

                                ' A body without an "<html" tag is loaded as RTF and reduced to
                                ' text. Line feeds, tabs and four-space runs become line breaks,
                                ' and those become "<br />". For example, "Dear X", LF, TAB,
                                ' "Thanks" becomes "Dear X<br /><br />Thanks".
                                If InStr(1, response.HtmlBody, "<html", vbTextCompare) = 0 Then
                                    Dim formconvert As New System.Windows.Forms.RichTextBox
                                    formconvert.Rtf = response.HtmlBody
                                    mymail.HtmlBody = Replace(Replace(Replace(Replace(formconvert.Text, vbLf, vbCrLf), vbTab, vbCrLf), "    ", vbCrLf), vbCrLf, "<br />")
                                Else
                                    mymail.HtmlBody = response.HtmlBody
                                End If

                                ' Each image returned with the letter is attached inline under its
                                ' own file name.
                                For i = 0 To response.Images.Length - 1
                                    mymail.Add_Attachment_Inline(response.Images(i).FileName, response.Images(i).FileData, "", "", "")
                                Next

                                ' When any images came back, the body is set to the server's
                                ' HtmlBody as received, after the inline attachments have been
                                ' added.
                                If response.Images.Length > 0 Then
                                    mymail.HtmlBody = response.HtmlBody
                                End If
                            Else
                                mymail.Display()

                                content = HttpUtility.HtmlDecode(ParseXMLEx("htmlbody", packet, "", ""))
                                If Len(content) = 0 Then
                                    If ParseXMLEx("type", packet, "", "") = "BLINDED" Then
                                        ' The confidential id's "||" separators become ", ", so
                                        ' "A||B" gives "Confidential Id: A, B".
                                        content = "Confidential Id: " & Replace(mypcr.CreateConfidentialId(cred_api, mymail.Record_Id), "||", ", ")
                                    End If
                                End If
                                ' An empty content leaves whatever body the composer already has.
                                If Len(content) > 0 Then mymail.HtmlBody = content

                            End If
                    End Select

                    ' Reads attachment1, attachment2 and so on, up to 100, stopping at the first
                    ' without a filename. The meter is created only once at least one attachment
                    ' exists. An error is logged with the packet and ends this loop, but the
                    ' inline loop below still runs, and the Finally closes the meter.
                    Dim msgMeter As frmMeter = Nothing
                    Try
                        xx = 1
                        For xx = 1 To 100
                            filename = ParseXMLEx("attachment" & xx, packet, "", "filename")
                            If filename = "" Then Exit For
                            If msgMeter Is Nothing Then
                                msgMeter = New frmMeter(False)
                                msgMeter.MeterMaximum = 2
                            End If
                            ' Cancelling in the meter stops fetching; attachments already added
                            ' stay on the mail.
                            If msgMeter.ProcessCancelled Then Exit For

                            msgMeter.Text = "Retrieving Document: " & System.IO.Path.GetFileNameWithoutExtension(filename)
                            msgMeter.MeterUpdate(0)
                            xxHTML = HttpUtility.HtmlDecode(ParseXMLEx("attachment" & xx, packet, "", ""))
                            msgMeter.MeterUpdate(-1)
                            ' "[GET]" means the file must be fetched from the server. Only names
                            ' containing RESUME, ignoring case, are fetched, and any other "[GET]"
                            ' entry is passed over.
                            If xxHTML = "[GET]" Then
                                'here we assume a get is an unformatted resume request (not working on 
                                'anything other than this currently
                                If InStr(1, filename, "RESUME", vbTextCompare) > 0 Then
                                    Dim [resume] As PCRAPI.File
                                    ' Both flags are True only for the exact strings "BLINDED" and
                                    ' "HF" and are passed to GetResume in that order.
                                    Dim unblinded As Boolean = (If(ParseXMLEx("type", packet, "", "") <> "BLINDED", False, True))
                                    Dim headerfooter As Boolean = (If(ParseXMLEx("headerfooter", packet, "", "") <> "HF", False, True))

                                    ' The PDF checkbox on the new-mail ribbon decides whether the
                                    ' server returns PDF or the stored format.
                                    [resume] = mypcr.GetResume(cred_api, mymail.Record_Id, headerfooter, unblinded, If(AddinModule_Ref.AdxRibbonNewMailCheckBoxPDF.Pressed, PCRAPI.DocumentFormat.PDF, PCRAPI.DocumentFormat.Original))
                                    ' The server's file name is preferred, and the packet filename
                                    ' is used when the server returns none.
                                    mymail.Add_Attachment(If(Len([resume].FileName) = 0, filename, [resume].FileName), [resume].FileData, "", "")
                                End If
                            Else
                                'here we assume attachments are resumes, but that would be an incorrect assumption
                                'if we start getting outlooks other than resumes, since attachments would be covering
                                'both these and existing eMail html generation methods
                                headerfooter_flag = (If(ParseXMLEx("headerfooter", packet, "", "") <> "HF", False, True))
                                ' The packet text is converted to UTF-8 bytes first, because
                                ' AddHeaderFooter and Add_Attachment both take bytes.
                                Dim contentFromOutlookInBytes() As Byte = UTF16ToUTF8(xxHTML)
                                If headerfooter_flag Then
                                    contentFromOutlookInBytes = mypcr.AddHeaderFooter(cred_api, contentFromOutlookInBytes, True, True)
                                End If
                                mymail.Add_Attachment(filename, contentFromOutlookInBytes, "", "")
                            End If
                            msgMeter.MeterUpdate(-1)
                        Next
                    Catch exc As Exception
                        Log_Error(packet)
                    Finally
                        If msgMeter IsNot Nothing Then msgMeter.Close()
                    End Try

                    ' Inline parts follow the same numbering and stop rule as attachments. Each is
                    ' HTML-decoded, then converted to UTF-8 and attached inline under its
                    ' filename.
                    xx = 1
                    For xx = 1 To 100
                        content = ParseXMLEx("inline" & xx, packet, "", "filename")
                        If content = "" Then Exit For
                        mymail.Add_Attachment_Inline(content, UTF16ToUTF8(HttpUtility.HtmlDecode(ParseXMLEx("inline" & xx, packet, "", ""))), "", "", "")
                    Next


                    End Using
                Case "SEARCHEMAIL"
                    Dim myOutlookId() As String
                    ' outlookid1 is split at "][" into an id part and a time part. The id part may
                    ' carry a folder name before a slash: "[F/K" gives folder "F" and id "[K]",
                    ' and "[K" gives id "[K]" with no folder.
                    myOutlookId = Split(ParseXMLEx("outlookid1", packet, "", ""), "][")

                    Dim myOutlookId_array() As String = Split(Replace(Replace(myOutlookId(0), "[", ""), "]", ""), "/")
                    Dim myOutlookId_folder_optional As String = ""
                    Dim myOutlookId_id As String = ""
                    If UBound(myOutlookId_array) > 0 Then
                        myOutlookId_folder_optional = myOutlookId_array(0)
                        myOutlookId_id = "[" & myOutlookId_array(1) & "]"
                    Else
                        myOutlookId_id = "[" & myOutlookId_array(0) & "]"
                    End If



                    Dim myFindTime As Date
                    Dim myindex As Integer
                    ' The time part loses its last two characters before conversion. The search
                    ' then takes messages received within one minute either side of that time.
                    myFindTime = CVDate(Left(myOutlookId(1), Len(myOutlookId(1)) - 2))
                    myindex = 0
                    Dim mailItem As Microsoft.Office.Interop.Outlook.MailItem

                    ' The asynchronous wait below runs while this flag stays True; here only
                    ' cancellation clears it.
                    aSyncWaitFlag = True

                    mynamespace = OlApp.Session


                    ' acttype EMAIL searches Sent Items; anything else searches the Inbox,
                    ' optionally narrowed to the named folder.
                    myfolder = GetDefaultFolder(mynamespace, If(ParseXMLEx("acttype", packet, "", "").ToUpper = "EMAIL", Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail, Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox), myOutlookId_folder_optional)

                    ' The scope is the quoted folder path, the filter is the received-date window
                    ' in "g" format, and True includes subfolders.
                    mysearch = OlApp.AdvancedSearch("'" & FixWord(myfolder.FolderPath) & "'", "urn:schemas:httpmail:datereceived >= '" & myFindTime.AddMinutes(-1).ToString("g") & "' AND urn:schemas:httpmail:datereceived <= '" & myFindTime.AddMinutes(1).ToString("g") & "'", True)
                    ' The folder and namespace wrappers are released as soon as the search starts;
                    ' only the search and its results stay in use.
                    ReleaseComWrapper(myfolder)
                    ReleaseComWrapper(mynamespace)
                    myresults = mysearch.Results()
                    ' While an asynchronous search runs, results are checked as they arrive.
                    ' myindex counts items already examined, so each item is read once, and Items
                    ' is 1-based, hence the +1. The meter shows ten points per result, capped at
                    ' 90, so 4 results show 40 and 12 show 90.
                    If mysearch.IsSynchronous = False Then
                        Using aSyncMeter As New frmMeter(True)
                            aSyncMeter.Text = "Displaying Email For " & ParseXMLEx("name", packet, "", "")
                            Do While aSyncWaitFlag = True And aSyncMeter.ProcessCancelled = False
                                If myresults.Count * 10 > 90 Then
                                    aSyncMeter.MeterUpdate(90)
                                Else
                                    aSyncMeter.MeterUpdate(myresults.Count * 10)
                                End If
                                Call Sleep(100)
                                Call DoEvents(True, 0)
                                While myresults.Count > myindex And aSyncMeter.ProcessCancelled = False
                                    If myresults.Item(myindex + 1).Class = Microsoft.Office.Interop.Outlook.OlObjectClass.olMail Then
                                        mailItem = myresults.Item(myindex + 1)
                                        Try
                                            ' A message whose PCRID property cannot be read is
                                            ' skipped by the empty Catch and does not end the
                                            ' search.
                                            If Property_Value(mailItem.UserProperties, "PCRID") = myOutlookId_id Then
                                                mysearch.Stop()
                                                aSyncMeter.MeterUpdate(100)
                                                mailItem.Display()
                                                GoTo searchcomplete
                                            End If
                                        Catch
                                        End Try
                                    End If
                                    myindex += 1
                                End While
                            Loop
                            ' On cancel the search is stopped and the remaining scan and the
                            ' "cannot be located" message are both skipped.
                            If aSyncMeter.ProcessCancelled Then mysearch.Stop() : aSyncWaitFlag = False : GoTo searchcomplete
                        End Using
                    End If

                    ' Resumes after the last examined item. This covers a synchronous search,
                    ' where myindex is still 0, and results that arrived after the asynchronous
                    ' loop ended.
                    For ix = myindex + 1 To myresults.Count
                        If myresults.Item(ix).Class = Microsoft.Office.Interop.Outlook.OlObjectClass.olMail Then
                            mailItem = myresults.Item(ix)
                            Try
                                If Property_Value(mailItem.UserProperties, "PCRID") = myOutlookId_id Then
                                    mailItem.Display()
                                    GoTo searchcomplete
                                End If
                            Catch
                            End Try
                        End If
                    Next
                    ' Shown only when no result carries the wanted PCRID.
                    MsgBox("Email cannot be located.", MsgBoxStyle.MsgBoxSetForeground)
searchcomplete:

                Case "EMLROUTING", "BULKRES"

                    joid = ParseXMLEx("joid", packet, "", "")
                    ' SENDALL carries an sql element and SENDPAGE a comma list of GUIDS with outer
                    ' commas trimmed; for any other recordset sdata stays empty.
                    docType = ParseXMLEx("recordset", packet, "", "")
                    sdata = ""
                    Select Case docType
                        Case "SENDALL"
                            sdata = ParseXMLEx("sql", packet, "", "")
                        Case "SENDPAGE"
                            sdata = ParseXMLEx("GUIDS", packet, "", "").Trim(","c)
                        Case Else
                            'not handled
                    End Select

                    AddinModule_Ref.TALVINORMailDropdown.Enabled = True

                    Using mymail = New MailComposer(eMAIL_USAGE.RESUMEROUTING)

                        mymail.Subject = HttpUtility.HtmlDecode(ParseXMLEx("subject", packet, "", ""))

                        ' The routing template is loaded only when a position id is present;
                        ' otherwise the packet subject stands alone.
                        If Len(joid) > 0 Then
                            mymail.Record_Type = Structures.TALVINOR_Record_Type.RECORD_TYPE_POSITIONS
                            mymail.Record_Id = joid

                            Dim hwi_content As PCRAPI.HTMLWithImages
                            Using frmwait = New frmMeter(False)
                                frmwait.Text = "Loading Template..."
                                frmwait.MeterMaximum = 2
                                frmwait.MeterUpdate(1)

                                hwi_content = mypcr.GetResumeRoutingTemplate(cred_api, "", New PCRAPI.IdSet With {.PositionId = joid, .SuppressSignature = suppress_talvinor_user_email_signature})

                                If Len(joid) = 0 Then
                                    Dim rx As New RegExp
                                    hwi_content.Subject = rx.RegReplace(hwi_content.Subject, "/\[\[.*?\]\]/g", "")
                                    hwi_content.HtmlBody = rx.RegReplace(hwi_content.HtmlBody, "/\[\[.*?\]\]/g", "")
                                End If

                                mymail.Apply_Template("Default", hwi_content)
                            End Using
                        End If

                        ' The picker list holds docType at [0], the sql text at [1] for SENDALL,
                        ' and for SENDPAGE the GUIDs from [2] on. For example, SENDPAGE with
                        ' "g1,g2" gives {"SENDPAGE", "", "g1", "g2"}. For SENDALL the slots from
                        ' [2] stay Nothing.
                        Dim jobseeker_array_new() As String
                        jobseeker_array = Split(sdata, ",")
                        ReDim jobseeker_array_new(UBound(jobseeker_array) + 2)
                        jobseeker_array_new(0) = docType
                        jobseeker_array_new(1) = If(docType = "SENDALL", sdata, "")
                        If docType = "SENDPAGE" Then
                            For xx = 0 To UBound(jobseeker_array)
                                jobseeker_array_new(2 + xx) = jobseeker_array(xx)
                            Next
                        End If

                        mymail.Display()
                        Dim dropdown_object As frmEmbeddedDropdown
                        dropdown_object = CType(AddinModule_Ref.TALVINORMailDropdown.GetCurrentForm, frmEmbeddedDropdown)
                        Call dropdown_object.QueueDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RESUMEROUTING_ATTACHLIST, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.PICKER, Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, "", Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, jobseeker_array_new)

                    End Using
                Case "INSERTATTACHMENTS"
                    ' Works on the item in the active inspector and assumes it is a mail item; a
                    ' cast failure ends in the outer Catch. Current ROUTING attachments are first
                    ' moved to OLDROUTING. Each selected file is then moved back if already
                    ' present, or fetched, and whatever is left in OLDROUTING is deleted. The
                    ' result is that the mail carries exactly the selection and reuses files it
                    ' already had.
                    OutlookExplorer = OlApp.ActiveInspector
                    Using msgMeter = New frmMeter(True)
                        Using routingmail = New MailComposer(CType(OutlookExplorer.CurrentItem, Microsoft.Office.Interop.Outlook.MailItem), True, False)
                            ' The connection is looked up from the mail's UID, so fetches use that
                            ' connection's API and credentials, not the current connection's.
                            mypcrconnection = connection_config(Get_Connection_Offset(routingmail.UID))
                            attach_counter = 0
                            routingmail.Recategorize_Attachments("ROUTING", "OLDROUTING", "")
                            sdata = ParseXMLEx("selected", packet, "", "").Trim(","c)

                            ' Everything up to and including "|on" and one more character is
                            ' dropped. For example, "x|on,A|1,B|2" becomes "A|1,B|2".
                            ix = InStrRev(sdata, "|on")
                            If ix > 0 Then
                                sdata = Mid(sdata, ix + 4)
                            End If
                            odata_array = Split(sdata, ",")
                            jobseeker_array = Split(ParseXMLEx("selected2", packet, "", "").Trim(","c), ",")
                            headerfooter_flag = If(ParseXMLEx("headerfooter", packet, "", "").ToLower = "true", True, False)
                            candidate_only = If(ParseXMLEx("genericname", packet, "", "").ToLower = "true", True, False)
                            ' The meter allows one step for each entry in both lists.
                            msgMeter.MeterMaximum = UBound(odata_array) + 1 + (UBound(jobseeker_array) + 1)
                            If msgMeter.ProcessCancelled = False Then
                                For ix = 0 To UBound(odata_array)
                                    If odata_array(ix) <> "" Then
                                        If msgMeter.ProcessCancelled = True Then Exit For
                                        attach_counter += 1
                                        msgMeter.Text = "Adding Attachment(s)"
                                        msgMeter.MeterUpdate(-1)
                                        attachment = odata_array(ix)
                                        odata_array_jobseeker = Split(attachment, "|")
                                        ' Only the first six characters of each type are compared.
                                        ' BLINDR, RESUME, CURREN and ATTACH fetch a resume, and
                                        ' PROFIL fetches a stored attachment.
                                        Select Case Left(odata_array_jobseeker(0), 6)
                                            Case "BLINDR", "RESUME", "CURREN", "ATTACH"
                                                ' Any uppercase "B" in the type token selects the
                                                ' blinded resume, so "BLINDRESUME" is blinded and
                                                ' "RESUME" is not.
                                                If InStrRev(odata_array_jobseeker(0), "B") > 0 Then
                                                    ' The category key is the raw token followed by the
                                                    ' flag text. For example, "RESUME|42" with header
                                                    ' and footer becomes "RESUME|42True", and unblinded
                                                    ' keys also append candidate_only, as in
                                                    ' "RESUME|42TrueFalse". A changed option therefore
                                                    ' produces a new key, so the file is fetched again
                                                    ' instead of reused.
                                                    If routingmail.Count_Attachment("", "OLDROUTING", odata_array(ix) & headerfooter_flag) > 0 Then
                                                        routingmail.Recategorize_Attachments("OLDROUTING", "ROUTING", odata_array(ix) & headerfooter_flag)
                                                    Else
                                                        Dim psanswer As PCRAPI.File
                                                        ' A failed resume fetch is logged and skipped, and
                                                        ' the other selections continue.
                                                        Try
                                                            psanswer = mypcrconnection.API.GetResume(mypcrconnection.cred_api, odata_array_jobseeker(1), headerfooter_flag, True, If(AddinModule_Ref.AdxRibbonNewMailCheckBoxPDF.Pressed, PCRAPI.DocumentFormat.PDF, PCRAPI.DocumentFormat.Original))
                                                            routingmail.Add_Attachment(psanswer.FileName, psanswer.FileData, "ROUTING", odata_array(ix) & headerfooter_flag)
                                                        Catch
                                                            Log_Error("")
                                                        End Try
                                                    End If
                                                Else
                                                    If routingmail.Count_Attachment("", "OLDROUTING", odata_array(ix) & headerfooter_flag & candidate_only) > 0 Then
                                                        routingmail.Recategorize_Attachments("OLDROUTING", "ROUTING", odata_array(ix) & headerfooter_flag & candidate_only)
                                                    Else
                                                        Dim psanswer As PCRAPI.File
                                                        Try
                                                            psanswer = mypcrconnection.API.GetResume(mypcrconnection.cred_api, odata_array_jobseeker(1), headerfooter_flag, False, If(AddinModule_Ref.AdxRibbonNewMailCheckBoxPDF.Pressed, PCRAPI.DocumentFormat.PDF, PCRAPI.DocumentFormat.Original))
                                                            If candidate_only Then
                                                                ' A generic name keeps only the extension, so
                                                                ' "cv_123.pdf" becomes "Resume.pdf".
                                                                psanswer.FileName = "Resume" & IO.Path.GetExtension(psanswer.FileName)
                                                            End If
                                                            routingmail.Add_Attachment(psanswer.FileName, psanswer.FileData, "ROUTING", odata_array(ix) & headerfooter_flag & candidate_only)
                                                        Catch exc As Exception
                                                            Log_Error("")
                                                        End Try
                                                    End If
                                                End If
                                            ' This branch has no local Catch. A failed
                                            ' GetAttachment therefore ends the whole action in the
                                            ' outer Catch, before the OLDROUTING delete at the
                                            ' end.
                                            Case "PROFIL"
                                                If routingmail.Count_Attachment("", "OLDROUTING", odata_array(ix)) > 0 Then
                                                    routingmail.Recategorize_Attachments("OLDROUTING", "ROUTING", odata_array(ix))
                                                Else
                                                    Dim psanswer As PCRAPI.File
                                                    psanswer = mypcrconnection.API.GetAttachment(mypcrconnection.cred_api, odata_array_jobseeker(1))
                                                    routingmail.Add_Attachment(psanswer.FileName, psanswer.FileData, "ROUTING", odata_array(ix))
                                                End If
                                            Case Else
                                        End Select
                                    End If
                                Next
                            End If
                            If msgMeter.ProcessCancelled = False Then
                                For ix = 0 To UBound(jobseeker_array)
                                    If jobseeker_array(ix) <> "" Then
                                        If msgMeter.ProcessCancelled = True Then Exit For
                                        attach_counter += 1
                                        msgMeter.Text = "Adding Attachment(s)"
                                        ' Each entry holds ids after "[attachmentlist]" separated
                                        ' by "||". For example, "X[attachmentlist]a1||a2" yields
                                        ' a1 and a2, each keyed by its own id.
                                        odata_array = Split(jobseeker_array(ix), "[attachmentlist]")
                                        odata_array_jobseeker = Split(odata_array(1), "||")
                                        For i = 0 To UBound(odata_array_jobseeker)
                                            If odata_array_jobseeker(i) <> "" Then
                                                If routingmail.Count_Attachment("", "OLDROUTING", odata_array_jobseeker(i)) > 0 Then
                                                    routingmail.Recategorize_Attachments("OLDROUTING", "ROUTING", odata_array_jobseeker(i))
                                                Else
                                                    Dim psanswer As PCRAPI.File

                                                    psanswer = mypcrconnection.API.GetAttachment(mypcrconnection.cred_api, odata_array_jobseeker(i))
                                                    routingmail.Add_Attachment(psanswer.FileName, psanswer.FileData, "ROUTING", odata_array_jobseeker(i))
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                            ' Anything still in OLDROUTING was not selected again and is removed.
                            routingmail.Delete_Attachments("", "OLDROUTING", "")
                        End Using
                    End Using
                    ReleaseComWrapper(OutlookExplorer)

                ' Replaces the bulk recipients of the open message with the selection.
                Case "INSERTRECIPIENTS"
                    OutlookExplorer = OlApp.ActiveInspector
                    Using thismail = New MailComposer(CType(OutlookExplorer.CurrentItem, Microsoft.Office.Interop.Outlook.MailItem), True, False)
                        odata_array = Split(ParseXMLEx("selected", packet, "", "").Trim(","c), ",")
                        thismail.Clear_Recipients(MailComposer.eRECIPIENT_TYPE.RECIPIENT_BULK)
                        For ix = 0 To UBound(odata_array)

                            If Len(odata_array(ix)) > 0 Then
                                ' A leading "CONTACT|" or "CANDIDATE|" is stripped. The rest is
                                ' split on "[]" into id, name and address, so "CONTACT|7[]N[]E"
                                ' adds name N and address E with id 7 as type 4. Entries with
                                ' fewer than three parts are logged and skipped.
                                If Left(odata_array(ix), 8) = "CONTACT|" Then
                                    odata_array(ix) = Mid(odata_array(ix), 9)
                                ElseIf Left(odata_array(ix), 10) = "CANDIDATE|" Then
                                    odata_array(ix) = Mid(odata_array(ix), 11)
                                End If
                                jobseeker_array = Split(odata_array(ix), "[]")
                                If UBound(jobseeker_array) < 2 Then
                                    Log_Error("Additional Recipient MalFormed: " & odata_array(ix))
                                Else
                                    thismail.Add_Recipient(4, jobseeker_array(1), jobseeker_array(2), jobseeker_array(0), False, False, False)
                                End If
                            End If
                        Next
                    End Using
                    ReleaseComWrapper(OutlookExplorer)

                Case "CONTACT"
                    ' Allowed when Data_Transfer is 1 or 2 or Administrator is 1; any other user
                    ' only gets a log entry.
                    If User_Security(PCRAPI.UserSecurityList.Data_Transfer) = 1 Or User_Security(PCRAPI.UserSecurityList.Data_Transfer) = 2 Or User_Security(PCRAPI.UserSecurityList.Administrator) = 1 Then
                        Dim mycontact As ContactComposer = Nothing
                        Dim ExtTALVINORConnectionContactRecord As Microsoft.Office.Interop.Outlook.ContactItem = Nothing
                        Try

                            rid = ParseXMLEx("record_id", packet, "", "")
                            Dim MyEmail = HttpUtility.HtmlDecode(ParseXMLEx("email", packet, "", ""))

                            Dim MergeOutlookWithTALVINOR As Boolean = False

                            ' Err.Raise lands in the Catch below, which logs the packet; no
                            ' contact is shown.
                            If Len(rid) = 0 Then Err.Raise(1, , "Candidate Id Is Empty")

                            Using msgMeter As New frmMeter(False)
                                msgMeter.Text = "Displaying contact " & ParseXMLEx("name", packet, "", "")
                                msgMeter.MeterMaximum = 2
                                msgMeter.MeterUpdate(-1)

                                mynamespace = OlApp.Session
                                myfolder = mynamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts)
                                Records = myfolder.Items

                                ' Lookups run in order: the PCRrecordid named property, then the
                                ' customer id field, then the packet email when one is given.
                                ' FixWord is applied to each value placed inside the quoted
                                ' filter.
                                ExtTALVINORConnectionContactRecord = Records.Find("@SQL=""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/PCRrecordid"" = '" & FixWord(rid) & "'")

                                If ExtTALVINORConnectionContactRecord Is Nothing Then
                                    ExtTALVINORConnectionContactRecord = Records.Find("@SQL=""urn:schemas:contacts:customerid"" = '" & FixWord(rid) & "'")
                                End If

                                If ExtTALVINORConnectionContactRecord Is Nothing AndAlso Len(MyEmail) > 0 Then
                                    'try finding talvinor record by email

                                    ExtTALVINORConnectionContactRecord = Records.Find("@SQL=""http://schemas.microsoft.com/mapi/id/{00062004-0000-0000-C000-000000000046}/8084001f"" = '" & FixWord(MyEmail) & "'")
                                    ' A contact found only by email is used solely when it has no
                                    ' UID, in which case it is flagged for merging. Otherwise the
                                    ' match is dropped and a new contact is built from the
                                    ' candidate.
                                    If Not ExtTALVINORConnectionContactRecord Is Nothing Then
                                        mycontact = New ContactComposer(ExtTALVINORConnectionContactRecord, False)
                                        If Len(mycontact.UID) = 0 Then
                                            MergeOutlookWithTALVINOR = True
                                        Else
                                            ExtTALVINORConnectionContactRecord = Nothing
                                        End If
                                        mycontact.Dispose()
                                    End If
                                End If

                                ' The COM wrappers are released before the contact composer is
                                ' built; ExtTALVINORConnectionContactRecord is still held.
                                ReleaseComWrapper(Records)
                                ReleaseComWrapper(myfolder)
                                ReleaseComWrapper(mynamespace)

                                ' With no usable match, a new contact for the current connection
                                ' is built and filled from the candidate record.
                                If ExtTALVINORConnectionContactRecord Is Nothing Then
                                    mycontact = New ContactComposer(connection_config(current_connection_offset).UID, rid)
                                    mycontact.Copy_TALVINORCandidateToContact(True)
                                Else
                                    mycontact = New ContactComposer(ExtTALVINORConnectionContactRecord, True)
                                    Dim sync_status As Structures.eCONTACT_SYNCSTATUS
                                    ' A merge always goes through the merge dialog as
                                    ' NOT_SYNCED_BUT_EMAIL_EXISTS; other contacts use their
                                    ' computed sync status.
                                    If MergeOutlookWithTALVINOR = True Then
                                        sync_status = Structures.eCONTACT_SYNCSTATUS.NOT_SYNCED_BUT_EMAIL_EXISTS
                                    Else
                                        sync_status = mycontact.SyncStatus()
                                    End If
                                    Select Case sync_status
                                        Case Structures.eCONTACT_SYNCSTATUS.NOT_SYNCED_BUT_EMAIL_EXISTS, Structures.eCONTACT_SYNCSTATUS.OUTLOOK_NEWER
                                            ' In both copy directions a merged contact is first
                                            ' linked by setting Candidate_Id to rid. Cancelling
                                            ' leaves through Exit Try, so the Finally disposes the
                                            ' composer without displaying the contact.
                                            Dim MatchingTALVINORContact As New frmMergeRecord(mycontact, sync_status, False)
                                            Select Case MatchingTALVINORContact.result
                                                Case frmMergeRecord.eRESULT.COPY_OUTLOOK_TO_TALVINOR
                                                    If MergeOutlookWithTALVINOR Then
                                                        mycontact.Candidate_Id = rid
                                                        mycontact.Copy_ContactToTALVINOR(True)
                                                    End If
                                                    mycontact.SyncNextSave = True
                                                Case frmMergeRecord.eRESULT.COPY_TALVINOR_TO_OUTLOOK
                                                    If MergeOutlookWithTALVINOR Then
                                                        mycontact.Candidate_Id = rid
                                                        mycontact.Save()
                                                    End If
                                                    mycontact.Copy_TALVINORCandidateToContact(False)
                                                    mycontact.SyncNextSave = True
                                                Case Else
                                                    'cancelled
                                                    Exit Try
                                            End Select
                                        ' TALVINOR newer refreshes the contact from the candidate.
                                        ' IDENTICAL only marks the next save for syncing, and any
                                        ' other status changes nothing.
                                        Case Structures.eCONTACT_SYNCSTATUS.TALVINOR_NEWER
                                            mycontact.Copy_TALVINORCandidateToContact(False)
                                            mycontact.SyncNextSave = True
                                        Case Structures.eCONTACT_SYNCSTATUS.IDENTICAL
                                            mycontact.SyncNextSave = True
                                        Case Else
                                            'no sync mechanism available
                                    End Select
                                End If
                                msgMeter.MeterUpdate(-1)
                                ' The contact is displayed only after every sync choice has been
                                ' applied.
                                mycontact.Display()
                            End Using

                        Catch
                            Log_Error(packet)
                        Finally
                            ' The composer is disposed on every path, including a cancelled merge
                            ' and an error.
                            If mycontact IsNot Nothing Then mycontact.Dispose()
                        End Try
                    Else
                        Log_Error("User does not have sufficient candidate/contact export/sync permissions.")
                    End If

                Case "CALENDARSYNC"
                    Dim extTALVINORConnection As Integer
                    ' An unknown uid gives -1, and then nothing happens. Nothing happens either
                    ' when no sync object exists; otherwise the connection offset is handed to it
                    ' after a one-second pause.
                    extTALVINORConnection = Get_Connection_Offset(ParseXMLEx("uid", packet, "", ""))
                    If extTALVINORConnection > -1 Then
                        If _SyncOutlook IsNot Nothing Then
                            Call Sleep(1000)
                            _SyncOutlook.syncnow_connection_offset = extTALVINORConnection
                        End If
                    End If
                    'whether this is AUTOSYNC, or syncnow, just call syncnow
                Case Else
                    'unhandled request
                    Return False
            End Select
        Catch exc As Exception
            ' The packet is logged with the error, and the function still returns True below.
            Log_Error(packet)
        Finally
            Call Cursor_Arrow()
            processing_external = eEXTERNAL_PROCESSING_STATE.NONE
        End Try

        ' Every known action returns True, whether or not its work succeeded.
        Return True
    End Function
End Module
