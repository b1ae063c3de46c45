' Signs in to one or more configured remote database connections over a SOAP web service and keeps
' the add-in's toolbar, ribbon and database dropdown in step with the result. Connection settings
' are loaded by offset from PersistantValues into the shared connection_config array.
' TALVINORLogonAll or TALVINORLogon pass those entries to the offset-based TALVINORLogon_, which
' prompts for passwords and retries, and that calls the private overload, which builds the client,
' logs on API and web credentials and reads server settings. A connection counts as logged in when
' its credentials carry a session id, so the logoff routines and failure paths set credentials to
' Nothing. Assigning TALVINOR_Authentication_State refreshes captions and rebuilds the dropdown,
' and the single logon and both logoff routines assign it.
Imports System.Runtime.InteropServices
Imports System.ServiceModel
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.Net.Security
Imports System.Text
Imports System.ServiceModel.Channels
Imports Outlook = Microsoft.Office.Interop.Outlook

Friend Module TALVINORAuthentication
    ''' <summary>
    ''' Cached result of GetUserSecuritiesV2 for the global cred_api. It is filled on the first
    ''' User_Security read and reset to Nothing by both logoff routines, so the next session fetches
    ''' fresh values.
    ''' </summary>
    Public _User_Security() As PCRAPI.UserSecurity = Nothing
    ''' <summary>
    ''' Same caching pattern for GetUserPreferences, read through User_Preferences and cleared on
    ''' logoff.
    ''' </summary>
    Public _User_Preference() As PCRAPI.UserPreference = Nothing
    ''' <summary>
    ''' Starts logged out. This field initializer does not run the property setter, so button
    ''' captions are only set on the first assignment through TALVINOR_Authentication_State.
    ''' </summary>
    Private _TALVINOR_Authentication_State As Structures.eTALVINOR_Authentication_State = Structures.eTALVINOR_Authentication_State.TALVINOR_State_Logged_Out
    ''' <summary>
    ''' Monitor for the SyncLock in TALVINORLogonAll, so overlapping calls to it run one after
    ''' another; the other logon and logoff routines do not take it.
    ''' </summary>
    Private lock As New Object
    ''' <summary>
    ''' Setting this property also drives the UI. Logged-out shows "Login" on both the command bar
    ''' button and the ribbon button, and any other state, including the database-changes state,
    ''' shows "Logout". The database dropdown is then rebuilt so its logged-out and password-expiry
    ''' markers match.
    ''' </summary>
    Public Property TALVINOR_Authentication_State As Structures.eTALVINOR_Authentication_State
        Set(value As Structures.eTALVINOR_Authentication_State)
            Try
                _TALVINOR_Authentication_State = value
                Select Case value
                    Case Structures.eTALVINOR_Authentication_State.TALVINOR_State_Logged_Out
                        Globals.AddinModule_Ref.Toolbar_Logout.Caption = "Login"
                        Globals.AddinModule_Ref.AdxRibbonButton_Logout.Caption = "Login"
                    Case Else
                        Globals.AddinModule_Ref.Toolbar_Logout.Caption = "Logout"
                        Globals.AddinModule_Ref.AdxRibbonButton_Logout.Caption = "Logout"
                End Select
                ' Runs on every assignment, even when the value is unchanged, so assigning the
                ' same state also refreshes the dropdown.
                Populate_Database_Dropdown()
            Catch
                Error_Logging.Log_Error("")
            End Try
        End Set
        Get
            Return _TALVINOR_Authentication_State
        End Get
    End Property

    ''' <summary>
    ''' Logs on to every configured connection and returns True only when the one at
    ''' current_connection_offset succeeded. The static past_prompt remembers a failed run: the next
    ''' call skips the progress meter and passes disable_prompt = True, so no password dialog
    ''' appears, until a caller passes prompt_again. With no connections configured, the
    ''' configuration form is shown instead, again only when past_prompt is False.
    ''' </summary>
    Public Function TALVINORLogonAll(Optional prompt_again As Boolean = False) As Boolean
        Dim result As Boolean = False
        Dim frmm As frmMeter = Nothing
        ' Static, so it survives between calls; the Finally block sets it to Not result after each
        ' run.
        Static past_prompt As Boolean = False
        If prompt_again Then past_prompt = False
        SyncLock lock
            Try
                ' An empty array means nothing is loaded yet, so settings are read once more
                ' before deciding whether any connection exists.
                If UBound(Globals.connection_config, 1) = -1 Then
                    Get_Connection_Configs()
                End If
                If UBound(Globals.connection_config, 1) > -1 Then
                    Cursor_HourGlass()

                    ' In this mode nothing is logged on; the result only reports whether the
                    ' global API and web credentials already hold sessions.
                    If mailto_load_only Then
                        If IsLoggedIn(Globals.cred_api) AndAlso IsLoggedIn(Globals.cred_web) Then result = True
                    Else
                        If Not past_prompt Then
                            frmm = New frmMeter(False)
                            frmm.Text = "Logging into PCRecruiter..."
                            ' UBound is the connection count minus one, so three connections give
                            ' UBound 2 and a maximum of 4.
                            frmm.MeterMaximum = 2 + UBound(Globals.connection_config, 1)
                            frmm.MeterUpdate(-1)
                        End If

                        For i As Integer = 0 To UBound(Globals.connection_config, 1)
                            If frmm IsNot Nothing Then
                                ' Cancelling stops before the next connection. Connections already
                                ' logged on stay logged on, and result depends on whether the
                                ' current offset was reached.
                                If frmm.ProcessCancelled Then Exit For
                                frmm.Text = "Logging into " & Globals.connection_config(i).UID & "..."
                                frmm.MeterUpdate(-1)
                            End If

                            Dim logon_failure_reason As String = ""
                            ' past_prompt doubles as disable_prompt, so after a failed run the
                            ' per-connection retry loop returns on the first invalid password
                            ' instead of opening a dialog.
                            If TALVINORLogon_(i, past_prompt, logon_failure_reason) = Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_OK Then
                                ' PasswordExpiresInDays is a string. Empty means no warning;
                                ' otherwise Val turns it into a number, and negative values are
                                ' skipped.
                                If Len(Globals.connection_config(i).cred_api.PasswordExpiresInDays) > 0 Then
                                    Dim Days As Integer = Val(Globals.connection_config(i).cred_api.PasswordExpiresInDays)
                                    If Days > -1 AndAlso frmm IsNot Nothing Then
                                        ' Flashes the expiry notice. On P = 1 and 2 the warning
                                        ' shows, pauses, then the plain text returns and pauses;
                                        ' on P = 3 the loop exits while the warning is showing,
                                        ' and the pause below keeps it visible. DoEvents between
                                        ' sleeps keeps the meter window painting.
                                        For P = 1 To 3
                                            frmm.Text = "Logging into " & Globals.connection_config(i).UID & "... PASSWORD EXPIRES IN " & Days & If(Days = 1, " DAY", " DAYS")
                                            Sleep(100)
                                            DoEvents(True, 0)
                                            Sleep(100)
                                            DoEvents(True, 0)
                                            Sleep(100)
                                            DoEvents(True, 0)
                                            If P > 2 Then Exit For
                                            frmm.Text = "Logging into " & Globals.connection_config(i).UID & "..."
                                            Sleep(100)
                                            DoEvents(True, 0)
                                            Sleep(100)
                                            DoEvents(True, 0)
                                            Sleep(100)
                                            DoEvents(True, 0)
                                        Next
                                        Sleep(100)
                                        DoEvents(True, 0)
                                        Sleep(100)
                                        DoEvents(True, 0)
                                        Sleep(100)
                                        DoEvents(True, 0)
                                    End If
                                End If
                                ' Other connections may fail without changing the return value;
                                ' only the active database decides it.
                                If i = Globals.current_connection_offset Then result = True
                            Else
                                If frmm IsNot Nothing Then
                                    frmm.Text = "Logging into " & Globals.connection_config(i).UID & " !Failed!..."
                                    Sleep(100)
                                    DoEvents(True, 0)
                                    Sleep(100)
                                    DoEvents(True, 0)
                                    Sleep(100)
                                    DoEvents(True, 0)
                                End If
                            End If
                        Next

                        If frmm IsNot Nothing Then frmm.MeterUpdate(-1)
                    End If
                Else
                    If Not past_prompt Then
                        Dim frmConfig As frmConfiguration = Singleton(Of frmConfiguration).Instance
                        frmConfig.Show()
                    End If
                End If
            Catch
                Error_Logging.Log_Error("")
            Finally
                Cursor_Arrow()
                ' Any failure, including an exception or a cancelled meter, makes the next call
                ' quiet unless prompt_again is passed.
                past_prompt = Not result
                ' Runs even on failure, so the dropdown selection tracks
                ' current_connection_offset.
                AddinModule_Ref.SwitchToDropdownDatabase(Globals.current_connection_offset)
                If frmm IsNot Nothing Then frmm.Close()
            End Try
        End SyncLock
        Return result
    End Function
    ''' <summary>
    ''' Logs on only the connection at current_connection_offset. IsLoggedIn() here checks just the
    ''' API credentials, so an entry with an API session but no web session counts as logged on. On
    ''' success the state becomes logged in, which rebuilds the dropdown, and
    ''' setGlobalConnectionVariables is called; any other result leaves the state untouched and
    ''' returns False. disable_prompt defaults to True, so by default no password dialog appears.
    ''' </summary>
    Public Function TALVINORLogon(Optional disable_prompt As Boolean = True) As Boolean
        Dim result As Boolean = False
        Try
            If IsLoggedIn() Then
                result = True
            Else
                Using frmm As New frmMeter(False)
                    ' Indexes connection_config directly; with no configured connections this
                    ' throws, and the Catch returns False.
                    frmm.Text = "Logging into " & Globals.connection_config(Globals.current_connection_offset).Name & " ..."
                    frmm.MeterMaximum = 2
                    frmm.MeterUpdate(-1)

                    Dim eTALVINORLogonResult As Structures.eTALVINOR_LOGON_RESULTS = TALVINORLogon_(Globals.current_connection_offset, disable_prompt)
                    Select Case eTALVINORLogonResult
                        Case Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_OK
                            frmm.MeterUpdate(-1)
                            TALVINOR_Authentication_State = Structures.eTALVINOR_Authentication_State.TALVINOR_State_Logged_In
                            setGlobalConnectionVariables()
                            result = True
                    End Select
                End Using
            End If
        Catch
            Error_Logging.Log_Error("")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Retry loop for one connection. Each pass calls the private overload with the stored
    ''' credentials. An invalid result falls through to the password prompt, unless prompting is
    ''' disabled, the account is locked or the password is expired or must change, and the loop then
    ''' tries again with the typed password. Every other result leaves through the TALVINORLogon_
    ''' label and is returned, with logon_failure_reason carrying the server's text back.
    ''' </summary>
    Public Function TALVINORLogon_(offset As Integer, disable_prompt As Boolean, Optional ByRef logon_failure_reason As String = "") As Structures.eTALVINOR_LOGON_RESULTS
        Dim eTALVINORAuthenticationResult As Structures.eTALVINOR_LOGON_RESULTS = Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_INVALID
        Dim frmp As frmPassword = Nothing
        Try
            Dim cycles As Integer = 0
            ' Already holding both API and web sessions for this offset, so no network call is
            ' made.
            If IsLoggedIn(offset) Then
                TALVINORLogon_ = Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_OK
                Exit Function
            End If
            Do
                ' On the first pass, with no stored password and remember off, there is nothing to
                ' try, so the user is asked before any logon attempt.
                If cycles = 0 AndAlso Not connection_config(offset).remember AndAlso Len(connection_config(offset).pass) = 0 Then GoTo TALVINORLogon_Prompt

                Dim new_password As String = ""
                ' Fields of the stored entry are passed ByRef. The client, credentials, time
                ' offset, base URL, startup screen, state array and barcode set by the logon are
                ' written straight into connection_config(offset).
                eTALVINORAuthenticationResult = TALVINORLogon_(connection_config(offset).API, connection_config(offset).cred_api, connection_config(offset).cred_web, connection_config(offset).user, connection_config(offset).pass, connection_config(offset).UID, connection_config(offset).URL, connection_config(offset).servertimeoffset, connection_config(offset).baseURL, connection_config(offset).startupscreen, connection_config(offset).iTALVINORState, connection_config(offset).private_barcode, new_password, logon_failure_reason)
                ' A password changed during logon is kept and saved at once, so the stored
                ' password matches the new one even if a later step fails.
                If Len(new_password) > 0 Then
                    connection_config(offset).pass = new_password
                    Save_Database_Config(offset, connection_config(offset))
                End If
                Select Case eTALVINORAuthenticationResult
                    ' The entered code failed; the result is returned without asking for the
                    ' password again.
                    Case Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_USE2FA
                        GoTo TALVINORLogon_
                    ' Empty on purpose: execution continues past End Select into the prompt below.
                    Case Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_INVALID

                    Case Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_OK
                        ' cycles > 0 means the password came from the dialog, so the entry is
                        ' saved now to keep the typed password and remember choice. On the first
                        ' pass nothing changed, so no save is needed.
                        If cycles > 0 Then
                            Save_Database_Config(offset, connection_config(offset))
                            If frmp IsNot Nothing Then
                                frmp.lbStatus.Text = "Login Successful..."
                                DoEvents(True, 0)
                                Sleep(100)
                                DoEvents(True, 0)
                                Sleep(100)
                                DoEvents(True, 0)
                                Sleep(100)
                                DoEvents(True, 0)
                                Sleep(100)
                                DoEvents(True, 0)
                                Sleep(100)
                                DoEvents(True, 0)
                            End If
                        End If
                        GoTo TALVINORLogon_
                    ' Timeout and any other result end the loop; the status text is shown only if
                    ' the dialog was opened earlier.
                    Case Else
                        If frmp IsNot Nothing Then
                            frmp.lbStatus.Text = "Login Timeout Error..."
                            Sleep(100)
                            DoEvents(True, 0)
                            Sleep(100)
                            DoEvents(True, 0)
                            Sleep(100)
                            DoEvents(True, 0)
                            Sleep(100)
                            DoEvents(True, 0)
                            Sleep(100)
                            DoEvents(True, 0)
                        End If
                        GoTo TALVINORLogon_
                End Select

