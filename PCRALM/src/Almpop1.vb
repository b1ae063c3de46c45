' Shows a pop-up form for the alarm tasks in the shared alltasks array, where the user can step
' through them, edit an alarm's date, times, memo and subject, snooze or remove it on the server,
' or open a linked record in the browser. Load_Action fills the lists and shows the first alarm,
' and the navigation handlers change intCurrent before calling GetCurrentAlarm and then
' Refresh_Form. Edits set dirtyflag, and every move or exit passes through update_alarm, which
' parks the move in doaction behind the Confirm1 panel until Yes or No runs Next_Action. Server
' requests go through opener.Send2ASP, replies are read with ParseXML, and messages appear in the
' Confirm2 panel. The form slides in from a background thread on Load and slides out through
' CloseWindow, which Do_Exit queues on the form's own thread.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class Almpop1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True once any edit control changes. It is cleared by Refresh_Form, Save_Changes, Load_Action
    ''' and FormClosed, and it decides whether update_alarm asks before moving.
    ''' </summary>
    Dim dirtyflag As Boolean
    ''' <summary>
    ''' Set by the Prev and Next buttons before they navigate, and cleared by Do_Next and Do_Prev.
    ''' While it is True, cboSelector_TextChanged ignores the SelectedIndex change that Refresh_Form
    ''' makes.
    ''' </summary>
    Dim buttonflag As Boolean
    ''' <summary>
    ''' Index into alltasks of the alarm on screen. GetCurrentAlarm keeps it within 0 to
    ''' helper.taskcount - 1.
    ''' </summary>
    Dim intCurrent As Short
    ''' <summary>
    ''' Left position where the slide-in stops. Almpop1_Load sets it to 1/32 of the primary screen
    ''' height.
    ''' </summary>
    Dim screenmax As Integer
    Dim goout As Boolean
    Dim goin As Boolean
    ''' <summary>
    ''' Pending move held while Confirm1 is shown: "NEXT", "PREV", "SELECTOR" or "EXIT". Next_Action
    ''' carries it out.
    ''' </summary>
    Dim doaction As String
    Dim SuspendTopMost As Boolean

    ''' <summary>
    ''' Filled by the caller before Load_Action. Entries 0 to helper.taskcount - 1 are read, and an
    ''' entry with an empty Id is skipped by GetCurrentAlarm.
    ''' </summary>
    Public alltasks() As OCXHelper.Task

    Public helper As OCXHelper
    ''' <summary>
    ''' Late-bound, so Send2ASP, resetTimer and Error_Log are resolved on this object at run time.
    ''' </summary>
    Public opener As Object

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal parentobj As Object)
        ' Assigned before InitializeComponent so that Error_Log can forward errors raised while
        ' the controls are built.
        opener = parentobj
        Me.Visible = False
        InitializeComponent()
    End Sub

    Private Sub cbSnoozeTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbSnoozeTime.DropDownClosed

    End Sub

    ''' <summary>
    ''' Returns True only when there are unsaved edits. In that case it stores the requested move,
    ''' makes the form taller and shows Confirm1, so the caller must not move. When nothing is dirty
    ''' the function result stays at its default False and the caller moves at once. An exception
    ''' also returns False, so the move goes ahead.
    ''' </summary>
    Private Function update_alarm(ByRef nextaction As String) As Boolean
        Try

            If dirtyflag Then
                doaction = nextaction
                Me.Height = VB6.TwipsToPixelsY(5265)
                Confirm1.Visible = True
                update_alarm = True
            End If
            Exit Function
        Catch
            Error_Log("Error update_alarm(): " & Err.Description)
            update_alarm = False
        End Try
    End Function

    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        Try

            ' Set before the move so that the SelectedIndex change in Refresh_Form is not treated
            ' as a selector pick. If the confirm panel appears instead, it stays True until
            ' Next_Action runs Do_Next.
            buttonflag = True

            If update_alarm("NEXT") = False Then
                Do_Next()
            End If
            Exit Sub
        Catch
            Error_Log("Error cmdNext_Click(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Carries out the parked move without saving. The edits were only in the controls, because
    ''' alltasks is updated only by Refresh_Array inside Save_Changes.
    ''' </summary>
    Private Sub CmdNO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNo.Click
        Next_Action()
        Exit Sub
    End Sub

    Private Sub cmdPrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrev.Click
        Try

            buttonflag = True

            If update_alarm("PREV") = False Then
                Do_Prev()
            End If
            Exit Sub
        Catch
            Error_Log("Error cmdPrev_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub CboSelector_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSelector.DropDownClosed
    End Sub

    Public Sub Do_Next()
        Try
            ' GetCurrentAlarm clamps the result, so stepping past the end is harmless: intCurrent
            ' 2 with taskcount 3 becomes 3, then is clamped back to 2.
            intCurrent = intCurrent + 1
            GetCurrentAlarm()
            Refresh_Form()
            Me.Refresh()
            buttonflag = False
            Exit Sub

        Catch
            Error_Log("Error Do_Next(): " & Err.Description)

        End Try
    End Sub

    Public Sub Do_Prev()
        Try
            ' Stepping below the start is clamped in the same way: 0 becomes -1, then
            ' GetCurrentAlarm sets it back to 0.
            intCurrent = intCurrent - 1
            GetCurrentAlarm()
            Refresh_Form()
            Me.Refresh()
            buttonflag = False
        Catch
            Error_Log("Error Do_Prev(): " & Err.Description)
        End Try
    End Sub

    Public Sub Do_Selector()
        Try

            ' The selector items were added in alltasks order, so the list index is the task
            ' index. A SelectedIndex of -1 is clamped to 0.
            intCurrent = cboSelector.SelectedIndex
            GetCurrentAlarm()
            Refresh_Form()
            Me.Refresh()
            Exit Sub
        Catch
            Error_Log("Error Do_Selector(): " & Err.Description)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Try

            If update_alarm("EXIT") = False Then
                Do_Exit()
            End If
            Exit Sub
        Catch
            Error_Log("Error cmdOK_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub cbSnoozeTime_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbSnoozeTime.Click
        Try

            cbSnoozeTime_Click(eventSender, eventArgs)
        Catch
            Error_Log("Error cbSnoozeTime_KeyUp(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a relative path with a query string for the current task's TaskCode, passing each
    ''' user, date and database value through Killspace. It appends the path to helper.outlookurl
    ''' and opens the result with xdg-open. A code with no branch leaves hotkey empty, so the base
    ''' URL alone is opened. Refresh_Form enables this button only for the five codes handled here.
    ''' </summary>
    Private Sub btnJumpTo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnJumpTo.Click
        Dim keydata, jumpid, todayis, pcrid As String
        Dim jumparray() As String
        Dim hotkey As String
        hotkey = ""
        Dim rollname As String
        rollname = ""
        Dim rolltype As String
        rolltype = ""
        Try
            keydata = helper.outlookuser
            jumpid = alltasks(intCurrent).JumpId
            ' todayis is the current date and time as text, from CStr(Now). It goes into every URL
            ' variant.
            todayis = CStr(Now)
            pcrid = helper.outlookdatabase
            Select Case alltasks(intCurrent).TaskCode
                Case "C"
                    hotkey = "/editco.exe?i=" & Killspace(keydata) & "&i=" & jumpid & "&i=Edit&i=" & Killspace(todayis) & "&i=Blank4" & "&i=Blank5" & "&i=Blank6" & "&i=Blank7" & "&i=Blank8" & "&i=Blank9" & "&talvinor-id=" & Killspace(pcrid)
                Case "N"
                    hotkey = "/editna.exe?i=" & Killspace(keydata) & "&i=" & jumpid & "&i=Blank" & "&i=" & jumpid & "&i=Blank&i=" & Killspace(todayis) & "&i=blank" & "&i=0" & "&i=0" & "&talvinor-id=" & Killspace(pcrid)
                Case "P"

                    hotkey = "/editjo.exe?i=" & Killspace(keydata) & "&i=" & jumpid & "&i=List" & "&i=" & jumpid & "&i=Edit" & "&i=" & Killspace(todayis) & "&i=Edit" & "&i=Edit" & "&i=Edit" & "&talvinor-id=" & Killspace(pcrid)

                ' For "D" the roll name and type come straight from the task. For "R" they are
                ' parsed out of Rolldata.
                Case "D", "R"
                    If alltasks(intCurrent).TaskCode = "D" Then
                        rollname = alltasks(intCurrent).Rollname
                        rolltype = alltasks(intCurrent).Rolltype
                    End If

                    If alltasks(intCurrent).TaskCode = "R" Then
                        jumparray = Split_Jump_Code(alltasks(intCurrent).Rolldata)
                        ' Split_Jump_Code returns a single-element array on error, so the array is
                        ' resized again here to make indexes 0 to 2 always exist. For example,
                        ' Rolldata "<rollup/[[A][B][C]]>" gives rollname "A$$B" and rolltype "C".
                        ReDim Preserve jumparray(2)
                        rollname = jumparray(0) & "$$" & jumparray(1)
                        rolltype = jumparray(2)
                    End If


                    ' A rolltype other than the three listed leaves hotkey empty. An empty
                    ' rollname falls back to a NAMES list with an empty I6.
                    If Len(rollname) > 0 Then
                        If rolltype = "COMPANIES" Then
                            hotkey = "/hot.exe?I1=" & Killspace(keydata) & "&I2=" & Killspace(CStr(Now)) & "&I3=" & Killspace(todayis) & "&I4=0&I5=LIST&I6=" & Killspace(rollname) & "&I7=COMPANIES&I8=FRAMES&I9=&taskid=" & Killspace(alltasks(intCurrent).Id) & "&talvinor-id=" & Killspace(pcrid)
                        End If
                        If rolltype = "NAMES" Then
                            hotkey = "/hot.exe?I1=" & Killspace(keydata) & "&I2=" & Killspace(CStr(Now)) & "&I3=" & Killspace(todayis) & "&I4=0&I5=LIST&I6=" & Killspace(rollname) & "&I7=NAMES&I8=FRAMES&I9=&taskid=" & Killspace(alltasks(intCurrent).Id) & "&talvinor-id=" & Killspace(pcrid)
                        End If
                        If rolltype = "POSITIONS" Then
                            hotkey = "/hot.exe?I1=" & Killspace(keydata) & "&I2=" & Killspace(CStr(Now)) & "&I3=" & Killspace(todayis) & "&I4=0&I5=LIST&I6=" & Killspace(rollname) & "&I7=POSITIONS&I8=FRAMES&I9=&taskid=" & Killspace(alltasks(intCurrent).Id) & "&talvinor-id=" & Killspace(pcrid)
                        End If
                    Else
                        hotkey = "/hot.exe?I1=" & Killspace(keydata) & "&I2=" & Killspace(CStr(Now)) & "&I3=" & Killspace(todayis) & "&I4=0&I5=LIST&I6=&I7=NAMES&I8=FRAMES&I9=&taskid=" & Killspace(alltasks(intCurrent).Id) & "&talvinor-id=" & Killspace(pcrid)
                    End If

            End Select


            ' TopMost is dropped so that the browser window opened next can come in front of this
            ' form.
            SuspendTopMost = True
            Me.TopMost = False
            ' Double quotes inside the URL become %22 so that the whole URL stays one quoted
            ' argument. Wait is False, so Shell returns without waiting for the browser.
            Shell("xdg-open """ & Replace(helper.outlookurl & hotkey, """", "%22") & """", AppWinStyle.NormalFocus, False)
            Exit Sub
        Catch
            Error_Log("Error btnJumpTo_Click(): " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Strips the "&lt;rollup/[[" prefix (compared case-insensitively) and the "]]&gt;" suffix
    ''' (compared case-sensitively), then splits on "][". ReDim Preserve then forces exactly three
    ''' elements: extra parts are dropped and missing ones are Nothing, which concatenates as "".
    ''' For example, "&lt;rollup/[[X][Y]]&gt;" becomes {"X", "Y", Nothing}.
    ''' </summary>
    Function Split_Jump_Code(ByRef jumpcode As String) As String()
        Try
            Dim jumpparts() As String = Split(Replace(Replace(jumpcode, "<rollup/[[", "", 1, -1, CompareMethod.Text), "]]>", "", 1, -1, CompareMethod.Binary), "][", -1, CompareMethod.Binary)
            ReDim Preserve jumpparts(2)
            Split_Jump_Code = VB6.CopyArray(jumpparts)
            Exit Function
        Catch
            Error_Log("Error Split_Jump_Code(): " & Err.Description)
            Dim tmparr(0) As String
            Split_Jump_Code = tmparr

        End Try
    End Function

    ''' <summary>
    ''' Sends a KILLALARM request for the current task and reads the "code" element of the reply.
    ''' Only the exact text "200 OK" counts as success. Anything else, including an empty reply, is
    ''' shown to the user along with the returned text.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRemove.Click
        Try
            Dim kmesg, kstat As String
            Dim newactionstr As String
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            kmesg = helper.outlookurl & "/alarm.exe?uid=" & Killspace(helper.outlookuser) & "&db=" & Killspace(helper.outlookdatabase) & "&action=KILLALARM" & "&id=" & alltasks(intCurrent).Id
            kstat = opener.Send2ASP(kmesg, "")
            kstat = ParseXML("code", kstat, "", "")
            If kstat = "200 OK" Then

                newactionstr = "Alarm Removed"
                txtAction.Text = newactionstr
                ' Recording the action in alltasks lets Refresh_Form show it again and keep Remove
                ' and Snooze disabled when the user comes back to this alarm.
                alltasks(intCurrent).Action = "Alarm Removed"
                txtAction.Visible = txtAction.Text <> ""
                btnRemove.Enabled = False
                cmdSnoozeAll.Enabled = False
            Else
                Show_Confirm(helper.XLate("Error Saving Changes.", False, "", 0) & " " & vbCrLf & helper.XLate("The following message was returned:", False, "", 0) & vbCrLf & kstat)
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        Catch
            Error_Log("Error btnRemove_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSave.Click
        Save_Changes()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Does nothing unless an edit is pending. It posts the form's values to sched.exe as
    ''' form-encoded data with action ALARMEDIT, then shows the server's status in Confirm2.
    ''' </summary>
    Private Sub Save_Changes()
        Try
            If dirtyflag Then
                Dim ksmg, mmsg2, kstat, kdata As String
                Dim kmesg As String
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                kmesg = helper.outlookurl & "/sched.exe"
                ' Trim removes the separating space when either part is empty.
                kdata = Trim(alltasks(intCurrent).Linkdata & " " & alltasks(intCurrent).Rolldata)
                ' Linkdata and Rolldata are appended after the visible message, so they are sent
                ' back with the memo. For example, message "Call back" with Rolldata "<r>" gives
                ' "Call back <r>".
                mmsg2 = tbMessage.Text & IIf(Len(kdata) > 0, " ", "") & kdata
                ' The date text is parsed with CDate and resent as yyyy/m/d. If the date does not
                ' parse, this line raises, nothing is sent and dirtyflag stays True. Memo and
                ' subject are Base64-encoded, and BASE64=1 is sent with them.
                kstat = "username=" & Killspace(helper.outlookuser) & "&action=ALARMEDIT" & "&taskid=" & Killspace(alltasks(intCurrent).Id) & "&date=" & Killspace(VB6.Format(CDate(tbDate.Text), "yyyy/m/d")) & "&time1=" & Killspace(tbBeginTime.Text) & "&time2=" & Killspace(tbEndTime.Text) & "&memo=" & Killspace(EncodeBase64(mmsg2)) & "&subject=" & Killspace(EncodeBase64(tbSubject.Text)) & "&BASE64=1" & "&talvinor-id=" & Killspace(helper.outlookdatabase)
                ' The local copy in alltasks is updated before the request, whatever the server
                ' answers.
                Refresh_Array()
                ksmg = opener.Send2ASP(kmesg, kstat, "Content-Type: application/x-www-form-urlencoded")
                kstat = ParseXML("status", ksmg, "", "")
                ' An empty status means no usable reply. Only "Changes Were Saved." is translated;
                ' any other status is shown as received.
                If kstat <> "" Then
                    Select Case kstat
                        Case "Changes Were Saved."
                            kstat = helper.XLate(kstat, False, "", 0)
                    End Select
                Else
                    kstat = helper.XLate("Error Saving Changes.  ", False, "", 0) & helper.XLate("Could not contact database.", False, "", 0)
                End If
                Show_Confirm(kstat)

                ' Cleared after any reply, so a save the server rejected is not asked about again
                ' on the next move.
                dirtyflag = False
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
            Exit Sub

        Catch
            Error_Log("Error Save_Changes(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Snoozes either every alarm or only the current one, depending on the combo text.
    ''' </summary>
    Private Sub cmdSnoozeAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSnoozeAll.Click
        Dim kstat, cSnoozeDate As String
        Dim dxx As New Date2

        Try
            ' Matches only when the combo text equals this English literal exactly. In that case
            ' only the local timer delay is set to 10 and the window closes, with no server
            ' request.
            If cbSnoozeTime.Text = "Snooze All Alarms for 10 Minutes" Then
                'snooze all alarms for 10 mins
                helper.almcount = 10
                Do_Exit()
                Exit Sub
            End If
            ' The unit is the first of these words found in the text, checked in this order.
            ' FormatNo pulls out the digits, and the interval is subtracted from a fixed base
            ' date. For example, "Snooze This Alarm for 2 Hours" gives "2", and the base minus 2
            ' hours.
            If InStr(1, cbSnoozeTime.Text, "second", CompareMethod.Text) > 0 Then
                dxx.ToDate = DateAdd(DateInterval.Second, -Val(FormatNo((cbSnoozeTime.Text))), #1/1/1980#)
            ElseIf InStr(1, cbSnoozeTime.Text, "minute", CompareMethod.Text) > 0 Then
                dxx.ToDate = DateAdd(DateInterval.Minute, -Val(FormatNo((cbSnoozeTime.Text))), #1/1/1980#)
            ElseIf InStr(1, cbSnoozeTime.Text, "hour", CompareMethod.Text) > 0 Then
                dxx.ToDate = DateAdd(DateInterval.Hour, -Val(FormatNo((cbSnoozeTime.Text))), #1/1/1980#)
            ElseIf InStr(1, cbSnoozeTime.Text, "day", CompareMethod.Text) > 0 Then
                dxx.ToDate = DateAdd(DateInterval.Day, -Val(FormatNo((cbSnoozeTime.Text))), #1/1/1980#)
            ElseIf InStr(1, cbSnoozeTime.Text, "month", CompareMethod.Text) > 0 Then
                dxx.ToDate = DateAdd(DateInterval.Month, -Val(FormatNo((cbSnoozeTime.Text))), #1/1/1980#)
            ElseIf InStr(1, cbSnoozeTime.Text, "year", CompareMethod.Text) > 0 Then
                dxx.ToDate = DateAdd(DateInterval.Year, -Val(FormatNo((cbSnoozeTime.Text))), #1/1/1980#)
            ElseIf InStr(1, cbSnoozeTime.Text, "week", CompareMethod.Text) > 0 Then
                dxx.ToDate = DateAdd(DateInterval.WeekOfYear, -Val(FormatNo((cbSnoozeTime.Text))), #1/1/1980#)
            End If
            ' The minutes between ToDate and the base are the snooze length, 120 in the two-hour
            ' example. almcount is only ever lowered here, so the timer reset in Do_Exit fires no
            ' later than the shortest snooze chosen.
            If DateDiff(DateInterval.Minute, CDate(dxx.ToDate), #1/1/1980#) < helper.almcount Then helper.almcount = DateDiff(DateInterval.Minute, CDate(dxx.ToDate), #1/1/1980#)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            cSnoozeDate = helper.outlookurl & "/sched.exe?uid=" & Killspace(helper.outlookuser) & "&action=UPDATESNOOZE" & "&taskid=" & Killspace(alltasks(intCurrent).Id) & "&delay=" & Killspace(CStr(dxx.ToDouble)) & "&talvinor-id=" & Killspace(helper.outlookdatabase)
            kstat = opener.Send2ASP(cSnoozeDate, "")
            kstat = ParseXML("status", kstat, "", "")
            If Len(kstat) = 0 Then
                Show_Confirm(helper.XLate("Error Saving Changes.  ", False, "", 0) & helper.XLate("Could not contact database.", False, "", 0))
            Else
                ' Turns the combo text into the action label, for example "Snooze This Alarm for
                ' 30 Minutes" becomes "Snoozed for 30 Minutes". Storing it in alltasks lets it
                ' show again when the user returns to this alarm.
                txtAction.Text = Replace(cbSnoozeTime.Text, "Snooze This Alarm ", "Snoozed ")
                alltasks(intCurrent).Action = txtAction.Text
                txtAction.Visible = txtAction.Text <> ""
            End If

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        Catch

            Error_Log("Error cmdSnoozeAll_Click(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Saves first and then performs the move parked by update_alarm.
    ''' </summary>
    Private Sub CMDYes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdYes.Click
        Try
            Save_Changes()
            Next_Action()
            Exit Sub
        Catch
            Error_Log("Error CMDYes_Click(): " & Err.Description)

        End Try
    End Sub

    Private Sub CommandButton2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandButton2.Click
        Try
            ' Closes the result panel and returns the form from the 5265-twip height used while a
            ' panel shows to the normal 4905.
            Confirm2.Visible = False
            Me.Height = VB6.TwipsToPixelsY(4905)
            Exit Sub
        Catch
            Error_Log("Error CommandButton2_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub Almpop1_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Try
            ' Focus goes to Done, so pressing Enter closes through cmdOK_Click.
            Me.cmdOK.Focus()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        Catch
            Error_Log("Error Almpop1_Activated(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Clamps intCurrent to 0 to taskcount - 1. It then scans forward for an entry with a non-empty
    ''' Id, and if it reaches the last entry without one, scans backward. For example, with Ids "a",
    ''' "", "", "" and intCurrent 1, the forward loop stops at 3 and the backward loop lands on 0.
    ''' If no entry has an Id, it tells the user and exits. With taskcount 0 the index becomes -1,
    ''' the array access raises, and Catch logs it.
    ''' </summary>
    Public Sub GetCurrentAlarm()
        Try
            If intCurrent < 0 Then intCurrent = 0
            If intCurrent >= helper.taskcount Then intCurrent = helper.taskcount - 1

            Do While intCurrent < helper.taskcount - 1 And alltasks(intCurrent).Id = ""
                intCurrent = intCurrent + 1
            Loop

            Do While (intCurrent > 0 And alltasks(intCurrent).Id = "")
                intCurrent = intCurrent - 1
            Loop

            If Len(alltasks(intCurrent).Id) <= 0 Then
                Show_Confirm(helper.XLate("All alarms have been either deleted or snoozed.", False, "", 0))
                Do_Exit()
            End If
        Catch
            Error_Log("Error GetCurrentAlarm(): " & Err.Description)
        End Try
    End Sub

    Private Sub Almpop1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            ' OpenWindow moves the form from a background thread. Without this setting those
            ' property writes raise a cross-thread exception.
            Control.CheckForIllegalCrossThreadCalls = False

            Me.Opacity = 0.95

            ' The form starts fully off the left edge so that OpenWindow can slide it in. Top and
            ' screenmax are both 1/32 of the screen height; for a 1080-pixel screen that is 33.75,
            ' stored as 34.
            Me.Left = 0 - Me.Width
            Me.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 32
            screenmax = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 32
            Me.Visible = True

            Dim nT As System.Threading.Thread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf OpenWindow))
            nT.IsBackground = True
            ' A background thread, so the slide-in does not stop Load from finishing.
            nT.Start()

            dirtyflag = False
            Confirm1.Visible = False

            ' Needs helper to be assigned before the form loads.
            Call SetLanguage(helper.languagexml, Me)

        Catch
            Error_Log("Error Almpop1_Load(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the form right every 20 ms. The step is 40 px for the first 15 steps, then 40 - 2 ×
    ''' step, never below 5: step 16 moves 8 px and step 18 onward moves 5 px. It stops once Left
    ''' reaches screenmax or after 100 steps.
    ''' </summary>
    Public Sub OpenWindow()
        Try
            Dim xx1 As Integer
            For xx1 = 1 To 100
                Dim yy1 As Integer = 40
                If xx1 > 15 Then yy1 = yy1 - (2 * xx1)
                If yy1 < 5 Then yy1 = 5
                Me.Left = Me.Left + yy1
                If Me.Left >= screenmax Then
                    Exit For
                End If
                System.Threading.Thread.Sleep(20)
                Application.DoEvents()
            Next
        Catch
            ' Logs through opener directly rather than through this form's Error_Log.
            opener.Error_Log("Error OpenWindow(): " & Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the form 50 px left every 20 ms until it is more than 40 px past its own width
    ''' off-screen, for at most 100 steps, then hides and closes it.
    ''' </summary>
    Public Sub CloseWindow()
        Try
            Dim xx1 As Integer
            For xx1 = 1 To 100
                If Me.Left >= -40 - Me.Width Then
                    Me.Left = Me.Left - (50)
                    System.Threading.Thread.Sleep(20)
                    Application.DoEvents()
                Else
                    Exit For
                End If
            Next

            Me.Visible = False
            Me.Close()
        Catch
            Error_Log("Error CloseWindow(): " & Err.Description)
        End Try
    End Sub
    Public Sub Do_Exit()
        Try
            ' The slide-out runs on the form's own thread once this click is handled; moved and
            ' closed from another thread, the form hung the UI.
            Me.BeginInvoke(New MethodInvoker(AddressOf CloseWindow))
            ' The timer is reset at once with helper.almcount, before the slide-out runs. A snooze
            ' chosen in this window has already lowered almcount.
            opener.resetTimer(helper.almcount)
        Catch
            Error_Log("Error CloseWindow(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Must run after helper and alltasks are set. It fills the selector, snooze, date and time
    ''' lists, shows the first alarm with an Id, then sets the captions and the collapsed height.
    ''' </summary>
    Public Sub Load_Action()
        Dim x As Integer
        Dim mdate As String
        Try
            intCurrent = 0
            For x = 0 To helper.taskcount - 1
                ' One item per task, in array order, so that selector index and alltasks index
                ' match.
                cboSelector.Items.Add(alltasks(x).TaskDate.ToString2 & ": " & OutlookUtils.Format_Date(alltasks(x).Time1, "h:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False) & "; " & alltasks(x).Duration & " Min. " & alltasks(x).Subject)
            Next
            GetCurrentAlarm()
            goout = True
            ' The numbers are wrapped in ~~ markers for XLate.
            cbSnoozeTime.Items.Add(helper.XLate("Snooze All Alarms for ~~10~~ Minutes", False, "", 0))
            cbSnoozeTime.Items.Add(helper.XLate("Snooze This Alarm for ~~10~~ Minutes", False, "", 0))
            cbSnoozeTime.Items.Add(helper.XLate("Snooze This Alarm for ~~30~~ Minutes", False, "", 0))
            cbSnoozeTime.Items.Add(helper.XLate("Snooze This Alarm for ~~60~~ Minutes", False, "", 0))
            cbSnoozeTime.Items.Add(helper.XLate("Snooze This Alarm for ~~2~~ Hours", False, "", 0))
            cbSnoozeTime.Items.Add(helper.XLate("Snooze This Alarm for ~~4~~ Hours", False, "", 0))
            cbSnoozeTime.Items.Add(helper.XLate("Snooze This Alarm for ~~6~~ Hours", False, "", 0))
            cbSnoozeTime.Items.Add(helper.XLate("Snooze This Alarm for ~~12~~ Hours", False, "", 0))
            cbSnoozeTime.Items.Add(helper.XLate("Snooze This Alarm for ~~24~~ Hours", False, "", 0))
            cbSnoozeTime.Items.Add(helper.XLate("Snooze This Alarm for ~~2~~ Days", False, "", 0))
            cbSnoozeTime.Items.Add(helper.XLate("Snooze This Alarm for ~~7~~ Days", False, "", 0))

            ' Lists the 90 days after the current task's date, starting the day after it.
            For x = 1 To 90
                tbDate.Items.Add(OutlookUtils.Format_Date(DateAdd(DateInterval.Day, x, CDate(alltasks(intCurrent).TaskDate.ToDate)), "ddd m/d/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False))
            Next
            mdate = "1980/1/1 0:00"
            ' The begin list starts with midnight, then adds 48 half-hour steps from 12:30 AM
            ' round to 12:00 AM. The end list gets only those 48 steps.
            tbBeginTime.Items.Add(OutlookUtils.Format_Date(mdate, "hh:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False))
            For x = 1 To 48
                tbBeginTime.Items.Add(OutlookUtils.Format_Date(DateAdd(DateInterval.Minute, x * 30, CDate(mdate)), "h:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False))
                tbEndTime.Items.Add(OutlookUtils.Format_Date(DateAdd(DateInterval.Minute, x * 30, CDate(mdate)), "h:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False))
            Next
            Refresh_Form()

            Me.TopMost = True

            Label4.Text = helper.XLate("Date", False, "", 0)
            Label3.Text = helper.XLate("Duration", False, "", 0)
            Label1.Text = helper.XLate("Beg Time", False, "", 0)
            Label2.Text = helper.XLate("End Time", False, "", 0)
            Label5.Text = helper.XLate("Subject", False, "", 0)
            btnSave.Text = helper.XLate("Save Changes", False, "", 0)
            btnRemove.Text = helper.XLate("Remove Alarm", False, "", 0)
            cmdSnoozeAll.Text = helper.XLate("Snooze All", False, "", 0)
            cmdPrev.Text = helper.XLate("<< Prev", False, "", 0)
            cmdNext.Text = helper.XLate("Next >>", False, "", 0)
            btnJumpTo.Text = helper.XLate("Jump To", False, "", 0)
            cmdOK.Text = helper.XLate("Done", False, "", 0)
            ' For example, intCurrent 0 with taskcount 3 passes "~~1~~ of ~~3~~" to XLate.
            Me.Text = helper.XLate("ALARM", False, "", 0) & " (" & helper.outlookuser & ") " & helper.XLate("~~" & (intCurrent + 1) & "~~ of ~~" & helper.taskcount & "~~", False, "", 0)
            Label7.Text = "Do you want to save changes?"
            ' Both panels sit at 4200 twips, below the 4905-twip height, so they show only when
            ' the form grows to 5265.
            Confirm1.Top = VB6.TwipsToPixelsY(4200)
            Confirm2.Top = VB6.TwipsToPixelsY(4200)
            Me.Height = VB6.TwipsToPixelsY(4905)
            dirtyflag = False
            Confirm1.Visible = False
            Exit Sub
        Catch

            Error_Log("Error Load_Action(): " & Err.Description)
        End Try
    End Sub

    Private Sub Almpop1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Makes sure no pending edit carries over if this instance is shown again.
        dirtyflag = False
    End Sub

    ''' <summary>
    ''' Copies alltasks(intCurrent) into the controls. Each text assignment fires the TextChanged
    ''' handlers.
    ''' </summary>
    Private Sub Refresh_Form()
        Try
            Me.Text = helper.XLate("ALARM", False, "", 0) & " (" & helper.outlookuser & ") " & helper.XLate("~~" & (intCurrent + 1) & "~~ of ~~" & helper.taskcount & "~~", False, "", 0)
            tbBeginTime.Text = OutlookUtils.Format_Date(alltasks(intCurrent).Time1, "h:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False)
            ' Must come after the begin time. tbBeginTime_Change has just set the end time to
            ' begin + 30 minutes, and this assignment replaces that with the stored Time2.
            tbEndTime.Text = OutlookUtils.Format_Date(alltasks(intCurrent).Time2, "h:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False)
            tbMessage.Text = alltasks(intCurrent).Memo
            tbDuration.Text = helper.XLate("~~" & alltasks(intCurrent).Duration & "~~ min(s)", True, "", 0)
            ' Enabled only for the task codes btnJumpTo builds a URL for.
            btnJumpTo.Enabled = alltasks(intCurrent).TaskCode = "C" Or alltasks(intCurrent).TaskCode = "N" Or alltasks(intCurrent).TaskCode = "P" Or alltasks(intCurrent).TaskCode = "D" Or alltasks(intCurrent).TaskCode = "R"
            tbDate.Text = OutlookUtils.Format_Date(alltasks(intCurrent).TaskDate.ToDate, "ddd m/d/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False)
            tbSubject.Text = alltasks(intCurrent).Subject
            txtAction.Visible = alltasks(intCurrent).Action <> ""
            txtAction.Text = alltasks(intCurrent).Action
            ' Raises cboSelector_TextChanged, which acts only when buttonflag is False.
            cboSelector.SelectedIndex = intCurrent
            ' Based on position alone, not on whether the neighbouring entries still have Ids.
            cmdNext.Enabled = intCurrent < helper.taskcount - 1
            cmdPrev.Enabled = intCurrent > 0
            cmdSnoozeAll.Enabled = alltasks(intCurrent).Action <> "Alarm Removed"
            btnRemove.Enabled = alltasks(intCurrent).Action <> "Alarm Removed"
            ' Cleared last because the assignments above have set it through the change handlers.
            dirtyflag = False
            Application.DoEvents()
            Exit Sub
        Catch
            Error_Log("Error Refresh_Form(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' The reverse of Refresh_Form: writes the control values back into alltasks(intCurrent).
    ''' </summary>
    Private Sub Refresh_Array()
        Try
            alltasks(intCurrent).Time1 = tbBeginTime.Text
            alltasks(intCurrent).Time2 = tbEndTime.Text
            alltasks(intCurrent).Memo = tbMessage.Text
            ' Val reads leading digits only, so "45 min(s)" is stored as "45".
            alltasks(intCurrent).Duration = CStr(Val(tbDuration.Text))
            alltasks(intCurrent).TaskDate.ToDate = tbDate.Text
            alltasks(intCurrent).Subject = tbSubject.Text
            alltasks(intCurrent).Action = txtAction.Text
        Catch
            Error_Log("Error Refresh_Array(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Any valid begin time resets the end time to 30 minutes later, and the duration is
    ''' recalculated. For example, 9:00 AM gives an end of 9:30 AM and a duration of 30.
    ''' </summary>
    Private Sub tbBeginTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbBeginTime.TextChanged

        Try

            If IsDate(tbBeginTime.Text) Then
                tbEndTime.Text = OutlookUtils.Format_Date(DateAdd(DateInterval.Minute, 30, CDate(tbBeginTime.Text)), "h:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1, False, False, -1, False, False)
            End If
            If IsDate(tbBeginTime.Text) And IsDate(tbEndTime.Text) Then
                tbDuration.Text = helper.XLate("~~" & DateDiff(DateInterval.Minute, CDate(tbBeginTime.Text), CDate(tbEndTime.Text)) & "~~ min(s)", True, "", 0)
            End If
            dirtyflag = True
        Catch
            Error_Log("Error tbBeginTime_Change(): " & Err.Description)
        End Try
    End Sub

    Private Sub tbBeginTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbBeginTime.DropDownClosed

    End Sub

    ''' <summary>
    ''' Opening the list alone counts as an edit, even if nothing is picked.
    ''' </summary>
    Private Sub tbBeginTime_DropDown() Handles tbBeginTime.DropDown
        dirtyflag = True
    End Sub

    Private Sub tbBeginTime_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbBeginTime.KeyUp
        tbBeginTime_Click(eventSender, eventArgs)
    End Sub

    ''' <summary>
    ''' Only the duration follows a changed end time; the begin time stays as it is.
    ''' </summary>
    Private Sub tbEndTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbEndTime.TextChanged

        Try

            If IsDate(tbBeginTime.Text) And IsDate(tbEndTime.Text) Then
                tbDuration.Text = helper.XLate("~~" & DateDiff(DateInterval.Minute, CDate(tbBeginTime.Text), CDate(tbEndTime.Text)) & "~~ min(s)", True, "", 0)
            End If
            dirtyflag = True
            Exit Sub
        Catch
            Error_Log("Error tbEndTime_Change(): " & Err.Description)
        End Try
    End Sub

    Private Sub tbEndTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbEndTime.DropDownClosed

    End Sub

    Private Sub tbEndTime_DropDown() Handles tbEndTime.DropDown

        dirtyflag = True

    End Sub

    Private Sub tbEndTime_KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbEndTime.KeyUp
        tbEndTime_Click(eventSender, eventArgs)
    End Sub

    Private Sub tbMessage_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbMessage.TextChanged
        dirtyflag = True

    End Sub

    Private Sub tbMessage_KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbMessage.KeyUp


    End Sub

    Private Sub tbDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbDate.TextChanged
        dirtyflag = True

    End Sub

    Private Sub tbDate_DropDown() Handles tbDate.TextChanged

        dirtyflag = True

    End Sub

    Private Sub tbSubject_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tbSubject.TextChanged

        dirtyflag = True

    End Sub

    ''' <summary>
    ''' Keeps every character IsNumeric accepts, in order: "for 24 Hours" gives "24". Digits from
    ''' separate numbers run together, so "2 of 10" gives "210". With no digits it returns "", which
    ''' Val reads as 0.
    ''' </summary>
    Public Function FormatNo(ByRef fnumber As String) As String
        On Error Resume Next
        Dim numm As Integer
        FormatNo = ""
        For numm = 1 To Len(fnumber)
            If IsNumeric(Mid(fnumber, numm, 1)) Then FormatNo = FormatNo & Mid(fnumber, numm, 1)
        Next numm

    End Function

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Closes at once, with no slide-out and no timer reset, unlike Do_Exit.
    ''' </summary>
    Public Sub CloseAlarmWindow()
        On Error Resume Next
        Me.Close()
    End Sub

    Public Sub Next_Action()
        Try
            ' An empty or unrecognised doaction moves nothing, and only the panel is hidden.
            Select Case doaction
                Case "NEXT"
                    Do_Next()
                Case "PREV"
                    Do_Prev()

                Case "SELECTOR"
                    Do_Selector()
                Case "EXIT"
                    Do_Exit()
            End Select
            Confirm1.Visible = False
            ' A result panel the save just showed keeps the taller height until its OK closes it.
            If Not Confirm2.Visible Then Me.Height = VB6.TwipsToPixelsY(4905)
            Exit Sub
        Catch
            Error_Log("Error Next_Action(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces any earlier message and keeps the form tall until CommandButton2 closes the panel.
    ''' </summary>
    Public Sub Show_Confirm(ByRef smessage As String)
        Try
            Confirm2txt.Text = smessage
            Me.Height = VB6.TwipsToPixelsY(5265)
            Confirm2.Visible = True
        Catch
            Error_Log("Error Show_Confirm(): " & Err.Description)
        End Try
    End Sub

    Private Sub cbSnoozeTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSnoozeTime.TextChanged
        Try
            ' TextChanged can fire while InitializeComponent runs in New, before helper has been
            ' assigned.
            If helper Is Nothing Then Exit Sub
            If cbSnoozeTime.Text = "Snooze All Alarms for 10 Minutes" Then
                cmdSnoozeAll.Text = helper.XLate("Snooze All", False, "", 0)
            Else
                cmdSnoozeAll.Text = helper.XLate("Snooze", False, "", 0)
            End If
            Exit Sub
        Catch
            Error_Log("Error cbSnoozeTime_TextChanged(): " & Err.Description)
        End Try
    End Sub

    Private Sub cboSelector_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSelector.TextChanged

        Try
            ' Skipped during Prev/Next moves. Otherwise a new selector pick asks before leaving
            ' unsaved edits.
            If buttonflag = False Then
                If update_alarm("SELECTOR") = False Then
                    Do_Selector()
                End If
            End If

            Exit Sub
        Catch
            Error_Log("Error cboSelector_TextChanged(): " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to opener's Error_Log when opener is set. Any failure there is swallowed, so
    ''' logging never raises into the caller's Catch.
    ''' </summary>
    Public Sub Error_Log(ByVal message As String)
        Try
            If opener Is Nothing = False Then
                opener.Error_Log(message)
            End If
        Catch

        End Try
    End Sub
End Class
