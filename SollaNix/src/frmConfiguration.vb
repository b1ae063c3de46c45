Imports Microsoft.Office.Interop.Outlook

Partial Class frmConfiguration
    Inherits System.Windows.Forms.Form

    Public Shared Singleton As New Singleton(Of frmConfiguration)

    ''' <summary>
    ''' Opens the database selector as a modal dialog with this form as its opener. When a server
    ''' address is already entered, the dialog is pointed at that server's database selection page,
    ''' with the current database ID as the uid query value. With an empty address the dialog opens
    ''' without a prefilled URL.
    ''' </summary>
    Private Sub btnLookupDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookupDB.Click
        Try
            Dim TALVINOR_DB_Selector As New frmTALVINOR_DB_Selector
            If Len(tbURL.Text) > 0 Then TALVINOR_DB_Selector.tbURL.Text = tbURL.Text & "/pcrbin/default.asp?uid=" & tbUID.Text
            TALVINOR_DB_Selector.opener = Me
            TALVINOR_DB_Selector.ShowDialog()
        Catch ex As System.Exception
            Log_Error("")
        End Try
    End Sub
    Private Sub btnTestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestConnection.Click
        Try
            ' A test is allowed when a password has been typed or when Remember is checked. This
            ' lets a remembered connection be tested even though its password box looks empty.
            If ckRemember.Checked = True OrElse Len(tbPass.Text) > 0 Then
                ' TestCredentials always returns a message: "Success!", the server's error text,
                ' or its default "Invalid Password". That message is shown as is.
                MsgBox(TestCredentials(), 0 + vbMsgBoxSetForeground)
            Else
                MsgBox("Please enter a password before testing.", 0 + vbMsgBoxSetForeground)
            End If
        Catch ex As System.Exception
            Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Saves everything on the form in a fixed order, then rebuilds the live connections and
    ''' closes. The button is disabled first so a second click cannot start another save while this
    ''' one runs.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            btnClose.Enabled = False
            ' Switching entries in cbDatabases saves only the entry being left. The entry still
            ' selected has not been written yet, so it is saved here before the configs are
            ' reloaded below.
            If cbDatabases.SelectedIndex > -1 Then Save_Database_Config(cbDatabases.SelectedIndex, GetConnectionConfig, False)

            ' Each option is written both to the in-memory global that the running add-in reads
            ' and to persistent storage as "1" or "0". Init reads the stored flags back with the
            ' same keys.
            SCRIPTERRORS_ENABLED = ckScriptErrors.Checked
            Store("SCRIPTERRORS", If(ckScriptErrors.Checked, "1", "0"), False)

            LOGGING_ENABLED = ckLogging.Checked
            Store("DEBUG", If(ckLogging.Checked, "1", "0"), False)

            Enable_TNEF(ckEnableTNEF.Checked)

            cache_exchange_addresses = ckCacheAddressBookConflicts.Checked
            Store("CACHEADDRESSES", If(ckCacheAddressBookConflicts.Checked, "1", "0"), False)

            suppress_talvinor_user_email_signature = ckSuppressSignature.Checked
            Store("SUPPRESSSIGNATURE", If(ckSuppressSignature.Checked, "1", "0"), False)

            ' Copies each tagging row's checkbox and combo state into its MailTagConfig. This must
            ' run before Generate_ConfigXML serializes mailTagging_config, or the old tagging
            ' settings would be stored.
            Set_MailTaggingCategory(category_sets)
            ' Index 0 of the profile combo is the "(None)" entry added by Init_UserMailProfiles.
            ' Choosing it clears the tagging profile instead of storing the text "(None)".
            mailTagging_profile = If(cbMailTaggingProfile.SelectedIndex > 0, cbMailTaggingProfile.Text, Nothing)
            Store("MAILTAGGING", Generate_ConfigXML(mailTagging_config), False)

            Dim dupe As String = ""
            ' With remove_dupes True, at most one duplicate entry is deleted per call, and the
            ' user is told which database ID was affected.
            If Check_Duplicate_DBID(dupe, True) Then
                MsgBox("Database ID '" & dupe & "' exists under multiple entries" & vbNewLine & "Removing duplicate entry", vbCritical + vbQuestion + vbMsgBoxSetForeground)
            End If

            ' Reloads the saved connections, logs them all on again and refills the database
            ' dropdown. The running add-in then works from what was just saved rather than from
            ' the configs it held before.
            Get_Connection_Configs()
            TALVINORLogonAll(True)
            Populate_Database_Dropdown()

            AddinModule_Ref.SwitchToDropdownDatabase(-1)

            ' Reprocessing runs only when the box is checked and its text still parses as a date.
            ' The same check is made on focus loss, but it is repeated here.
            If ckReprocessActivities.Checked AndAlso IsDate(tbReprocessActivities.Text) Then
                Dim dtFrom As DateTime = CVDate(tbReprocessActivities.Text)
                ' Sets the shared isTerminating flag before rewriting the scan marker files.
                isTerminating = True
                ' Each of the three scan marker files gets "ALL " followed by the chosen date in
                ' yyyy-MM-dd HH:mm:ss form. The inbox subfolders, inbox and sent items then share
                ' one restart point.
                System.IO.File.WriteAllText(apppath & "\lastscan_inbox_subfolders.txt", "ALL " & dtFrom.ToString("yyyy-MM-dd HH:mm:ss"))
                System.IO.File.WriteAllText(apppath & "\lastscan_inbox.txt", "ALL " & dtFrom.ToString("yyyy-MM-dd HH:mm:ss"))
                System.IO.File.WriteAllText(apppath & "\lastscan_sentitems.txt", "ALL " & dtFrom.ToString("yyyy-MM-dd HH:mm:ss"))
                MsgBox("Emails set to reprocess, please restart Outlook.")
            End If

        Catch ex As System.Exception
            Log_Error("")
        End Try
        ' Closing sits in its own Try so the form still closes when any save step above has thrown
        ' and been logged.
        Try
            Me.Close()
        Catch

        End Try
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = Me.Text & " v." & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        ' Init loads the form controls from stored settings. Init is also called again after a
        ' connection is removed or promoted to primary, so that the list is rebuilt.
        Init()
    End Sub
    Public Sub Init()
        Try

            ' Feature tabs are removed rather than hidden. TabControl1_SelectedIndexChanged finds
            ' the incoming markings tab by its name only when the tab is still present.
            If TALVINORLick.LiteVersion Then Me.TabControl1.TabPages.Remove(Me.tabIncomingMarkings)
            If TALVINORLick.new_version_available = False Then
                Me.TabControl1.TabPages.Remove(Me.tabUpdate)
            Else
                Me.lbVersion.Text = "Version update " & TALVINORLick.version_available & " is now available." & vbNewLine & vbNewLine & "NOTE: RUNNING THE UPDATE WILL CLOSE OUTLOOK." & vbNewLine & "PLEASE MAKE SURE ALL WORK IS SAVED."
            End If

            ' Both profile combos get the same entries: "(None)" at index 0, the default store at
            ' index 1, then the other non-public stores.
            Init_UserMailProfiles(cbActivitiesProfile)
            Init_UserMailProfiles(cbMailTaggingProfile)

            Dim i As Integer = 0
            Dim config As New TALVINOR_Connection_Config
            Dim eof As Boolean = False
            ' last_connection_index is reset so the next selection change does not save the
            ' controls' current values over an entry of the rebuilt list.
            cbDatabases.Items.Clear()
            last_connection_index = -1
            ' Reads stored connections from index 0 upward until Load_Database_Config reports eof.
            ' The list positions therefore match the storage indexes used by the save, delete and
            ' swap calls.
            Do
                Load_Database_Config(i, config, eof)
                If eof Then Exit Do
                ' The entry at index 0 is the primary connection, and only its label gets the
                ' suffix. GetConnectionConfig reads the name from tbName, not from this label, so
                ' the suffix is never saved.
                cbDatabases.Items.Add(config.Name & If(i = 0, " (primary)", ""))
                i += 1
            Loop
            ' Selecting index 0 fires cbDatabases_SelectedIndexChanged, which fills the connection
            ' fields. With no stored connections, the whole connection panel is hidden instead.
            If cbDatabases.Items.Count > 0 Then
                cbDatabases.SelectedIndex = 0
                tcConfigure.Visible = True
            Else
                tcConfigure.Visible = False
            End If

            ' A stored value of exactly "1" means checked. Any other value, including a missing
            ' one, leaves the box unchecked.
            ckScriptErrors.Checked = If(Retrieve("SCRIPTERRORS", False) = "1", True, False)

            ckLogging.Checked = If(Retrieve("DEBUG", False) = "1", True, False)

            ckEnableTNEF.Checked = Is_TNEF_Enabled()
            ckSuppressSignature.Checked = If(Retrieve("SUPPRESSSIGNATURE", False) = "1", True, False)

            ckCacheAddressBookConflicts.Checked = If(Retrieve("CACHEADDRESSES", False) = "1", True, False)


            If TALVINORLick Is Nothing Then TALVINORLick = New TALVINORLicense(TALVINORLicense.eLic_types.OUTLOOK_PORTAL, True, False)
            ' Shows the stored customer ID with a validity note taken from TALVINORLick.valid.
            ' When no ID is stored, a prompt to obtain one is shown instead.
            tbCustomerId.Text = "Customer ID: " & If(Len(TALVINORLick.CustomerID) > 0, TALVINORLick.CustomerID & If(TALVINORLick.valid > 0, " (Valid)", " (Expired, 555-555-0100)"), "Please call 555-555-0100 to obtain")

            Init_MailTaggingCategory()
            ' Restores the saved tagging profile in the combo. When the name no longer matches a
            ' store, the Catch keeps the "(None)" selection that Init_UserMailProfiles set.
            If Len(mailTagging_profile) > 0 Then
                Try
                    cbMailTaggingProfile.SelectedItem = mailTagging_profile
                Catch
                    'if error just leave as is
                End Try
            End If

            Me.Activate()
            tcConfigure.SelectedIndex = 0

            Me.TabControl1.SelectedIndex = 0

            Dim Info As FileVersionInfo = FileVersionInfo.GetVersionInfo(Mid(Reflection.Assembly.GetAssembly(GetType(System.Console)).CodeBase, 9))
            lbMSCorLibVersion.Text = ".NET MSCorLib.dll Version: " & Info.ProductVersion

        Catch ex As System.Exception
            Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Fills a combo with "(None)", then the default store's display name, then every other store
    ''' that is not an Exchange public folder. btnAddConnection relies on index 1 being the default
    ''' store.
    ''' </summary>
    Private Sub Init_UserMailProfiles(cb As ComboBox)
        cb.Items.Clear()
        cb.Items.Add("(None)")
        cb.SelectedIndex = 0

        Dim m_objNS As Microsoft.Office.Interop.Outlook.NameSpace = OlApp.Session
        Dim objStore As Microsoft.Office.Interop.Outlook.Store = m_objNS.DefaultStore
        Dim store_name As String = objStore.DisplayName
        ' The store name is read into a string before the wrapper is released, so the name stays
        ' usable after the COM object is let go.
        Extensions.ReleaseComWrapper(objStore)
        Try
            cb.Items.Add(store_name)
        Catch
            'duplicate item (probably beacuse of UTF conversion)
            Log_Error("")
        End Try

        Dim intI As Integer
        ' Outlook collections are 1-based, so the loop runs from 1 to Count.
        For intI = 1 To OlApp.Session.Stores.Count
            Try
                objStore = m_objNS.Stores.Item(intI)
                If objStore.ExchangeStoreType <> Microsoft.Office.Interop.Outlook.OlExchangeStoreType.olExchangePublicFolder Then
                    ' The default store was already added at index 1. Comparing display names
                    ' keeps it from appearing twice.
                    If objStore.DisplayName <> store_name Then
                        cb.Items.Add(objStore.DisplayName)
                    End If
                End If
                ' Releases each store before the loop moves on to the next one. A store that
                ' throws skips this line and is only logged.
                Extensions.ReleaseComWrapper(objStore)
            Catch
                ' an object in this collection can be nothing under some
                ' circumstances.  Just ignore it.
                Log_Error("")
            End Try
        Next
        ' The namespace wrapper is released only after the whole loop, because each iteration
        ' reads Stores through it.
        Extensions.ReleaseComWrapper(m_objNS)
    End Sub
    ''' <summary>
    ''' Builds one row per tagging status, pairing each checkbox and combo with the
    ''' mailTagging_config entry under its single-letter key. It then fills all the rows from
    ''' Outlook's categories. Set_MailTaggingCategory later walks the same list to write the values
    ''' back.
    ''' </summary>
    Private Sub Init_MailTaggingCategory()

        Try
            ' The list is cleared first so repeated calls do not stack duplicate rows.
            category_sets.Clear()
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusCandidate, .ck = ckMailTagging_StatusCandidate, .config = mailTagging_config.Item("C")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusDeveloped, .ck = ckMailTagging_StatusDeveloped, .config = mailTagging_config.Item("D")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusHiringAuthority, .ck = ckMailTagging_StatusHiringAuthority, .config = mailTagging_config.Item("H")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusEmployee, .ck = ckMailTagging_StatusEmployee, .config = mailTagging_config.Item("E")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusManager, .ck = ckMailTagging_StatusManager, .config = mailTagging_config.Item("M")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusVendor, .ck = ckMailTagging_StatusVendor, .config = mailTagging_config.Item("V")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusPlaced, .ck = ckMailTagging_StatusPlaced, .config = mailTagging_config.Item("P")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusContractor, .ck = ckMailTagging_StatusContractor, .config = mailTagging_config.Item("T")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusOnAssignment, .ck = ckMailTagging_StatusOnAssignment, .config = mailTagging_config.Item("A")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusAcceptedOffer, .ck = ckMailTagging_StatusAcceptedOffer, .config = mailTagging_config.Item("O")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusSubmitted, .ck = ckMailTagging_StatusSubmitted, .config = mailTagging_config.Item("S")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusReference, .ck = ckMailTagging_StatusReference, .config = mailTagging_config.Item("R")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusInternal, .ck = ckMailTagging_StatusInternal, .config = mailTagging_config.Item("I")})

            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusUnverified, .ck = ckMailTagging_StatusUnverified, .config = mailTagging_config.Item("U")})
            category_sets.Add(New category_set With {.cb = cbMailTagging_StatusNotAvailable, .ck = ckMailTagging_StatusNotAvailable, .config = mailTagging_config.Item("X")})
            ' If any lookup or Add above throws, the Catch skips this call and no combo is filled.
            Init_MailTaggingCategory(category_sets)
        Catch
            Log_Error("")
        End Try
    End Sub
    ' Enable "Configure Colors" feature to allow editing Outlook categories as the same time as being in the SollaNix configuration section
    ' (normally Outlook closed mailAppointmentDialog handlers when a category was added)
    Private Sub Refresh_CategoryDropdowns()
        ' The flag is set only by btnConfigureCategories_Click. Checkbox changes and tab switches
        ' therefore rebuild the combos once after the categories dialog has been used, and do
        ' nothing at other times.
        If refreshCategoriesAllowOnce Then
            refreshCategoriesAllowOnce = False

            Refresh_CategoryDropdowns(category_sets)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds every combo from Outlook's current category list and keeps each combo's existing
    ''' choice where that name still exists. For example, with "Red" selected and categories now
    ''' "Blue, Red", the combo ends up listing both with "Red" still selected.
    ''' </summary>
    Private Sub Refresh_CategoryDropdowns(cs As List(Of category_set))

        Try
            ' Holds each combo's selection, captured just before that combo is cleared. It is
            ' indexed like cs.
            Dim cats(cs.Count - 1) As String

            Dim Session = SollaNix.OlApp.Session
            Dim isFirst As Boolean = True
            For Each exchangeCategory As Category In Session.Categories

                For i = 0 To cs.Count - 1
                    Dim cb As ComboBox = cs(i).cb
                    ' Selections are captured and combos cleared only on the first category. With
                    ' no categories at all the combos keep their old entries, and cats stays empty
                    ' so nothing is reselected.
                    If isFirst Then
                        cats(i) = cb.SelectedItem
                        cb.Items.Clear()
                    End If
                    cb.Items.Add(exchangeCategory.Name)
                Next

                isFirst = False

            Next

            'Release COM references - this must be done during cleanup, because every call to the Outlook object model adds a reference to the RCW, regardless of how the object was implemented.  Calling Marshal.ReleaseComObject() is the way to clean up the COM references in order to shut down the underlying COM object.
            Extensions.ReleaseComWrapper(Session)


            For i = 0 To cs.Count - 1
                ' An empty or Nothing saved selection is skipped, leaving the combo with no
                ' selection.
                If Len(cats(i)) > 0 Then cs(i).cb.SelectedItem = cats(i)
            Next

        Catch
            Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' One tagging row: the checkbox that enables it, the combo that picks its Outlook category,
    ''' and the stored settings for that status.
    ''' </summary>
    Private Structure category_set
        Dim ck As CheckBox
        Dim cb As ComboBox
        Dim config As MailTagConfig
    End Structure
    ''' <summary>
    ''' Index of the connection whose values are currently in the text boxes, or -1 when none is.
    ''' cbDatabases_SelectedIndexChanged saves to this index before loading the new one.
    ''' </summary>
    Dim last_connection_index As Integer = -1
    ''' <summary>
    ''' Filled by Init_MailTaggingCategory(). It is read when saving and when refreshing category
    ''' lists.
    ''' </summary>
    Private category_sets As New List(Of category_set)
    Private Sub Init_MailTaggingCategory(cs As List(Of category_set))

        For Each set1 In cs
            Init_MailTaggingCategory(set1.ck, set1.cb, set1.config)
        Next

    End Sub
    ''' <summary>
    ''' Fills one combo with all Outlook categories and chooses its selection. The stored
    ''' setCategory is used when it matches a category name exactly. Otherwise the first category is
    ''' chosen, and with no categories nothing is selected. For example, with categories "Red, Blue"
    ''' a stored "Blue" selects Blue, while a stored "Green" selects Red.
    ''' </summary>
    Private Sub Init_MailTaggingCategory(ByRef ck As CheckBox, ByRef cb As ComboBox, config As MailTagConfig)

        Try
            Dim first_category As String = Nothing
            Dim default_category As String = Nothing
            cb.Items.Clear()
            Dim Session = SollaNix.OlApp.Session
            For Each exchangeCategory As Category In Session.Categories
                If first_category Is Nothing Then first_category = exchangeCategory.Name
                cb.Items.Add(exchangeCategory.Name)

                If Len(config.setCategory) > 0 AndAlso exchangeCategory.Name = config.setCategory Then default_category = exchangeCategory.Name
            Next
            'Release COM references - this must be done during cleanup, because every call to the Outlook object model adds a reference to the RCW, regardless of how the object was implemented.  Calling Marshal.ReleaseComObject() is the way to clean up the COM references in order to shut down the underlying COM object.
            Extensions.ReleaseComWrapper(Session)

            If Len(default_category) > 0 Then
                cb.SelectedItem = default_category
            ElseIf Len(first_category) > 0 Then
                cb.SelectedItem = first_category
            End If

            ' The combo is enabled only while its row is enabled, the same rule the row's
            ' CheckedChanged handler applies.
            ck.Checked = config.isEnabled
            cb.Enabled = config.isEnabled

        Catch
            Log_Error("")
        End Try
    End Sub
    Private Sub Set_MailTaggingCategory(cs As List(Of category_set))

        For Each set1 In cs
            Set_MailTaggingCategory(set1.ck, set1.cb, set1.config)
        Next

    End Sub
    ''' <summary>
    ''' Writes the checkbox state and the selected category name back into the row's MailTagConfig.
    ''' SelectedItem is Nothing when the combo has no selection.
    ''' </summary>
    Private Sub Set_MailTaggingCategory(ck As CheckBox, cb As ComboBox, ByRef config As MailTagConfig)

        config.isEnabled = ck.Checked
        config.setCategory = cb.SelectedItem

    End Sub
    ''' <summary>
    ''' Tries a test logon with the values in the connection fields and returns a message for the
    ''' user. The result starts as "Invalid Password", is replaced by the server's error text if
    ''' Logon throws, and becomes "Success!" only when IsLoggedIn confirms the credentials.
    ''' </summary>
    Private Function TestCredentials() As String

        TestCredentials = "Invalid Password"
        Dim msClient As PCRAPI.PCRecruiterClient
        Dim credentials As New PCRAPI.Credentials

        Try
            ' A URL without "http" anywhere in it, compared without regard to case, gets the
            ' plain-http scheme prefixed. The box is updated too, so the binding, the endpoint and
            ' the saved config all see the same address.
            If InStr(1, tbURL.Text, "http", vbTextCompare) = 0 Then
                tbURL.Text = "http://" & tbURL.Text
            End If

            'set up the WCF protocol (must match the webserver https/http)
            Dim b As System.ServiceModel.Channels.Binding = GetWebServiceBinding(tbURL.Text)

            'Set up the WCF client
            msClient = New PCRAPI.PCRecruiterClient(
                b,
                New System.ServiceModel.EndpointAddress(tbURL.Text & "/pcrbin/API.exe")
                )

            credentials.UserName = tbUser.Text
            credentials.Password = tbPass.Text
            credentials.DatabaseId = tbUID.Text
            ' Marks these credentials as a test logon, separate from the logons TALVINORLogonAll
            ' makes.
            credentials.Usage = PCRAPI.CredentialUsage.TEST
            credentials.LanguageId = Get_BrowserLanguage()
            Try
                msClient.Logon(credentials)
            Catch
                ' Keeps only the text after the first ": " in the error. For example, "Logon
                ' failed: Bad password" has ": " at position 13, and Mid from 15 yields "Bad
                ' password". Text without ": " is shown whole.
                TestCredentials = Err.Description
                Dim i As Integer = InStr(1, TestCredentials, ": ")
                If i > 0 Then TestCredentials = Mid(TestCredentials, i + 2)
            End Try
            ' Close can throw on a faulted WCF channel. Abort then releases the channel without
            ' the graceful shutdown.
            Try
                msClient.Close()
            Catch
                msClient.Abort()
            End Try

            If IsLoggedIn(credentials) Then TestCredentials = "Success!"

        Catch
            Log_Error("")
        End Try
    End Function
    Private Sub cbScriptErrors_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckScriptErrors.CheckedChanged
        Try
            ' The checkbox means "show script errors", so it is inverted to set the browser's
            ' suppression flag.
            TALVINORPane.WebBrowser1.ScriptErrorsSuppressed = Not ckScriptErrors.Checked
        Catch
            Log_Error("")
        End Try
    End Sub
    Private Sub cbLogging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckLogging.CheckedChanged
        Try
            ' The log tools are shown only while logging is on. The stored DEBUG flag sets the
            ' checkbox in Init, which fires this handler and sets their visibility.
            tbEmailSupport.Visible = ckLogging.Checked
            btnEmailLog.Visible = ckLogging.Checked
            btnClearLog.Visible = ckLogging.Checked
            btnViewLog.Visible = ckLogging.Checked
        Catch
            Log_Error("")
        End Try
    End Sub
    Private Sub btnEmailLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailLog.Click
        Try
            ' Builds and sends the mail immediately with the log attached, addressed to whatever
            ' is in tbEmailSupport. Post_Action NONE asks for no follow-up processing.
            Using omail As New MailComposer(eMAIL_USAGE.NONE)
                omail.Subject = "SollaNix Log"
                omail.Add_Attachment(apppath & "\SollaNix.log", "", "")
                omail.Add_Recipient(MailComposer.eRECIPIENT_TYPE.RECIPIENT_TO, "", tbEmailSupport.Text, "", False, False, False)
                omail.HtmlBody = "Attached is the PCRecruiter Outlook log"
                omail.Post_Action = ePOST_PROCESSING.NONE
                omail.oMail.Send()
            End Using
        Catch
            ' Failures are shown to the user with their number and text rather than only logged,
            ' since the user asked for the mail.
            MsgBox("Error sending email " & Err.Number & ":" & Err.Description, 0 + vbMsgBoxSetForeground)
        End Try
    End Sub
    Private Sub btnClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearLog.Click
        Try
            ' Deleting the log empties it. btnViewLog then reports no entries until logging writes
            ' the file again.
            System.IO.File.Delete(apppath & "\SollaNix.log")
        Catch
            Log_Error("")
        End Try
    End Sub
    Private Sub btnMonitor_Click(sender As Object, e As EventArgs) Handles btnMonitor.Click

        Try
            BGStatusWindow.Show()
            BGStatusWindow.Activate()
        Catch
            Log_Error("")
        End Try

    End Sub
    Private Sub btnViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewLog.Click
        Try
            If System.IO.File.Exists(apppath & "\SollaNix.log") Then
                ' Opens the log in Notepad as a separate process, so the form stays usable.
                System.Diagnostics.Process.Start("notepad.exe", apppath & "\SollaNix.log")
            Else
                MsgBox("The log file does not contain any entries.", 0 + vbMsgBoxSetForeground)
            End If
        Catch
            Log_Error("")
        End Try
    End Sub
    Private Sub tbCustomerId_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbCustomerId.MouseDoubleClick
        Try
            ' Resetting the customer ID happens only after a Yes. A license object is created
            ' first when none exists yet.
            If MsgBox("Would you like to change the Customer ID number?", vbYesNo + vbMsgBoxSetForeground) = vbYes Then
                If TALVINORLick Is Nothing Then TALVINORLick = New TALVINORLicense(TALVINORLicense.eLic_types.OUTLOOK_PORTAL, True, False)
                TALVINORLick.ResetLicense(False)
            End If
        Catch
            Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Adds a blank entry, runs the database lookup dialog, and then decides whether to keep the
    ''' entry. A duplicate database ID removes it, and a label still empty after the dialog means
    ''' the add was abandoned. Otherwise the user is asked about calendar sync and automatic
    ''' activities.
    ''' </summary>
    Private Sub btnAddConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddConnection.Click
        Try
            tcConfigure.Visible = True
            Dim idx As Integer = cbDatabases.SelectedIndex
            Dim URL As String = ""
            cbDatabases.Items.Add("")
            ' Selecting the new blank entry fires cbDatabases_SelectedIndexChanged, which saves
            ' the entry being left before the fields below are cleared.
            cbDatabases.SelectedIndex = cbDatabases.Items.Count - 1
            tbName.Text = ""
            tbUser.Text = ""
            tbPass.Text = ""
            ' URL is always empty here, so the lookup dialog opens without a prefilled address.
            tbURL.Text = URL
            btnLookupDB_Click(Nothing, Nothing)
            Dim dupe As String = ""
            ' Only a duplicate of the ID now in tbUID cancels the add, compared trimmed and
            ' upper-cased the way Check_Duplicate_DBID stores IDs. A duplicate between two older
            ' entries does not.
            If Check_Duplicate_DBID(dupe, False) AndAlso dupe = UCase(Trim(tbUID.Text)) Then
                MsgBox("Database ID '" & dupe & "' already exists" & vbNewLine & "Cancelling add", vbCritical + vbQuestion + vbMsgBoxSetForeground)
                RemoveConnection(cbDatabases.SelectedIndex)
            ElseIf Len(cbDatabases.Items.Item(cbDatabases.SelectedIndex)) = 0 Then
                cbDatabases.Items.RemoveAt(cbDatabases.SelectedIndex)
                cbDatabases.SelectedIndex = 0
            Else

                If MsgBox("Would you like to synchronize the calendar" & vbNewLine & "between this PCRecruiter connection and Outlook?", vbYesNo + vbMsgBoxSetForeground, "Calendar Synchronization") = vbNo Then
                    ' Calendar direction index 0 means no sync.
                    ' cbCalendarDirection_SelectedIndexChanged also disables the category-sync
                    ' option for it.
                    Me.cbCalendarDirection.SelectedIndex = 0
                Else
                    Me.cbCalendarDirection.SelectedIndex = 1
                End If

                If MsgBox("Would you like to auto create activities for" & vbNewLine & """" & OlApp.Session.DefaultStore.DisplayName & """ mailfolders" & vbNewLine & "to this PCRecruiter connection?", vbYesNo + vbMsgBoxSetForeground, "Automatically Create Activities") = vbNo Then
                    Me.cbActivitiesProfile.SelectedIndex = 0
                Else
                    ' Index 1 is the default store, the same store named in the prompt, as laid
                    ' out by Init_UserMailProfiles.
                    Me.cbActivitiesProfile.SelectedIndex = 1
                End If


            End If
        Catch
            Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Saves the fields of the previously shown connection, then loads the newly selected one.
    ''' Index 0 is the primary, so it cannot be promoted again.
    ''' </summary>
    Private Sub cbDatabases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDatabases.SelectedIndexChanged
        Try
            Dim config As New TALVINOR_Connection_Config
            Dim eof As Boolean = False
            If last_connection_index > -1 Then
                ' The bounds check skips the save when the remembered entry no longer exists in
                ' the list, for example after removal or clearing.
                If last_connection_index < cbDatabases.Items.Count Then Save_Database_Config(last_connection_index, GetConnectionConfig, False)
            End If
            last_connection_index = cbDatabases.SelectedIndex

            Load_Database_Config(cbDatabases.SelectedIndex, config, eof)
            ' For a new entry not yet stored, eof is True and the fields keep their current
            ' values.
            If eof = False Then SetConnectionConfig(config)

            tcConfigure.SelectedIndex = 0

            If cbDatabases.SelectedIndex = 0 Then
                btnMakeConnectionPrimary.Enabled = False
            Else
                btnMakeConnectionPrimary.Enabled = True
            End If
        Catch
            Log_Error("")
        End Try
    End Sub
    Private Sub btnRemoveConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveConnection.Click
        Try
            If MsgBox("Are you sure you want to remove this connection information from Outlook?", vbYesNo + vbMsgBoxSetForeground) = vbYes Then
                RemoveConnection(cbDatabases.SelectedIndex)
            End If
        Catch
            Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the stored config at index, clears the fields, drops the list item, and clamps the
    ''' index to the new last item. For example, removing index 2 of 3 leaves index 1. Init then
    ''' rebuilds the list from storage and the clamped entry is reselected.
    ''' </summary>
    Private Sub RemoveConnection(ByVal index As Integer)
        Try
            Dim i As Integer = index
            Delete_Database_Config(i)
            tbName.Text = ""
            tbURL.Text = ""
            tbUID.Text = ""
            cbDatabases.Items.RemoveAt(i)
            If i > cbDatabases.Items.Count - 1 Then
                i = cbDatabases.Items.Count - 1
            End If
            Init()
            If cbDatabases.Items.Count = 0 Then
                tcConfigure.Visible = False
            Else
                cbDatabases.SelectedIndex = i
            End If
        Catch
            Log_Error("")
        End Try
    End Sub
    Private Sub frmConfiguration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'global was causing this form to stay in memory
        config = Nothing
    End Sub
    ''' <summary>
    ''' Builds a config from the current field values. API and both credential fields are set to
    ''' Nothing, so the saved entry carries no session objects. An empty name falls back to a name
    ''' derived from the UID.
    ''' </summary>
    Private Function GetConnectionConfig() As TALVINOR_Connection_Config
        Dim config As New TALVINOR_Connection_Config
        Try
            config.Name = tbName.Text
            config.URL = tbURL.Text
            config.UID = tbUID.Text
            config.user = tbUser.Text
            config.pass = tbPass.Text
            config.remember = ckRemember.Checked
            config.calendardirection = cbCalendarDirection.Text
            config.disablecalendarcategorysync = ckDisableCalendarCategorySync.Checked
            config.activitiesprofile = cbActivitiesProfile.Text
            config.API = Nothing
            config.cred_api = Nothing
            config.cred_web = Nothing
            If Len(config.Name) = 0 Then config.Name = Get_Friendly_UID_Name(config.UID)
        Catch
            Log_Error("")
        End Try
        GetConnectionConfig = config
    End Function
    ''' <summary>
    ''' Mirror of GetConnectionConfig, filling the fields from a stored config. It applies the same
    ''' fallback from the UID when the stored name is empty.
    ''' </summary>
    Private Sub SetConnectionConfig(config As TALVINOR_Connection_Config)
        Try
            tbName.Text = config.Name
            tbURL.Text = config.URL
            tbUID.Text = config.UID
            tbUser.Text = config.user
            tbPass.Text = config.pass
            ckRemember.Checked = config.remember
            cbCalendarDirection.Text = config.calendardirection
            ckDisableCalendarCategorySync.Checked = config.disablecalendarcategorysync
            cbActivitiesProfile.Text = config.activitiesprofile
            If Len(tbName.Text) = 0 Then tbName.Text = Get_Friendly_UID_Name(tbUID.Text)

        Catch
            Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Moves the selected connection to index 0 by swapping it down one slot at a time. For
    ''' example, entries A, B, C with C selected become A, C, B and then C, A, B, so the others keep
    ''' their relative order. Init then reloads the list.
    ''' </summary>
    Private Sub btnMakeConnectionPrimary_Click(sender As Object, e As EventArgs) Handles btnMakeConnectionPrimary.Click
        Try
            Dim config2 As New TALVINOR_Connection_Config, config As New TALVINOR_Connection_Config, eof As Boolean = False
            For i = cbDatabases.SelectedIndex - 1 To 0 Step -1
                Load_Database_Config(i, config, eof)
                Load_Database_Config(i + 1, config2, eof)
                Save_Database_Config(i, config2, eof)
                Save_Database_Config(i + 1, config, eof)
            Next
            Init()
        Catch
            Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Loads every stored UID, trimmed and upper-cased, and returns True on the first pair that
    ''' matches. For example, " abc " and "ABC" match. The matching ID is passed back through dbid,
    ''' and with remove_dupes the later entry of the pair is deleted.
    ''' </summary>
    Private Function Check_Duplicate_DBID(Optional ByRef dbid As String = "", Optional remove_dupes As Boolean = False) As Boolean

        Try
            Dim config As New TALVINOR_Connection_Config, eof As Boolean = False, db_ids(10) As String
            Dim i As Integer = 0
            Do
                Load_Database_Config(i, config, eof)
                If eof Then Exit Do
                ' The array starts with 11 slots (0 to 10) and grows by about ten whenever i
                ' passes the upper bound. For example, at i = 11 it is resized to 0 to 21.
                If i > UBound(db_ids, 1) Then ReDim Preserve db_ids(i + 10)
                db_ids(i) = UCase(Trim(config.UID))
                i += 1
            Loop
            For i = 0 To UBound(db_ids, 1)
                ' Unused slots hold Nothing, which VB compares as equal to "". Unused slots and
                ' empty UIDs are therefore never reported as duplicates.
                If db_ids(i) <> "" Then
                    For j = 0 To UBound(db_ids, 1)
                        If i <> j Then
                            If db_ids(i) = db_ids(j) Then
                                ' The outer loop reaches the lower index of any pair first, so j
                                ' is the later of the two entries. For example, UIDs A, B, A match
                                ' at i = 0, j = 2, and entry 2 is deleted.
                                If remove_dupes Then Delete_Database_Config(j)
                                dbid = db_ids(j)
                                Return True
                            End If
                        End If
                    Next
                End If
            Next

        Catch
            Log_Error("")
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Downloads the installer into memory in 1024-byte chunks while a cancellable meter is shown.
    ''' The file is then written to the desktop and started, and Outlook quits, as the update tab
    ''' warns it will.
    ''' </summary>
    Private Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click

        Try
            Dim INET As New briveRen.talvinorINET
            ' whole_file starts with 10485761 bytes because VB array bounds are inclusive. It
            ' grows by 1048576 bytes whenever the next chunk would not fit.
            Dim chunk() As Byte, total_size As Integer = 0, whole_file(10485760) As Byte

            Using frm As New frmMeter(True)
                frm.MeterMaximum = 8672
                INET.Execute("https://www.download.example/download/TALVINORPortal.exe", "GET", Nothing, "")
                ' Waits for the request to finish before reading, sleeping 1 ms between checks.
                While INET.StillExecuting()
                    Sleep(1)
                End While
                Do
                    Sleep(1)
                    chunk = INET.GetChunk(1024, briveRen.talvinorINET.eRETURN_TYPES.BINARY)
                    ' An empty chunk marks the end of the data.
                    If chunk.Length = 0 Then
                        Exit Do
                    End If

                    If total_size + chunk.Length > whole_file.Length Then
                        ReDim Preserve whole_file(whole_file.Length + (1024 * 1024))
                    End If
                    chunk.CopyTo(whole_file, total_size)
                    total_size += chunk.Length

                    frm.MeterUpdate(-1)
                    ' DoEvents keeps the meter painted and lets its cancel button register.
                    ' ProcessCancelled is checked right after it.
                    DoEvents(True, 0)

                    If frm.ProcessCancelled Then Exit Sub
                Loop
                ' Trims the buffer to the bytes actually received, so the written file has no zero
                ' padding.
                ReDim Preserve whole_file(total_size - 1)
                INET.Cancel()
            End Using

            ' Dots in the available version become underscores in the file name. For example,
            ' version 1.2.3 gives TALVINORPortal_v_1_2_3.exe on the desktop.
            Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\TALVINORPortal_v_" & Replace(TALVINORLick.version_available, ".", "_") & ".exe"
            ' Any older copy at the same path is deleted before the new bytes are written.
            System.IO.File.Delete(path)
            System.IO.File.WriteAllBytes(path, whole_file)
            Shell(path, AppWinStyle.MinimizedFocus)
            OlApp.Quit()

        Catch
            Log_Error("")
        End Try

    End Sub

    Private Sub btnClearExchangeCache_Click(sender As Object, e As EventArgs) Handles btnClearExchangeCache.Click
        Try
            ' Deletes only the .txt files in the resolve folder, and only when that folder exists.
            ' Other files in it are left alone.
            If System.IO.Directory.Exists(apppath & "\resolve\") Then
                Dim files() As String = System.IO.Directory.GetFiles(apppath & "\resolve\", "*.txt")
                For i = 0 To UBound(files, 1)
                    System.IO.File.Delete(files(i))
                Next
            End If
        Catch
            Log_Error("")
        End Try
    End Sub

    Private Sub ckCacheAddressBookConflicts_CheckedChanged(sender As Object, e As EventArgs) Handles ckCacheAddressBookConflicts.CheckedChanged
        Try
            ' The clear button is shown only while address caching is on.
            btnClearExchangeCache.Visible = ckCacheAddressBookConflicts.Checked
        Catch
            Log_Error("")
        End Try
    End Sub

    Private Sub ckReprocessActivities_CheckedChanged(sender As Object, e As EventArgs) Handles ckReprocessActivities.CheckedChanged
        Try
            ' Hiding the box does not clear its text. btnClose checks the checkbox as well as the
            ' date.
            tbReprocessActivities.Visible = ckReprocessActivities.Checked
        Catch
            Log_Error("")
        End Try
    End Sub

    Private Sub tbReprocessActivities_GotFocus(sender As Object, e As EventArgs) Handles tbReprocessActivities.GotFocus
        Try
            ' Text that is not a date is cleared when the box is entered, so the user starts from
            ' an empty box.
            If Not IsDate(tbReprocessActivities.Text) Then
                tbReprocessActivities.Text = ""
            End If
        Catch
            Log_Error("")
        End Try
    End Sub

    Private Sub tbReprocessActivities_LostFocus(sender As Object, e As EventArgs) Handles tbReprocessActivities.LostFocus
        Try
            ' Leaving the box with text that is not a date unchecks reprocessing. That fires
            ' ckReprocessActivities_CheckedChanged, which hides the box again.
            If Not IsDate(tbReprocessActivities.Text) Then
                MsgBox("Invalid Start Date")
                ckReprocessActivities.Checked = False
            End If
        Catch
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Each tagging checkbox first lets a pending category refresh run, then enables its combo only
    ''' while the row is checked. The handlers below repeat this for every row.
    ''' </summary>
    Private Sub ckMailTagging_StatusCandidate_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusCandidate.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusCandidate.Enabled = ckMailTagging_StatusCandidate.Checked
    End Sub
    Private Sub ckMailTagging_StatusDeveloped_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusDeveloped.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusDeveloped.Enabled = ckMailTagging_StatusDeveloped.Checked
    End Sub
    Private Sub ckMailTagging_StatusHiringAuthority_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusHiringAuthority.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusHiringAuthority.Enabled = ckMailTagging_StatusHiringAuthority.Checked
    End Sub
    Private Sub ckMailTagging_StatusEmployee_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusEmployee.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusEmployee.Enabled = ckMailTagging_StatusEmployee.Checked
    End Sub
    Private Sub ckMailTagging_StatusManager_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusManager.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusManager.Enabled = ckMailTagging_StatusManager.Checked
    End Sub
    Private Sub ckMailTagging_StatusVendor_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusVendor.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusVendor.Enabled = ckMailTagging_StatusVendor.Checked
    End Sub
    Private Sub ckMailTagging_StatusPlaced_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusPlaced.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusPlaced.Enabled = ckMailTagging_StatusPlaced.Checked
    End Sub
    Private Sub ckMailTagging_StatusContractor_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusContractor.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusContractor.Enabled = ckMailTagging_StatusContractor.Checked
    End Sub
    Private Sub ckMailTagging_StatusOnAssignment_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusOnAssignment.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusOnAssignment.Enabled = ckMailTagging_StatusOnAssignment.Checked
    End Sub
    Private Sub ckMailTagging_StatusAcceptedOffer_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusAcceptedOffer.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusAcceptedOffer.Enabled = ckMailTagging_StatusAcceptedOffer.Checked
    End Sub
    Private Sub ckMailTagging_StatusSubmitted_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusSubmitted.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusSubmitted.Enabled = ckMailTagging_StatusSubmitted.Checked
    End Sub
    Private Sub ckMailTagging_StatusReference_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusReference.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusReference.Enabled = ckMailTagging_StatusReference.Checked
    End Sub
    Private Sub ckMailTagging_StatusInternal_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusInternal.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusInternal.Enabled = ckMailTagging_StatusInternal.Checked
    End Sub
    Private Sub ckMailTagging_StatusUnverified_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusUnverified.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusUnverified.Enabled = ckMailTagging_StatusUnverified.Checked
    End Sub
    Private Sub ckMailTagging_StatusNotAvailable_CheckedChanged(sender As Object, e As EventArgs) Handles ckMailTagging_StatusNotAvailable.CheckedChanged
        Refresh_CategoryDropdowns()
        cbMailTagging_StatusNotAvailable.Enabled = ckMailTagging_StatusNotAvailable.Checked
    End Sub

    ''' <summary>
    ''' Set by btnConfigureCategories_Click and cleared by the first Refresh_CategoryDropdowns()
    ''' call after it.
    ''' </summary>
    Private refreshCategoriesAllowOnce As Boolean = False
    Private count As Integer
    ''' <summary>
    ''' Opens Outlook's categories dialog on a temporary mail item, then closes that item with
    ''' olDiscard so nothing is saved, and releases it. Setting the flag first makes the next
    ''' refresh pick up any categories added in the dialog.
    ''' </summary>
    Private Sub btnConfigureCategories_Click(sender As Object, e As EventArgs) Handles btnConfigureCategories.Click
        refreshCategoriesAllowOnce = True
        Dim oMail = DirectCast(OlApp.CreateItem(OlItemType.olMailItem), MailItem)
        oMail.ShowCategoriesDialog()
        oMail.Close(OlInspectorClose.olDiscard)
        Extensions.ReleaseComWrapper(oMail)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The tab is matched by name, so this runs only when the incoming markings tab exists,
        ' that is, when Init did not remove it for the lite version.
        If TabControl1.SelectedTab.Name = "tabIncomingMarkings" Then
            Refresh_CategoryDropdowns()
            Dim err As Boolean = False
            Dim URL As String

            ' For the primary entry the live URL field is used, so unsaved edits count. Otherwise
            ' the stored primary config at index 0 is read, and err is set when no config is
            ' stored.
            If Me.cbDatabases.SelectedIndex = 0 Then
                URL = Me.tbURL.Text
            Else
                Dim conf As New TALVINOR_Connection_Config
                Load_Database_Config(0, conf, err)
                URL = conf.URL
            End If

            ' Warns when no primary config is found or when the primary URL contains the hosted
            ' host name checked here, compared without regard to case.
            If err OrElse InStr(1, URL, "www.hosted-app.example", vbTextCompare) > 0 Then
                MsgBox("Your Primary Connection must point to a TALVINOR9 link." & vbNewLine & "Please make corrections for this feature to function properly.")
            End If
        End If
    End Sub

    Private Sub cbCalendarDirection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCalendarDirection.SelectedIndexChanged
        ' Index 0 is the no-sync choice, as set by btnAddConnection when sync is declined, so the
        ' category-sync option is disabled for it.
        If cbCalendarDirection.SelectedIndex = 0 Then
            ckDisableCalendarCategorySync.Enabled = False
        Else
            ckDisableCalendarCategorySync.Enabled = True
        End If
    End Sub
End Class