TALVINORLogon_Prompt:
                ' With prompting disabled, the INVALID result is returned as is.
                If disable_prompt Then GoTo TALVINORLogon_

                ' Matched case-insensitively in the server's reason. A locked account is reported
                ' in a message box titled with the database id and never re-prompted.
                If InStr(1, logon_failure_reason, "Locked", CompareMethod.Text) > 0 Then
                    MsgBox(logon_failure_reason, MsgBoxStyle.MsgBoxSetForeground, connection_config(offset).UID)
                    GoTo TALVINORLogon_
                End If
                ' Expired or must-change reasons end the loop without a dialog.
                If InStr(1, logon_failure_reason, "Expired", CompareMethod.Text) > 0 OrElse InStr(1, logon_failure_reason, "must change", CompareMethod.Text) > 0 Then
                    GoTo TALVINORLogon_
                End If
                ' The dialog is created once and reused across retries. The remember box is set
                ' from the stored entry only on creation, so later passes keep what the user
                ' ticked.
                If frmp Is Nothing Then frmp = New frmPassword() : frmp.cbRemember.Checked = connection_config(offset).remember
                ' From the second prompt on, the previous failure reason is shown, falling back to
                ' "Invalid Password" when the server gave none.
                If cycles > 0 Then frmp.lbStatus.Text = If(Len(logon_failure_reason) > 0, logon_failure_reason, "Invalid Password")
                frmp.ShowDialog()
                If frmp.cancel Then GoTo TALVINORLogon_
                ' Written only to memory here; it reaches storage through Save_Database_Config
                ' once a logon succeeds.
                connection_config(offset).pass = frmp.tbPass.Text
                connection_config(offset).remember = frmp.cbRemember.Checked()

                cycles += 1
            Loop
