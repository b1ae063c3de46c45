Partial Class frmBGStatus
    ''' <summary>
    ''' Each status group box spans 90 percent of the form width and is centred, and the boxes are
    ''' stacked 10 pixels apart.
    ''' </summary>
    Private Const GROUPBOX_WIDTH_PERCENT As Integer = 90

    Private Const GROUPBOX_PADDING As Integer = 10

    Private Const PROGRESSMETER_WIDTH_PERCENT As Integer = 80
    Private Const PROGRESSMETER_PADDING As Integer = 12

    Private Const BUTTON_WIDTH As Integer = 100

    ''' <summary>
    ''' One reporter per background process, identified by name. StatusUI holds the matching group
    ''' box keyed by the reporter's ToString, which is its name, so the two collections must be kept
    ''' in step.
    ''' </summary>
    Public BGStatus As New PQueue(Of StatusReporter)("statusreporter", "")
    Public StatusUI As New Collection

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Returns the existing reporter with this name, or creates and queues a new one; either way
    ''' its attachment count rises by one through AddRef. If anything throws, the error is logged
    ''' and r is returned as it stood, which may be Nothing.
    ''' </summary>
    Public Function Add_Status_Watch(ByVal name As String, Optional ByVal perpetual As Boolean = False, Optional ByVal queue As Object = Nothing) As StatusReporter
        Dim max_count As Integer
        Dim r As StatusReporter = Nothing
        Dim i As Integer

        'each time we add a status, we also update the form text to reflect what 
        'our overall status is in the background
        Try
            max_count = BGStatus.Count
            i = 1
            While i <= max_count
                r = BGStatus.Items(i)
                If r.name = name Then
                    r.AddRef()
                    Return r
                End If
                i = i + 1
            End While

            r = New StatusReporter(name, perpetual)
            ' With a queue object attached, count_queue reads the backlog size from it instead of
            ' relying on add_queue and the processed counters.
            r.queue = queue
            BGStatus.Push(r, 0)
            r.AddRef()
        Catch
            Log_Error()
        End Try
        Return r
    End Function

    ''' <summary>
    ''' Pops the reporter first, then takes its group box off the form and disposes it. If the timer
    ''' has not yet drawn a box for it, the StatusUI lookup throws after the pop, and the error is
    ''' logged.
    ''' </summary>
    Public Sub Remove_Status_Watch(ByVal sr As StatusReporter)
        SyncLock Me
            Try
                Dim gb_name As String = sr.ToString
                BGStatus.Pop(sr)

                Dim ctl As Control = StatusUI(gb_name)
                Me.Controls.Remove(ctl)
                StatusUI.Remove(gb_name)
                ctl.Dispose()
            Catch
                Log_Error()
            End Try
        End SyncLock
    End Sub
    Public Sub Remove_Status_Watch(ByVal index As Integer)
        SyncLock Me
            Try
                Dim gb_name As String = BGStatus.Pop(index).ToString

                Dim ctl As Control = StatusUI(gb_name)
                Me.Controls.Remove(ctl)
                StatusUI.Remove(gb_name)
                ctl.Dispose()
            Catch
                Log_Error()
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Redraws every reporter, sorted by date_last_added_to. On first sight a reporter gets a new
    ''' box; then each box is placed by its row, captioned and filled with status text, progress and
    ''' a button label. The timer stays stopped until this redraw finishes.
    ''' </summary>
    Private Sub Status_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Status_Timer.Tick

        SyncLock Me
            Try
                ' Returning here leaves the timer running, so drawing starts once a reporter
                ' exists and the form is shown.
                If BGStatus.Count = 0 Or Not Me.Visible Then Exit Sub

                Status_Timer.Stop()

                Me.SuspendLayout()

                BGStatus.SortQueue("date_last_added_to", False)
                Dim max_count As Integer = BGStatus.Count
                Dim x As Integer = 1
                While x <= max_count
                    Dim r As StatusReporter = BGStatus.Items(x)
                    Dim ctl As Control
                    If StatusUI.Contains(r.ToString) Then
                        ctl = StatusUI(r.ToString)
                    Else
                        ctl = Draw_StatusUI(r.ToString)
                        StatusUI.Add(ctl, r.ToString)
                        Me.Controls.Add(ctl)
                    End If

                    ' With the 106-pixel box height from Draw_StatusUI, the third row (x = 3) sits
                    ' at (106 + 10 - 1) * 2 + 10 = 240.
                    ctl.Top = (ctl.Height + GROUPBOX_PADDING - 1) * (x - 1) + GROUPBOX_PADDING
                    ' The prefix is Standby while no attachment is held; otherwise it is Paused,
                    ' Completed or Process according to running_state.
                    ctl.Text = If(r.thread_attached > 0, If(r.running_state = StatusReporter.eRUNNING_STATE.PAUSED, "Paused: ", If(r.running_state = StatusReporter.eRUNNING_STATE.COMPLETED, "Completed: ", "Process: ")), "Standby: ") & r.name
                    ctl.Controls(0).Text = r.status
                    ' Child order is fixed by Draw_StatusUI: label at 0, progress bar at 1, button
                    ' at 2.
                    Dim lbl As Label = ctl.Controls(0)
                    Dim pb As ProgressBar = ctl.Controls(1)
                    Dim btn As Button = ctl.Controls(2)

                    lbl.Text = r.status
                    pb.Maximum = r.count_maximum
                    Dim i As Integer = r.count_total_this_session
                    ' ProgressBar rejects a Value above Maximum, so the value is clamped. The
                    ' count_maximum getter already raises the maximum to queue plus session total:
                    ' a queue of 5 and a total of 8 with a stored maximum of 10 give 13.
                    pb.Value = If(i > pb.Maximum, pb.Maximum, i)
                    pb.Style = ProgressBarStyle.Continuous

                    Select Case r.running_state
                        Case StatusReporter.eRUNNING_STATE.COMPLETED
                            btn.Text = "Remove"
                        Case StatusReporter.eRUNNING_STATE.PAUSED
                            btn.Text = "Resume"
                        Case StatusReporter.eRUNNING_STATE.RUNNING
                            btn.Text = "Pause"
                    End Select
                    ' A completed reporter that still holds an attachment keeps its Remove button
                    ' disabled.
                    btn.Enabled = r.thread_attached = 0 OrElse Not (r.running_state = StatusReporter.eRUNNING_STATE.COMPLETED)
                    x = x + 1
                End While
            Catch
                Log_Error()
            End Try
            ' This Try is separate so that layout resumes and the timer restarts even when the
            ' redraw loop failed.
            Try
                Me.ResumeLayout()
                Status_Timer.Start()
            Catch
                Log_Error()
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Builds one status box. The static control_seq counts every box made over the form's life,
    ''' which gives unique control names and a first Top; the timer later moves the box to its
    ''' sorted row. The button's Tag carries the reporter name for PauseResume.
    ''' </summary>
    Private Function Draw_StatusUI(ByVal key As String) As GroupBox
        Dim gb As GroupBox = Nothing
        'create the pieces above

        Try
            gb = New GroupBox
            Static control_seq As Integer = 0

            Dim pb As New ProgressBar
            Dim lbl As New Label
            Dim btn As New Button


            gb.Controls.Add(lbl)
            gb.Controls.Add(pb)
            gb.Controls.Add(btn)

            gb.Width = Me.Width * GROUPBOX_WIDTH_PERCENT / 100
            gb.Left = (Me.Width - gb.Width) / 2
            gb.Top = (gb.Height + GROUPBOX_PADDING - 1) * control_seq + GROUPBOX_PADDING
            gb.Name = "gbStatus" & control_seq
            gb.TabStop = True
            gb.AutoSize = False
            gb.Text = "Process: "

            lbl.Width = gb.Width * PROGRESSMETER_WIDTH_PERCENT / 100
            lbl.Height = 20
            lbl.Top = PROGRESSMETER_PADDING
            lbl.Left = (gb.Width - lbl.Width) / 2
            lbl.Name = "Label" & control_seq
            lbl.TabIndex = 1

            pb.Width = lbl.Width
            pb.Height = lbl.Height
            pb.Top = lbl.Bottom + PROGRESSMETER_PADDING
            pb.Left = lbl.Left
            pb.Name = "ProgressBar" & control_seq
            pb.TabIndex = 2
            pb.Style = ProgressBarStyle.Continuous

            btn.Width = BUTTON_WIDTH
            btn.Height = lbl.Height
            btn.Top = pb.Bottom + PROGRESSMETER_PADDING
            btn.Left = lbl.Left
            btn.Name = "Button" & control_seq
            btn.TabIndex = 3
            btn.Text = "Pause"
            btn.Tag = key

            ' The label spans 12 to 32, the progress bar 44 to 64 and the button 76 to 96, so with
            ' 10 pixels below the box is 106 high.
            gb.Height = btn.Bottom + GROUPBOX_PADDING

            AddHandler btn.Click, AddressOf PauseResume
            control_seq = control_seq + 1
        Catch
            Log_Error()
        End Try

        Return gb
    End Function
    ''' <summary>
    ''' Finds the reporter by the name in the button's Tag, then acts on the caption. Pause and
    ''' Resume flip the caption and the running state together, and Remove drops the reporter and
    ''' its box. Errors, including the setter refusing to leave COMPLETED, are logged.
    ''' </summary>
    Private Sub PauseResume(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim btn As Button = sender
            Dim r As StatusReporter = BGStatus.Peek(btn.Tag)
            Select Case btn.Text
                Case "Pause"
                    btn.Text = "Resume"
                    r.running_state = StatusReporter.eRUNNING_STATE.PAUSED
                Case "Resume"
                    btn.Text = "Pause"
                    r.running_state = StatusReporter.eRUNNING_STATE.RUNNING
                Case "Remove"
                    Remove_Status_Watch(r)
            End Select
        Catch
            Log_Error()
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Closing only hides the form unless Windows is shutting down, so the instance, its reporters
    ''' and its timer stay alive.
    ''' </summary>
    Private Sub frmBGStatus_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If e.CloseReason = CloseReason.WindowsShutDown Then Exit Sub
            e.Cancel = True
            Me.Hide()
        Catch
            Log_Error()
        End Try
    End Sub
End Class
''' <summary>
''' NonSerialized fields are not stored. A deserialized reporter therefore keeps its name, dates,
''' state, status and lifetime counts, while attachments, the queue link and the session counts
''' start at their defaults.
''' </summary>
<Serializable()>
Friend Class StatusReporter
    Public Enum eRUNNING_STATE
        RUNNING
        PAUSED
        COMPLETED
    End Enum

    Public ReadOnly perpetual As Boolean
    Public ReadOnly name As String
    Public ReadOnly date_start As Date
    Protected _date_last_added_to As Date
    Protected _date_end As Date = Date.MinValue

    Protected _running_state As eRUNNING_STATE
    Protected _status As String
    Protected _count_maximum As Integer = 0
    Protected _count_successes As Integer = 0
    Protected _count_failures As Integer = 0

    ''' <summary>
    ''' Raised by AddRef and lowered by Release. Zero shows as Standby, and together with the
    ''' running state it decides whether the button is enabled.
    ''' </summary>
    <NonSerialized> Protected Friend thread_attached As Integer = 0
    ''' <summary>
    ''' When set, count_queue reads its count member late-bound. When Nothing, add_queue and the
    ''' processed methods keep _count_queue by hand.
    ''' </summary>
    <NonSerialized> Protected Friend queue As Object = Nothing
    <NonSerialized> Protected _count_queue As Integer = 0
    <NonSerialized> Protected _count_total_this_session As Integer = 0
    <NonSerialized> Protected _count_successes_this_session As Integer = 0
    <NonSerialized> Protected _count_failures_this_session As Integer = 0

    Public Sub New(ByVal name As String, Optional ByVal perpetual As Boolean = False)
        Me.name = name
        Me.date_start = Now
        Me.running_state = eRUNNING_STATE.RUNNING
        Me.perpetual = perpetual
    End Sub

    Public Sub AddRef()
        thread_attached += 1
    End Sub
    Public Sub Release()
        thread_attached -= 1
    End Sub

    Public ReadOnly Property date_last_added_to() As Date
        Get
            Return _date_last_added_to
        End Get
    End Property
    Public ReadOnly Property date_end() As Date
        Get
            Return _date_end
        End Get
    End Property

    ''' <summary>
    ''' COMPLETED is final, and setting any other value afterwards raises an error. Completing drops
    ''' the queue link and stamps _date_end the first time only.
    ''' </summary>
    Public Property running_state() As eRUNNING_STATE
        Get
            Return _running_state
        End Get
        Set(value As eRUNNING_STATE)
            If _running_state = eRUNNING_STATE.COMPLETED AndAlso
                Not (value = eRUNNING_STATE.COMPLETED) Then Err.Raise(1, , "Cannot restart status once completed")
            _running_state = value
            If value = eRUNNING_STATE.COMPLETED Then
                queue = Nothing
                If _date_end = Date.MinValue Then _date_end = Now
            End If
        End Set
    End Property
    Public Property status() As String
        Get
            Return _status
        End Get
        Set(value As String)
            _status = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this refreshes the cached count from the queue object. A change in that count moves
    ''' date_last_added_to, which is the sort key the status form uses.
    ''' </summary>
    Public ReadOnly Property count_queue() As Integer
        Get
            If queue IsNot Nothing Then
                Dim i As Integer = queue.count
                If _count_queue <> i Then
                    _date_last_added_to = Now
                    _count_queue = i
                End If
            End If
            Return _count_queue
        End Get
    End Property

    Public ReadOnly Property count_successes() As Integer
        Get
            Return _count_successes
        End Get
    End Property

    Public ReadOnly Property count_failures() As Integer
        Get
            Return _count_failures
        End Get
    End Property

    Public ReadOnly Property count_total_this_session() As Integer
        Get
            Return _count_total_this_session
        End Get
    End Property

    Public ReadOnly Property count_successes_this_session() As Integer
        Get
            Return _count_successes_this_session
        End Get
    End Property
    Public ReadOnly Property count_failures_this_session() As Integer
        Get
            Return _count_failures_this_session
        End Get
    End Property
    ''' <summary>
    ''' The stored maximum only grows: whenever queued plus processed-this-session is larger, the
    ''' maximum is raised to that sum.
    ''' </summary>
    Public Property count_maximum() As Integer
        Get
            If _count_queue + _count_total_this_session > _count_maximum Then _count_maximum = _count_queue + _count_total_this_session
            Return _count_maximum
        End Get
        Set(value As Integer)
            _count_maximum = value
        End Set
    End Property

    ''' <summary>
    ''' Clears only the session counts and leaves the lifetime successes and failures. Reading
    ''' count_maximum first lets its getter fold the current total into the stored maximum before
    ''' that total is zeroed.
    ''' </summary>
    Public Sub reset_session_counters()
        If count_maximum <> 0 Then
        End If
        _count_successes_this_session = 0
        _count_failures_this_session = 0
        _count_total_this_session = 0
    End Sub
    Public Sub add_queue()
        If queue Is Nothing Then
            _date_last_added_to = Now
            _count_queue += 1
        End If
    End Sub
    ''' <summary>
    ''' Each processed item raises both the lifetime and the session counts. Without a queue object,
    ''' it also shrinks the cached backlog by one.
    ''' </summary>
    Public Sub processed_success()
        _count_successes_this_session += 1
        _count_successes += 1
        _count_total_this_session += 1
        If queue Is Nothing Then _count_queue -= 1
    End Sub
    Public Sub processed_failure()
        _count_failures_this_session += 1
        _count_failures += 1
        _count_total_this_session += 1
        If queue Is Nothing Then _count_queue -= 1
    End Sub


    ''' <summary>
    ''' The name serves as both the StatusUI key and the button Tag, which is why Add_Status_Watch
    ''' reuses a reporter rather than adding a second one with the same name.
    ''' </summary>
    Public Overrides Function toString() As String
        Return name
    End Function

End Class