TALVINORLogon_:
        Catch
            Error_Logging.Log_Error("")
        Finally
            ' Runs on every exit path, including the GoTo jumps out of the loop.
            If frmp IsNot Nothing Then frmp.Close() : frmp = Nothing
        End Try
        Return eTALVINORAuthenticationResult
    End Function
    ''' <summary>
    ''' Builds a fresh client and signs on twice: first with API-usage credentials, which may run
    ''' the password-change or code dialogs via API_Logon, then with web-usage credentials for the
    ''' same user, password and database id. Between the two it records the server clock offset and
    ''' reads five configuration values. Any failure raises into the Catch, which classifies it as
    ''' timeout or invalid, logs off whatever sessions exist and sets connect and both credentials
    ''' to Nothing through their ByRef parameters.
    ''' </summary>
    Private Function TALVINORLogon_(ByRef connect As PCRAPI.PCRecruiterClient, ByRef cred_api As PCRAPI.Credentials, ByRef cred_web As PCRAPI.Credentials, Username As String, Password As String, DatabaseId As String, URL As String, ByRef servertimeoffset As TimeSpan, ByRef baseURL As String, ByRef startupscreen As String, ByRef iTALVINORState() As String, ByRef private_barcode As String, Optional ByRef password_changed As String = "", Optional ByRef logon_failure_reason As String = "") As Structures.eTALVINOR_LOGON_RESULTS
        Dim eTALVINORAuthenticationResult As Structures.eTALVINOR_LOGON_RESULTS = Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_INVALID
        Try
            ' Replaces the process-wide callback; the handler returns True only when no SSL policy
            ' errors are reported.
            ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf IgnoreCertificateErrorHandler)
            If URL = "" Then
                Error_Logging.Log_Error("Attempting to connect to a database with an empty URL: " & DatabaseId)
                Return eTALVINORAuthenticationResult
            End If
            ' Reuses the existing client when both credentials still hold sessions.
            If connect IsNot Nothing AndAlso IsLoggedIn(cred_api) AndAlso IsLoggedIn(cred_web) Then
                eTALVINORAuthenticationResult = Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_OK
                Return eTALVINORAuthenticationResult
            End If
            ' isASP is set when the URL contains that host string and is never reset here.
            If InStr(1, URL, "pcrecruiter.net", CompareMethod.Text) > 0 Then
                isASP = True
            End If
            Dim b As Channels.Binding = GetWebServiceBinding(URL)

            ' The service endpoint is URL followed by "/pcrbin/API.exe".
            connect = New PCRAPI.PCRecruiterClient(b, New EndpointAddress(URL & "/pcrbin/API.exe"))
            cred_api = New PCRAPI.Credentials With {
                .UserName = Username,
                .Password = Password,
                .DatabaseId = DatabaseId,
                .Usage = PCRAPI.CredentialUsage.API,
                .LanguageId = Get_BrowserLanguage()
            }
            logon_failure_reason = API_Logon(connect, cred_api, password_changed)
            ' The web credentials below are built from Password, so they use the new password when
            ' one was set.
            If Len(password_changed) > 0 Then Password = password_changed
            ' API_Logon returns "BAD2FA CODE" when the retried logon with the entered code fails.
            If InStr(logon_failure_reason, "BAD2FA") > 0 Then Return Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_USE2FA
            ' Err.Raise puts the reason into Err.Description, which the Catch below tests for
            ' "Timeout".
            If Not IsLoggedIn(cred_api) Then Err.Raise(5, , logon_failure_reason)
            Try
                If Len(cred_api.LogonTime) > 0 Then
                    ' Offset is server logon time minus local time. Example: the server reports
                    ' 10:05:00 while Now is 10:00:00, giving +5 minutes. Missing or unparseable
                    ' times give zero.
                    servertimeoffset = CVDate(cred_api.LogonTime).Subtract(Now)
                Else
                    servertimeoffset = New TimeSpan(0)
                End If
            Catch
                servertimeoffset = New TimeSpan(0)
            End Try
            Try
                ' ReDim without Preserve discards earlier contents and gives 151 slots, indexes 0
                ' to 150; only slots 80 and 84 are filled here.
                ReDim iTALVINORState(150)

                ' Results are read by position in the order requested; a shorter array leaves the
                ' missing values as empty strings.
                Dim configsettings() As String = connect.GetConfigurations(cred_api, {PCRAPI.Configuration.CONFIGURATION_BASEURL, PCRAPI.Configuration.CONFIGURATION_STARTUPSCREEN, PCRAPI.Configuration.PCRSTATE_ORG_MODE, PCRAPI.Configuration.PCRSTATE_SERIAL_NUM, PCRAPI.Configuration.PRIVATE_EMAIL_BARCODE})
                baseURL = If(UBound(configsettings, 1) >= 0, configsettings(0), "")
                ' When the server has no base URL, URL plus "/pcrbin" is used and written back to
                ' the server, so later logons read it from there.
                If baseURL = "" Then baseURL = URL & "/pcrbin" : connect.SetConfigurations(cred_api, {PCRAPI.Configuration.CONFIGURATION_BASEURL}, {baseURL})
                startupscreen = If(UBound(configsettings, 1) >= 1, configsettings(1), "")
                iTALVINORState(80) = If(UBound(configsettings, 1) >= 2, configsettings(2), "")
                iTALVINORState(84) = If(UBound(configsettings, 1) >= 3, configsettings(3), "")
                private_barcode = If(UBound(configsettings, 1) >= 4, configsettings(4), "")
            Catch
                ' Errors while reading settings are logged but do not fail the logon.
                Error_Logging.Log_Error("")
            End Try
            cred_web = New PCRAPI.Credentials With {
                .UserName = Username,
                .Password = Password,
                .DatabaseId = DatabaseId,
                .Usage = PCRAPI.CredentialUsage.WEB_OUTLOOK,
                .ControlsVersion46 = "1",
                .LanguageId = Get_BrowserLanguage()
            }
            ' API_Logon returns "SUCCESS" only after a logon that used an entered code. The web
            ' credentials then take the API session id instead of making a second Logon call.
            If InStr(logon_failure_reason, "SUCCESS") > 0 Then
                cred_web.SessionId = cred_api.SessionId
            Else
                connect.Logon(cred_web)
            End If
            ' A web logon that leaves no session id fails the whole logon, and the Catch logs off
            ' the API session too.
            If Not IsLoggedIn(cred_web) Then Err.Raise(5, , "Error")
            eTALVINORAuthenticationResult = Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_OK
        Catch
            ' The InStr position is used as a Boolean, so any match counts. Only timeouts are
            ' logged; everything else becomes INVALID, which sends the caller's loop to the
            ' password prompt.
            If InStr(1, Err.Description, "Timeout", CompareMethod.Text) Then
                Error_Logging.Log_Error("")
                eTALVINORAuthenticationResult = Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_TIMEOUT
                If Len(logon_failure_reason) = 0 Then logon_failure_reason = "Timeout"
            Else
                eTALVINORAuthenticationResult = Structures.eTALVINOR_LOGON_RESULTS.LOGON_RESULT_INVALID
            End If
            ' Each logoff has its own Try, so a failure closing one session still lets the other
            ' be closed.
            Try
                If IsLoggedIn(cred_api) Then connect.Logoff(cred_api)
            Catch
            End Try
            Try
                If IsLoggedIn(cred_web) Then connect.Logoff(cred_web)
            Catch
            End Try
            ' Clearing these through ByRef leaves the stored entry with no credentials, so
            ' IsLoggedIn reports False for it.
            cred_api = Nothing
            cred_web = Nothing
            connect = Nothing
        End Try
        Return eTALVINORAuthenticationResult
    End Function
    ''' <summary>
    ''' Calls Logon and turns a failure into a reason string; returns "" when the first Logon
    ''' succeeds. Error text is matched on its first four characters: 101 and 116 open the
    ''' change-password dialog, and 612 opens the two-factor dialog and retries Logon with the
    ''' entered method and code. The 612 path returns "SUCCESS", "BAD2FA CODE" or the retry's raw
    ''' message. Other paths strip the code prefix, so "116: abc" comes back as "abc".
    ''' </summary>
    Function API_Logon(client As PCRAPI.PCRecruiterClient, ByRef cred As PCRAPI.Credentials, Optional ByRef password_changed As String = "") As String
        Try
            password_changed = ""
            client.Logon(cred)
        Catch
            Dim description As String = Err.Description
            Select Case Left(description, 4)
                Case "101:", "116:"
                    ShowChangePasswordForm(description, client, cred, password_changed)
                Case "612:"
                    ' Looks up this database's URL by id for the dialog; Get_Connection_Offset
                    ' returns the current offset for an empty id.
                    Dim static_client_config As Structures.TALVINOR_Connection_Config = connection_config(Get_Connection_Offset(cred.DatabaseId))
                    Dim frm2faForm As New frm2fa
                    frm2faForm.uid = cred.DatabaseId
                    frm2faForm.login = cred.UserName
                    frm2faForm.password = cred.Password
                    frm2faForm.baseUrl = static_client_config.URL
                    frm2faForm.ShowDialog()
                    cred.TwoFactorMethod = frm2faForm.twofactormethod
                    cred.TwoFactorCode = frm2faForm.twofactorcode
                    Try
                        ' The code goes into last2faCode before the retry, whether or not the
                        ' retry succeeds; ShowChangePasswordForm clears it.
                        last2faCode = cred.TwoFactorCode
                        client.Logon(cred)
                        description = "SUCCESS"
                    Catch ex As Exception
                        description = ex.Message
                        Select Case Left(description, 4)
                            Case "101:", "116:"
                                ' A password-change demand after a valid code opens the dialog,
                                ' and the raw message, still with its code prefix, is returned.
                                ShowChangePasswordForm(description, client, cred, password_changed)
                            Case Else
                                description = "BAD2FA CODE"
                        End Select
                    End Try
                    Return description
            End Select
            ' Text after the first ": " is kept; a message without ": " is returned whole.
            Dim p As Integer = InStr(1, description, ": ", CompareMethod.Binary)
            If p > 0 Then description = Mid(description, p + 2)
            Return description
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Clears last2faCode, then opens the change-password dialog with the client, the credentials
    ''' and ParseXMLEx's "tokenpwreset" result from the error text. Only when the dialog reports
    ''' success are the new password and its credentials handed back through the ByRef parameters;
    ''' otherwise both stay as they were.
    ''' </summary>
    Private Sub ShowChangePasswordForm(error_text As String, client As PCRAPI.PCRecruiterClient, ByRef cred As PCRAPI.Credentials, ByRef password_changed As String)
        last2faCode = ""
        Dim new_password As New frmChangePassword(client, cred, ParseXMLEx("tokenpwreset", error_text, "", ""))
        new_password.ShowDialog()
        If new_password.success Then
            password_changed = new_password.tbNewPassword.Text
            cred = new_password.cred
        End If
    End Sub
    ''' <summary>
    ''' Logs off every connection holding an API or web session, then clears the global
    ''' current-session variables and the cached security and preference lists. The meter is created
    ''' only when the first logged-on connection is found, so nothing appears when all are already
    ''' logged out. The state is set after the Try, so captions and dropdown update even after an
    ''' error.
    ''' </summary>
    Sub TALVINORLogoffAll(Optional show_progress_meter As Boolean = True)
        Dim progress_meter As frmMeter = Nothing
        Try
            For i As Integer = 0 To UBound(connection_config, 1)
                If IsLoggedIn(connection_config(i).cred_api) OrElse IsLoggedIn(connection_config(i).cred_web) Then
                    If show_progress_meter Then
                        ' Maximum is the connection count; UBound 2 gives 3.
                        If progress_meter Is Nothing Then progress_meter = New frmMeter(False) : progress_meter.MeterMaximum = UBound(connection_config, 1) + 1
                        progress_meter.Text = "Logging out of " & connection_config(i).UID & "..."
                        progress_meter.MeterUpdate(-1)
                    End If
                    Try
                        ' Separate Try blocks, so a failing API logoff still lets the web session
                        ' be closed; errors are logged and the loop continues.
                        If IsLoggedIn(connection_config(i).cred_api) Then connection_config(i).API.Logoff(connection_config(i).cred_api)
                    Catch
                        Error_Logging.Log_Error("")
                    End Try
                    Try
                        If IsLoggedIn(connection_config(i).cred_web) Then connection_config(i).API.Logoff(connection_config(i).cred_web)
                    Catch
                        Error_Logging.Log_Error("")
                    End Try
                    ' Entries are cleared whether or not Logoff succeeded, so they read as logged
                    ' out afterwards.
                    connection_config(i).cred_api = Nothing
                    connection_config(i).cred_web = Nothing
                    connection_config(i).API = Nothing
                End If
            Next
            mypcr = Nothing
            cred_api = Nothing
            cred_web = Nothing
            SecureUser = ""
            PCRlocationURL = ""
            DatabaseId = ""
            _User_Security = Nothing
            _User_Preference = Nothing
            If show_progress_meter Then
                If progress_meter IsNot Nothing Then progress_meter.MeterUpdate(-1)
            End If
        Catch
            Error_Logging.Log_Error("")
        Finally
            If progress_meter IsNot Nothing Then
                progress_meter.Close()
            End If
        End Try
        TALVINOR_Authentication_State = Structures.eTALVINOR_Authentication_State.TALVINOR_State_Logged_Out
    End Sub

    ''' <summary>
    ''' Like TALVINORLogoffAll, but only for the entry at current_connection_offset, and logoff
    ''' errors are ignored without logging. The shared globals and caches are cleared and the state
    ''' set to logged out either way, so the captions and dropdown refresh.
    ''' </summary>
    Sub TALVINORLogoff()
        Try
            If IsLoggedIn(connection_config(current_connection_offset).cred_api) OrElse IsLoggedIn(connection_config(current_connection_offset).cred_web) Then
                Try
                    If IsLoggedIn(connection_config(current_connection_offset).cred_api) Then connection_config(current_connection_offset).API.Logoff(connection_config(current_connection_offset).cred_api)
                Catch
                End Try
                Try
                    If IsLoggedIn(connection_config(current_connection_offset).cred_web) Then connection_config(current_connection_offset).API.Logoff(connection_config(current_connection_offset).cred_web)
                Catch
                End Try
                connection_config(current_connection_offset).cred_api = Nothing
                connection_config(current_connection_offset).cred_web = Nothing
                connection_config(current_connection_offset).API = Nothing
            End If
            mypcr = Nothing
            cred_api = Nothing
            cred_web = Nothing
            SecureUser = ""
            PCRlocationURL = ""
            DatabaseId = ""
            _User_Security = Nothing
            _User_Preference = Nothing
        Catch
            Error_Logging.Log_Error("")
        End Try
        TALVINOR_Authentication_State = Structures.eTALVINOR_Authentication_State.TALVINOR_State_Logged_Out
    End Sub
    ''' <summary>
    ''' Checks only the API credentials of the current connection; an out-of-range offset or empty
    ''' array reads as False.
    ''' </summary>
    Function IsLoggedIn() As Boolean
        Try
            Return IsLoggedIn(connection_config(current_connection_offset).cred_api)
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Needs both API and web sessions; an invalid offset reads as False.
    ''' </summary>
    Function IsLoggedIn(offset As Integer) As Boolean
        Try
            Return IsLoggedIn(connection_config(offset).cred_api) AndAlso IsLoggedIn(connection_config(offset).cred_web)
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' A credential is logged in exactly when its session id is non-empty; Len of Nothing is 0, so
    ''' a missing id counts as logged out.
    ''' </summary>
    Function IsLoggedIn(cred As PCRAPI.Credentials) As Boolean
        If cred Is Nothing Then Return False
        If Len(cred.SessionId) > 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Checks API sessions only; with no connections the loop does not run and the result is True.
    ''' </summary>
    Function AreAllDatabasesLoggedIn() As Boolean
        Try
            For i As Integer = 0 To UBound(connection_config, 1)
                If Not IsLoggedIn(connection_config(i).cred_api) Then Return False
            Next
        Catch
            Error_Logging.Log_Error("")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Despite the name, accepts a server certificate only when no SSL policy errors are reported.
    ''' </summary>
    Private Function IgnoreCertificateErrorHandler(sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function


    ''' <summary>
    ''' Replaces each character that is invalid in a file name, and then each space, with "_".
    ''' Example: "a/b c.txt" becomes "a_b_c.txt".
    ''' </summary>
    Function Clean_Filename(filename As String) As String
        Dim index As Integer
        Try
            'remove all invalid characters
            Do
                index = filename.IndexOfAny(System.IO.Path.GetInvalidFileNameChars())
                If index = -1 Then
                    Exit Do
                Else
                    ' Replace swaps every occurrence of that character at once, so the loop runs
                    ' once per distinct invalid character.
                    filename = Replace(filename, filename(index), "_")
                End If
            Loop
            filename = Replace(filename, " ", "_")
        Catch
            Error_Logging.Log_Error("")
        End Try
        Return filename
    End Function
    ''' <summary>
    ''' Looks up a security value for the global cred_api session. The list is fetched from mypcr
    ''' once and cached in _User_Security until logoff. Returns 0 when not logged in, when no entry
    ''' has that name, or on error, so a 0 value cannot be told apart from a missing entry.
    ''' </summary>
    Public ReadOnly Property User_Security(Security As PCRAPI.UserSecurityList) As Integer
        Get
            Try
                If Not IsLoggedIn(cred_api) Then Return 0
                If _User_Security Is Nothing Then _User_Security = mypcr.GetUserSecuritiesV2(cred_api)
                For i As Integer = 0 To UBound(_User_Security, 1)
                    If _User_Security(i) IsNot Nothing Then
                        If _User_Security(i).Name = Security Then Return _User_Security(i).Value
                    End If
                Next
                Return 0
            Catch
                Error_Logging.Log_Error("")
            End Try
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Same lookup as User_Security, for preferences cached in _User_Preference.
    ''' </summary>
    Public ReadOnly Property User_Preferences(Preference As PCRAPI.UserPreferenceList) As Integer
        Get
            Try
                If Not IsLoggedIn(cred_api) Then Return 0
                If _User_Preference Is Nothing Then _User_Preference = mypcr.GetUserPreferences(cred_api)
                For i As Integer = 0 To UBound(_User_Preference, 1)
                    If _User_Preference(i) IsNot Nothing Then
                        If _User_Preference(i).Name = Preference Then Return _User_Preference(i).Value
                    End If
                Next
                Return 0
            Catch
                Error_Logging.Log_Error("")
            End Try
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Builds a SOAP 1.1 custom binding from a UTF-8 text encoder wrapped in the GZip encoder,
    ''' followed by an HTTP or HTTPS transport. The transport element must come last in the
    ''' collection. Returns Nothing if construction fails.
    ''' </summary>
    Public Function GetWebServiceBinding(url As String) As Channels.Binding
        Dim binding As Channels.Binding = Nothing
        Try
            Dim bindingElements As BindingElementCollection = New BindingElementCollection()
            Dim encodingElement As TextMessageEncodingBindingElement = New TextMessageEncodingBindingElement()
            ' 10485760 is 10 × 1024 × 1024, so arrays, strings, buffers and received messages are
            ' each capped at 10 MB.
            encodingElement.ReaderQuotas.MaxArrayLength = 10485760
            encodingElement.ReaderQuotas.MaxStringContentLength = 10485760
            encodingElement.WriteEncoding = Encoding.UTF8
            encodingElement.MessageVersion = MessageVersion.Soap11
            Dim messageElement As GZipMessageEncodingBindingElement = New GZipMessageEncodingBindingElement(encodingElement)
            messageElement.MessageVersion = MessageVersion.Soap11
            Dim transportElement As Channels.HttpTransportBindingElement
            ' HTTPS is chosen when "https:" appears anywhere in the URL, compared
            ' case-insensitively.
            If InStr(1, url, "https:", CompareMethod.Text) > 0 Then
                transportElement = New Channels.HttpsTransportBindingElement()
                transportElement.MaxBufferSize = 10485760
                transportElement.MaxReceivedMessageSize = 10485760
                transportElement.MaxBufferPoolSize = 10485760
            Else
                transportElement = New Channels.HttpTransportBindingElement()
                transportElement.MaxBufferSize = 10485760
                transportElement.MaxReceivedMessageSize = 10485760
                transportElement.MaxBufferPoolSize = 10485760
            End If

            bindingElements.Add(messageElement)
            bindingElements.Add(transportElement)
            binding = New CustomBinding(bindingElements)
            ' Only the open timeout is set, to 15 seconds; send and receive timeouts keep the
            ' binding's defaults.
            binding.OpenTimeout = TimeSpan.FromSeconds(15)
        Catch
            Error_Logging.Log_Error("")
        End Try
        Return binding
    End Function
    ''' <summary>
    ''' Reads one connection's settings from PersistantValues. Keys are the setting name plus the
    ''' offset, except offset 0, which uses the bare name: offset 0 reads "URL", offset 2 reads
    ''' "URL2". unconfigured is True when URL, user name or database id is blank. Such entries get
    ''' default sync settings; configured ones read them from storage and default a blank Name from
    ''' the database id.
    ''' </summary>
    Sub Load_Database_Config(offset As Integer, ByRef config As Structures.TALVINOR_Connection_Config, ByRef unconfigured As Boolean)
        Try
            Dim databaseId As String = CStr(offset)
            If databaseId = "0" Then databaseId = ""

            config.Name = PersistantValues.Retrieve("Name" & databaseId, False)
            config.URL = PersistantValues.Retrieve("URL" & databaseId, False)
            config.UID = PersistantValues.Retrieve("DatabaseId" & databaseId, False)
            config.user = PersistantValues.Retrieve("Username" & databaseId, False)
            config.remember = PersistantValues.Retrieve("RememberPassword" & databaseId, False) = "1"
            ' The stored password is read only when remember is on, and only the password uses
            ' True as the second argument.
            If config.remember Then
                config.pass = PersistantValues.Retrieve("Password" & databaseId, True)
            Else
                config.pass = ""
            End If

            unconfigured = Len(config.URL) = 0 OrElse Len(config.user) = 0 OrElse Len(config.UID) = 0

            If unconfigured Then
                config.calendardirection = BGThread.SyncOutlook.SyncType(BGThread.SyncOutlook.eSYNC_DIRECTION.IMPORT_EXPORT_CHANGES)
                config.disablecalendarcategorysync = False
                ' Defaults to the display name of Outlook's default store, so this reads the
                ' Outlook session even for blank entries.
                config.activitiesprofile = OlApp.Session.DefaultStore.DisplayName
            Else
                config.calendardirection = BGThread.SyncOutlook.SyncType(BGThread.SyncOutlook.SyncType(PersistantValues.Retrieve("SyncType" & databaseId, False)))
                config.disablecalendarcategorysync = PersistantValues.Retrieve("DisableCategories" & databaseId, False) = "Y"
                config.activitiesprofile = PersistantValues.Retrieve("ActivitiesProfile" & databaseId, False)

                If Len(config.Name) = 0 Then config.Name = Get_Friendly_UID_Name(config.UID)
            End If
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Writes one connection's settings under the same key scheme as Load_Database_Config. Negative
    ''' offsets, such as -1 from Get_Connection_Offset, are ignored. An entry missing its URL, user
    ''' or database id writes nothing unless allow_blanking is set, in which case every key for that
    ''' offset is blanked.
    ''' </summary>
    Sub Save_Database_Config(offset As Integer, config As Structures.TALVINOR_Connection_Config, Optional allow_blanking As Boolean = False)
        Try
            If offset < 0 Then Exit Sub

            Dim unconfigured As Boolean = False
            Dim databaseId As String = CStr(offset)
            If databaseId = "0" Then databaseId = ""
            If Len(config.URL) = 0 OrElse Len(config.user) = 0 OrElse Len(config.UID) = 0 Then
                If allow_blanking Then
                    PersistantValues.Store("Name" & databaseId, "", False)
                    PersistantValues.Store("URL" & databaseId, "", False)
                    PersistantValues.Store("DatabaseId" & databaseId, "", False)
                    PersistantValues.Store("Username" & databaseId, "", False)
                    PersistantValues.Store("Password" & databaseId, "", False)
                    PersistantValues.Store("RememberPassword" & databaseId, "", False)
                    PersistantValues.Store("SyncProfile" & databaseId, "", False)
                    PersistantValues.Store("SyncType" & databaseId, "", False)
                    PersistantValues.Store("DisableCategories" & databaseId, "", False)
                    PersistantValues.Store("ActivitiesProfile" & databaseId, "", False)
                End If
            Else
                ' The stored name falls back to the friendly form of the database id.
                PersistantValues.Store("Name" & databaseId, If(Len(config.Name) > 0, config.Name, Get_Friendly_UID_Name(config.UID)), False)
                PersistantValues.Store("URL" & databaseId, config.URL, False)
                PersistantValues.Store("DatabaseId" & databaseId, config.UID, False)
                PersistantValues.Store("Username" & databaseId, config.user, False)
                ' With remember off, the password key is cleared, so no earlier password remains
                ' stored.
                If config.remember Then
                    PersistantValues.Store("Password" & databaseId, config.pass, True)
                Else
                    PersistantValues.Store("Password" & databaseId, "", False)
                End If
                PersistantValues.Store("RememberPassword" & databaseId, If(config.remember, "1", "0"), False)
                PersistantValues.Store("SyncType" & databaseId, config.calendardirection, False)
                PersistantValues.Store("DisableCategories" & databaseId, If(config.disablecalendarcategorysync, "Y", ""), False)
                ' Offset 0 also writes its sync type through SaveSetting.
                If databaseId = "" Then SaveSetting("PCRecruiter", "Thin", "SyncType", config.calendardirection)
                PersistantValues.Store("ActivitiesProfile" & databaseId, config.activitiesprofile, False)
            End If
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Removes a stored entry by shifting every later one down. Each pass copies offset + 1 into
    ''' offset with blanking allowed, and the loop stops after copying the first unconfigured entry,
    ''' which blanks the last slot. Example: with entries 0 to 2 stored, deleting 1 copies 2 into 1,
    ''' then copies the empty 3 into 2 and stops. Only storage changes; Get_Connection_Configs
    ''' refreshes connection_config.
    ''' </summary>
    Sub Delete_Database_Config(offset As Integer)
        Try
            Dim loadTemp As New Structures.TALVINOR_Connection_Config
            Dim unconfigured As Boolean = False
            Do
                Load_Database_Config(offset + 1, loadTemp, unconfigured)
                Save_Database_Config(offset, loadTemp, True)
                If unconfigured Then Exit Do
                offset += 1
            Loop
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Reloads stored entries from offset 0 up to the first unconfigured one, so a gap ends the
    ''' list. Entries whose database id, URL or user changed are replaced whole, dropping their
    ''' client and sessions. Unchanged ones keep their sessions and only take the new display name,
    ''' sync settings and password.
    ''' </summary>
    Sub Get_Connection_Configs()
        Try
            Dim unconfigured As Boolean = False
            Dim offset As Integer = 0
            Do
                Dim config As New Structures.TALVINOR_Connection_Config
                Load_Database_Config(offset, config, unconfigured)
                If unconfigured Then Exit Do
                ' Grows the array when storage has more entries than memory; Preserve keeps
                ' existing clients and sessions.
                If offset > UBound(connection_config, 1) Then ReDim Preserve connection_config(offset)
                If connection_config(offset).UID <> config.UID Or connection_config(offset).URL <> config.URL Or connection_config(offset).user <> config.user Then
                    ' this connection has been changed - assume that we need to log off if currently logged on to this offset
                    If current_connection_offset = offset Then TALVINORLogoff()
                    connection_config(offset) = config
                    ' if was logged on then remember that we need re-logon
                    If TALVINOR_Authentication_State = Structures.eTALVINOR_Authentication_State.TALVINOR_State_Logged_In Then TALVINOR_Authentication_State = Structures.eTALVINOR_Authentication_State.TALVINOR_State_Logged_In_But_There_Are_Database_Enumeration_Changes
                Else
                    ' parameters affecting connection mechanisms unchanged - simply update display and settings
                    connection_config(offset).Name = config.Name
                    connection_config(offset).activitiesprofile = config.activitiesprofile
                    connection_config(offset).calendardirection = config.calendardirection
                    connection_config(offset).disablecalendarcategorysync = config.disablecalendarcategorysync
                    connection_config(offset).pass = config.pass
                    connection_config(offset).remember = config.remember
                End If
                offset += 1
            Loop

            ' If offset 0 is unconfigured, this leaves an empty array, and UBound returns -1,
            ' which TALVINORLogonAll tests for.
            ReDim Preserve connection_config(offset - 1)
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the command bar and ribbon dropdowns from connection_config and tries to keep the
    ''' same database selected. The selection is read back from the command bar text, with the
    ''' logged-out prefix and the password-expiry suffix removed, and matched case-insensitively
    ''' against each entry's Name. If nothing matches, or reading fails, the first entry is
    ''' selected. Both controls are hidden when there are no entries.
    ''' </summary>
    Sub Populate_Database_Dropdown()
        Try
            Dim dropdownDatabase = AddinModule_Ref.AdxCommandBarDropDownDatabase.AsDropDownList
            Dim dropdownRibbonDatabase = AddinModule_Ref.AdxRibbonDropDown_Database
            Dim currentDatabase As String = ""
            Dim currentDropdownOffset As Integer = 0

            Try
                ' ListIndex is one-based while Items is zero-based, hence the minus one here and
                ' the plus one when setting it below. Example: "sales (pwd in 3 days)" becomes
                ' "SALES".
                currentDatabase = UCase(Replace(dropdownDatabase.Items(dropdownDatabase.ListIndex - 1), "*LOGGED OUT* - ", ""))
                Dim p As Integer = InStr(1, currentDatabase, " (pwd in ", CompareMethod.Text)
                If p > 0 Then currentDatabase = Left(currentDatabase, p - 1)
            Catch
            End Try

            dropdownDatabase.Items.Clear()
            dropdownRibbonDatabase.Items.Clear()
            For i As Integer = 0 To UBound(connection_config, 1)
                Dim displayname As String = Get_Dropdown_Database_Display_Name(connection_config(i))
                dropdownDatabase.Items.Add(displayname)
                ' Ribbon items get a new Id on every rebuild.
                dropdownRibbonDatabase.Items.Add(New AddinExpress.MSO.ADXRibbonItem With {.Caption = displayname, .Id = GUIDS.GUIDGen(), .ImageTransparentColor = System.Drawing.Color.Transparent})
                If UCase(connection_config(i).Name) = currentDatabase Then currentDropdownOffset = i
            Next
            If dropdownDatabase.Items.Count = 0 Then
                dropdownDatabase.Visible = False : dropdownRibbonDatabase.Visible = False
            Else
                dropdownDatabase.Visible = True : dropdownRibbonDatabase.Visible = True
                dropdownDatabase.ListIndex = currentDropdownOffset + 1
                dropdownRibbonDatabase.SelectedItemIndex = currentDropdownOffset
            End If
        Catch
            Error_Logging.Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Derives a display name from a database id. "ODBC.TXT" in any case becomes "DEFAULT
    ''' DATABASE", other ids ending in ".TXT" go through Slice with an end of -4, and the result is
    ''' uppercased. Ids without that ending are just uppercased.
    ''' </summary>
    Function Get_Friendly_UID_Name(UID As String) As String
        Dim result As String = ""
        Try
            If UCase$(Right(UID, 4)) = ".TXT" Then
                If UCase$(UID) = "ODBC.TXT" Then
                    result = "DEFAULT DATABASE"
                Else
                    result = UCase$(New String(Slice(UID.ToCharArray(), 0, -4)))
                End If
            Else
                result = UCase$(UID)
            End If
        Catch
            Error_Logging.Log_Error("")
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Prefixes "*LOGGED OUT* - " when the entry has no API session; otherwise appends the days
    ''' left when the server sent zero or more. Example: Name "SALES" with "1" gives "SALES (pwd in
    ''' 1 day)", while "-1" or empty adds nothing. Populate_Database_Dropdown strips both markers to
    ''' recover the selection, so the two must stay in step.
    ''' </summary>
    Function Get_Dropdown_Database_Display_Name(connection As Structures.TALVINOR_Connection_Config) As String
        Dim displayname As String
        displayname = connection.Name
        If Not IsLoggedIn(connection.cred_api) Then
            displayname = "*LOGGED OUT* - " & displayname
        Else
            If Len(connection.cred_api.PasswordExpiresInDays) > 0 Then
                Dim Days As Integer = Val(connection.cred_api.PasswordExpiresInDays)
                If Days > -1 Then displayname &= " (pwd in " & Days & If(Days = 1, " day", " days") & ")"
            End If
        End If
        Return displayname
    End Function
    ''' <summary>
    ''' Finds a connection by database id, case-insensitively. An empty id means the current
    ''' connection; no match or an error gives -1.
    ''' </summary>
    Function Get_Connection_Offset(UID As String) As Integer
        Try
            If Len(UID) = 0 Then Return current_connection_offset
            For i As Integer = 0 To UBound(connection_config, 1)
                If LCase$(UID) = LCase$(connection_config(i).UID) Then Return i
            Next
        Catch
            Error_Logging.Log_Error("")
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Removes any domain part and keeps at most 10 characters. Example: "DOMAIN\abcdefghijkl"
    ''' gives "abcdefghij".
    ''' </summary>
    Function Get_TALVINOR_Username_From_Login(login As String) As String
        Dim username As String = login
        Dim domain As String = ""
        Dim result As String = Left(Split_Login(username, domain), 10) ' for now pcrecruiter username is less or equal to 10 characters long
        Return result
    End Function
    ''' <summary>
    ''' Splits at the last backslash first: "A\B\name" gives "name" with domain "A\B". Only without
    ''' a backslash is the first "@" used: "name@corp" gives "name" with domain "corp". When neither
    ''' is present, login is returned unchanged and domain is not touched.
    ''' </summary>
    Function Split_Login(login As String, Optional ByRef domain As String = "") As String
        Dim p As Integer
        Dim result As String

        p = InStrRev(login, "\")
        If p > 0 Then
            domain = Left(login, p - 1)
            result = Mid(login, p + 1)
            Return result
        End If

        p = InStr(1, login, "@")
        If p > 0 Then
            domain = Mid(login, p + 1)
            result = Left(login, p - 1)
            Return result
        End If

        Return login
    End Function
End Module
