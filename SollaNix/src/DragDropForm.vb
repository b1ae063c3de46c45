''' <summary>
''' Shows a drop-target overlay whose visible action controls are chosen, each time a drag enters,
''' from a '||'-separated action list returned by a TALVINORPane web command, and routes a drop on
''' one of them to that control's TALVINORDrop handler. The constructor walks the designer controls
''' once, wiring drag events on each TALVINORDragDropControl it reaches and indexing controls whose
''' names start with "lb" or "fl". Form_DragEnter then shows, renames, clones and re-parents
''' controls, sizes the layout columns and sets inDragDropOperation. DropHandler hit-tests the drop
''' point and raises the target's event with a fresh DragDropData, and DragDropVisualCleanup hides
''' the controls and the form and clears the flag. The per-action drop methods pass lambdas to
''' shared attachment and candidate-record helpers, which loop over items behind a frmMeter progress
''' form and call mypcr methods with cred_api.
''' </summary>
Public Class DragDropForm

    ''' <summary>
    ''' Sending WM_SETREDRAW with wParam 0 stops the control from repainting while its children
    ''' change, until ResumeDrawing sends the matching message with 1.
    ''' </summary>
    Public Sub SuspendDrawing(ByVal parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, 0, IntPtr.Zero)
    End Sub

    ''' <summary>
    ''' Turns redraw back on, then invalidates the control and all its children and paints at once,
    ''' because re-enabling redraw does not by itself repaint what changed while it was off.
    ''' </summary>
    Public Sub ResumeDrawing(ByVal parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, 1, IntPtr.Zero)
        parent.Invalidate(True)
        parent.Update()
    End Sub
    Private Const WM_SETREDRAW As Integer = &HB
    ''' <summary>
    ''' Declares user32 SendMessage with an Integer wParam, matching the 0 or 1 flag passed for
    ''' WM_SETREDRAW.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' True from the end of Form_DragEnter until DragDropVisualCleanup. It makes later DragEnter
    ''' events on the form return early, and it makes cleanup do nothing when no overlay has been
    ''' built.
    ''' </summary>
    Private inDragDropOperation As Boolean = False
    ''' <summary>
    ''' Every registered action control: designer controls found by the constructor plus clones made
    ''' in Form_DragEnter. Clones stay in this list across drags, so a later drag with the same
    ''' numbered name finds them by name instead of cloning again.
    ''' </summary>
    Private DragDropActions As List(Of TALVINORDragDropControl) = New List(Of TALVINORDragDropControl)
    ''' <summary>
    ''' Keyed by full control name without regard to case. Form_DragEnter looks entries up as "lb"
    ''' or "fl" plus the action name with its trailing digits stripped.
    ''' </summary>
    Private DragDropLabels As New Dictionary(Of String, Control)(StringComparer.OrdinalIgnoreCase)
    Private DragDropFlows As New Dictionary(Of String, Control)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' One parsed entry of the action list: the action name, which may carry an appended counter
    ''' for repeats, the text shown on the control, and the id stored on the control as
    ''' Associated_Id.
    ''' </summary>
    Private Class DragDropActionInfo
        Public Property action As String
        Public Property description As String
        Public Property associated_id As String
    End Class

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Try
            ' Indexing runs only here, so a control added later is registered only through
            ' AddHandler_DragDropAction, which is how Form_DragEnter registers its clones.
            enumDragDropControls(Me)
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub
    ''' <summary>
    ''' Recurses only into controls whose type derives from Panel. Panel itself does not count,
    ''' because IsSubclassOf excludes the type itself, so action controls inside other containers
    ''' are never found. A TALVINORDragDropControl is not recursed into.
    ''' </summary>
    Private Sub enumDragDropControls(parent As Control)
        For Each c As Control In parent.Controls
            If TypeOf c Is TALVINORDragDropControl Then
                AddHandler_DragDropAction(c)
            ElseIf c.GetType.IsSubclassOf(GetType(Panel)) Then
                enumDragDropControls(c)
            End If
            ' Every visited control is classified by the first two characters of its name,
            ' including action controls and the Panel-derived containers. Names with any other
            ' prefix are skipped.
            Select Case c.Name.Substring(0, 2)
                Case "lb"
                    DragDropLabels.Add(c.Name, c)
                Case "fl"
                    DragDropFlows.Add(c.Name, c)
                Case Else
                    Continue For
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Wires the four standard drag events to the shared per-action handlers. Those handlers
    ''' highlight the control and forward drops and leaves to DropHandler and DragLeaveHandler.
    ''' </summary>
    Private Sub AddHandler_DragDropAction(item As TALVINORDragDropControl)
        Try
            AddHandler item.DragEnter, AddressOf TALVINORAction_DragEnter
            AddHandler item.DragOver, AddressOf TALVINORAction_DragOver
            AddHandler item.DragLeave, AddressOf TALVINORAction_DragLeave
            AddHandler item.DragDrop, AddressOf TALVINORAction_DragDrop
            ' The drop handler is bound by name: the control name with trailing digits stripped,
            ' plus "_TALVINORDrop". A clone such as "NameAttachment2" therefore reaches
            ' NameAttachment_TALVINORDrop, and renaming a handler breaks this binding. If no method
            ' matches, CreateDelegate throws, the error is logged and the control is still
            ' registered below. CompanyAttachment_TALVINORDrop has no Handles clause, so this is its
            ' only hookup.
            AddHandler item.TALVINORDrop, CType([Delegate].CreateDelegate(GetType(EventHandler(Of TALVINORDragDropControl.DragDropDataEventArgs)), Me, item.Name.TrimEnd("0123456789".ToCharArray()) & "_TALVINORDrop", True), EventHandler(Of TALVINORDragDropControl.DragDropDataEventArgs))
        Catch ex As Exception
            Log_Error("")
        End Try
        DragDropActions.Add(item)
    End Sub

    Private Sub Form_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        ' The overlay is built once per drag. After the Finally below sets inDragDropOperation,
        ' further DragEnter events on the form return here until cleanup clears the flag.
        If inDragDropOperation Then Exit Sub
        DoEvents(True, 0)

        ' Each '||'-separated entry is URL-encoded text in code page 1252 holding
        ' action$description$associated_id; the description and id fields are optional.
        Dim DragDropActionStrings() As String = Split(TALVINORPane.WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.eSET_HTML_NO_REFRESH, "PortalDragDropActions", ""), "||")
        ' Redraw and layout are suspended on the layout, on every flow and on the form, and
        ' resumed in the Finally. The many visibility and column changes below therefore appear as
        ' a single repaint.
        SuspendDrawing(FlowDragDropLayout)
        FlowDragDropLayout.SuspendLayout()

        For Each flow As Control In DragDropFlows.Values
            flow.SuspendLayout()
        Next
        Me.SuspendLayout()

        Try
            Dim ActionInfo_List As List(Of DragDropActionInfo) = New List(Of DragDropActionInfo)
            ' Keys here are compared with case, unlike the case-insensitive control lookups below.
            Dim Action_Dupes As New Dictionary(Of String, Integer)
            For Each al As String In DragDropActionStrings
                ' Empty entries, such as the one Split returns for an empty command result, are
                ' skipped.
                If Len(al) > 0 Then
                    Dim Action_Data As String() = Split(System.Web.HttpUtility.UrlDecode(al, System.Text.Encoding.GetEncoding(1252)), "$")
                    Dim action_info As DragDropActionInfo = New DragDropActionInfo With {.action = Action_Data(0)}
                    If UBound(Action_Data) >= 1 Then
                        action_info.description = Action_Data(1)
                    End If
                    If UBound(Action_Data) >= 2 Then
                        action_info.associated_id = Action_Data(2)
                    End If

                    ' Repeats get distinct names. For the list
                    ' "NameAttachment||NameAttachment||NameAttachment" the first stays
                    ' NameAttachment and the count becomes 1; the second gets 2 and becomes
                    ' NameAttachment2; the third becomes NameAttachment3.
                    If Action_Dupes.ContainsKey(action_info.action) Then
                        Dim curval As Integer = Action_Dupes(action_info.action) + 1
                        Action_Dupes(action_info.action) = curval
                        action_info.action = action_info.action & curval
                    Else
                        Action_Dupes(action_info.action) = 1
                    End If
                    ActionInfo_List.Add(action_info)
                End If
            Next
            Dim ProcessableCount As Integer = 0
            ' This DragDropData is disposed when the Using block ends, even through Exit Try, so
            ' it serves only to decide visibility and effects. DropHandler builds its own instance
            ' from the drop data.
            Using ddd As DragDropData = New DragDropData(e.Data)
                Dim applicableActions As List(Of TALVINORDragDropControl) = New List(Of TALVINORDragDropControl)
                For Each ActionInfo As DragDropActionInfo In ActionInfo_List
                    Dim Action As String = ActionInfo.action
                    ' TrimAction is the base name shared by an action and its numbered copies. It
                    ' selects the template control and the lb/fl pair for that action.
                    Dim TrimAction As String = Action.TrimEnd("0123456789".ToCharArray())
                    ' An exact, case-insensitive name match reuses an existing control, including
                    ' a clone left from an earlier drag.
                    Dim TALVINORAction As TALVINORDragDropControl = DragDropActions.Find(Function(x) String.Compare(x.Name, Action, True) = 0)
                    If TALVINORAction Is Nothing Then
                        ' Only a name ending in digits can be cloned: NameAttachment2 trims to
                        ' NameAttachment and copies that control. A digit-free name with no
                        ' matching control is logged. A numbered name whose base has no control is
                        ' dropped without a log.
                        If String.Compare(TrimAction, Action) <> 0 Then
                            Dim action_template As TALVINORDragDropControl = DragDropActions.Find(Function(x) String.Compare(x.Name, TrimAction, True) = 0)
                            If action_template IsNot Nothing Then
                                TALVINORAction = New TALVINORDragDropControl
                                TALVINORAction.Name = Action
                                TALVINORAction.Text = action_template.Text
                                TALVINORAction.BorderStyle = action_template.BorderStyle
                                TALVINORAction.BackColor = action_template.BackColor
                                TALVINORAction.Font = action_template.Font
                                TALVINORAction.TextAlign = action_template.TextAlign
                                TALVINORAction.Image = action_template.Image
                                TALVINORAction.ImageAlign = action_template.ImageAlign
                                TALVINORAction.AllowDrop = action_template.AllowDrop
                                TALVINORAction.isGlobalAction = action_template.isGlobalAction
                                TALVINORAction.AllowedDragDropSource = action_template.AllowedDragDropSource
                                TALVINORAction.Size = action_template.Size
                                TALVINORAction.Location = action_template.Location
                                TALVINORAction.TabIndex = action_template.TabIndex
                                TALVINORAction.Margin = action_template.Margin
                                TALVINORAction.Padding = action_template.Padding
                                ' Parent is first set to the template's parent. Controls.Add then
                                ' makes the form the parent, and the flow assignment further down
                                ' moves the clone again when a matching flow exists.
                                TALVINORAction.Parent = action_template.Parent
                                TALVINORAction.Enabled = action_template.Enabled
                                Me.Controls.Add(TALVINORAction)
                                TALVINORAction.BringToFront()
                                ' Registering the clone wires its drag events and binds its
                                ' TALVINORDrop through the trimmed name, so it reaches the same
                                ' drop method as its template.
                                AddHandler_DragDropAction(TALVINORAction)
                            End If
                        Else
                            Log_Error("CANNOT PROCESS DRAG/DROP ACTION " & Action)
                        End If
                    End If
                    If TALVINORAction IsNot Nothing Then
                        ' Controls whose AllowedDragDropSource is EMAIL are shown only for Outlook
                        ' item drags; controls with any other source are shown for every drag.
                        If TALVINORAction.AllowedDragDropSource <> TALVINORDragDropControl.DragDropSource.EMAIL OrElse ddd.isOutlookItemDrag Then
                            Dim actionLabel As Control = Nothing
                            If DragDropLabels.TryGetValue("lb" & TrimAction, actionLabel) Then actionLabel.Visible = True

                            Dim actionFlow As Control = Nothing
                            ' ProcessableCount counts only flows turned visible in this pass, so a
                            ' flow holding several actions counts once. That count is the number
                            ' of columns that share the layout width.
                            If DragDropFlows.TryGetValue("fl" & TrimAction, actionFlow) Then
                                If Not actionFlow.Visible Then
                                    actionFlow.Visible = True
                                    ProcessableCount += 1
                                End If
                                ' Moving the action into its flow lets the flow's own layout place
                                ' it, rather than the template's copied Location.
                                TALVINORAction.Parent = actionFlow
                            End If

                            TALVINORAction.Visible = True
                            ' Text and Associated_Id are overwritten from the entry on every drag,
                            ' so a control's caption and target record follow the latest action
                            ' list.
                            TALVINORAction.Text = ActionInfo.description
                            TALVINORAction.Associated_Id = ActionInfo.associated_id
                            applicableActions.Add(TALVINORAction)
                        End If
                    End If
                Next
                ' Visible "fl" columns split 100 percent equally and hidden ones collapse to zero
                ' width. With three visible flows, each gets about 33.3 percent; with none
                ' visible, ControlWidth is 0.
                Dim ControlWidth As Single = If(ProcessableCount > 0, 100 / ProcessableCount, 0)
                For idx As Integer = 0 To FlowDragDropLayout.Controls.Count - 1
                    Dim tlc As Control = FlowDragDropLayout.Controls(idx)
                    ' Only children whose names start with "fl" get a new style, and it replaces
                    ' the style at that child's column index.
                    If tlc.Name.Substring(0, 2) = "fl" Then
                        Dim csWidth As New ColumnStyle
                        If Not tlc.Visible Then
                            csWidth.SizeType = SizeType.Absolute
                            csWidth.Width = 0
                        Else
                            csWidth.SizeType = SizeType.Percent
                            csWidth.Width = ControlWidth
                        End If
                        FlowDragDropLayout.ColumnStyles(FlowDragDropLayout.GetColumn(tlc)) = csWidth
                    End If
                Next
                ' Checks run in this order. With no applicable action, the drop is refused with a
                ' notice. Any non-Outlook drag is accepted. An Outlook drag is judged by
                ' DragItemStatus. Exit Try still runs the Using disposal and the Finally.
                If applicableActions.Count = 0 Then
                    lbTALVINORNotSupportingDragDrop.Visible = True
                    e.Effect = DragDropEffects.None
                    Exit Try
                End If

                If Not ddd.isOutlookItemDrag Then
                    e.Effect = DragDropEffects.All
                    Exit Try
                End If

                Select Case ddd.DragItemStatus
                    ' NONE_PROCESSABLE refuses the drop even though action controls were shown;
                    ' SOME_PROCESSABLE accepts it and shows a warning label.
                    Case DragDropData.eDragItemStatus.NONE_PROCESSABLE
                        lbNoneProcessable.Visible = True
                        e.Effect = DragDropEffects.None
                    Case DragDropData.eDragItemStatus.SOME_PROCESSABLE
                        lbSomeNotAbleToBeProcessed.Visible = True
                        e.Effect = DragDropEffects.All
                    Case DragDropData.eDragItemStatus.ALL_PROCESSABLE
                        e.Effect = DragDropEffects.All
                End Select
            End Using

        Catch ex As Exception
            Log_Error("")
        Finally
            For Each flow As Control In DragDropFlows.Values
                flow.ResumeLayout()
            Next
            FlowDragDropLayout.ResumeLayout()
            Me.ResumeLayout()
            ResumeDrawing(FlowDragDropLayout)
            ' The flag is set even when building failed, so cleanup still hides whatever was
            ' shown, and the form ignores further DragEnter events until then.
            inDragDropOperation = True
        End Try
    End Sub

    ''' <summary>
    ''' DragLeave and MouseLeave on the form both go through DragLeaveHandler. That handler tears
    ''' the overlay down only when the pointer is outside the form's client area, so a leave event
    ''' raised while the pointer is still over the form keeps it.
    ''' </summary>
    Private Sub PB_DragLeave(sender As Object, e As EventArgs) Handles Me.DragLeave
        DragLeaveHandler(sender, e)
    End Sub

    Private Sub PB_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        DragLeaveHandler(sender, e)
    End Sub

    ''' <summary>
    ''' A drop on the form itself is hit-tested the same way as a drop on an action control, so a
    ''' drop on empty form space still clears the overlay.
    ''' </summary>
    Private Sub PB_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        DropHandler(e)
    End Sub

    Private Sub DragDropVisualCleanup()
        ' Returns at once unless an overlay was built, so repeated leave events and the cleanup
        ' after a drop do nothing once the form is hidden.
        If Not inDragDropOperation Then Exit Sub

        Try
            SuspendDrawing(Me)
            lbSomeNotAbleToBeProcessed.Visible = False
            lbNoneProcessable.Visible = False
            lbTALVINORNotSupportingDragDrop.Visible = False

            For Each label As Control In DragDropLabels.Values
                label.Visible = False
            Next
            For Each flow As Control In DragDropFlows.Values
                flow.Visible = False
            Next
            For Each control As TALVINORDragDropControl In DragDropActions
                ' White undoes the light green that the action DragEnter and DragOver handlers
                ' paint.
                control.BackColor = Color.White
                control.Visible = False
            Next
            Me.Refresh()
        Catch ex As Exception
            Log_Error("")
        Finally
            ' The Finally hides the form and clears inDragDropOperation even if hiding controls
            ' failed, so the next DragEnter builds a fresh overlay.
            ResumeDrawing(Me)
            DoEvents(True, 0)
            Me.Visible = False
            inDragDropOperation = False
        End Try
    End Sub

    ''' <summary>
    ''' sender is typed Object, so BackColor is set through late binding. These handlers are
    ''' attached only to TALVINORDragDropControl instances.
    ''' </summary>
    Private Sub TALVINORAction_DragEnter(sender As Object, e As DragEventArgs)
        e.Effect = DragDropEffects.All
        sender.BackColor = Color.LightGreen
    End Sub
    Private Sub TALVINORAction_DragOver(sender As Object, e As DragEventArgs)
        e.Effect = DragDropEffects.All
        sender.BackColor = Color.LightGreen
    End Sub
    Private Sub TALVINORAction_DragLeave(sender As Object, e As EventArgs)
        DragLeaveHandler(sender, e)
    End Sub
    Private Sub TALVINORAction_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs)
        DropHandler(e)
    End Sub
    ''' <summary>
    ''' Resets the sender's highlight unless the sender is the form. The overlay is torn down only
    ''' when the mouse position, mapped into the form, falls outside its client rectangle, so moving
    ''' from one action onto another keeps it.
    ''' </summary>
    Private Sub DragLeaveHandler(sender As Object, e As EventArgs)
        If Not Object.Equals(sender, Me) Then
            sender.BackColor = Color.White
        End If
        If Not Me.ClientRectangle.Contains(Me.PointToClient(MousePosition)) Then
            DragDropVisualCleanup()
        End If
    End Sub
    ''' <summary>
    ''' Picks the last visible action in DragDropActions whose client rectangle holds the drop
    ''' point. DragEventArgs carries screen coordinates, hence the PointToClient call per control.
    ''' Clones follow designer controls in the list, so a clone wins on overlap.
    ''' </summary>
    Private Sub DropHandler(drop As DragEventArgs)
        Dim TALVINORAction As TALVINORDragDropControl = Nothing
        Try
            Dim talvinorPoint As New Point(drop.X, drop.Y)
            For Each action As TALVINORDragDropControl In DragDropActions
                If action.Visible AndAlso action.ClientRectangle.Contains(action.PointToClient(talvinorPoint)) Then TALVINORAction = action
            Next
        Catch ex As Exception
            Log_Error("")
        End Try
        Try
            Dim ddd As DragDropData = New DragDropData(drop.Data)
            ' On a hit, the data goes to the target's TALVINORDrop handlers. On a miss, the Outlook
            ' selection is cleared and the data is disposed here.
            If TALVINORAction IsNot Nothing Then
                TALVINORAction.RaiseTALVINORDrop(ddd)
            Else
                ddd.ClearOutlookSelection()
                ddd.Dispose()
            End If
        Catch ex As Exception
            Log_Error("")
        Finally
            ' Cleanup runs after a hit, a miss or an error.
            DragDropVisualCleanup()
        End Try
    End Sub

    ''' <summary>
    ''' Turns each attachment into a PCRAPI.File described by its file name without extension, then
    ''' judges fileHandler's text. Empty text shows a save error. "Success" or any text that parses
    ''' as a number counts as saved. Any other text is shown as the message.
    ''' </summary>
    Private Sub TALVINORDrop_AttachmentHandler_PCRAPI_File(e As TALVINORDragDropControl.DragDropDataEventArgs, fileHandler As Func(Of SollaNix.PCRAPI.File, String))
        Try
            TALVINORDrop_AttachmentHandler(e, Sub(attachment)
                                             ' Logon is checked for each attachment before its
                                             ' file is sent; a failed logon skips only that
                                             ' attachment.
                                             If Not TALVINORAuthentication.TALVINORLogon(True) Then
                                                 MsgBox("Cannot log into PCRecruiter.", , "Error")
                                                 Exit Sub
                                             End If
                                             Dim f As SollaNix.PCRAPI.File = New SollaNix.PCRAPI.File
                                             f.FileName = attachment.FileName
                                             f.FileData = attachment.FileData
                                             f.FileDescription = System.IO.Path.GetFileNameWithoutExtension(attachment.FileName)
                                             Dim api_return As String = fileHandler(f)
                                             If Len(api_return) = 0 Then
                                                 MsgBox("File could not be saved.", , "PCRecruiter Error")
                                                 Exit Sub
                                             Else
                                                 If api_return <> "Success" Then
                                                     Dim ret_val As Double
                                                     If Not Double.TryParse(api_return, ret_val) Then
                                                         MsgBox(api_return, , "Resume not saved")
                                                     End If
                                                 End If
                                             End If
                                         End Sub)
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Runs fileHandler over the attachments in order behind a cancellable frmMeter. For an Outlook
    ''' drag, the list and that loop are handed to a modal DragDropSelections dialog captioned with
    ''' e.caption; for any other drag, the loop runs directly on every attachment.
    ''' </summary>
    Private Sub TALVINORDrop_AttachmentHandler(e As TALVINORDragDropControl.DragDropDataEventArgs, fileHandler As Action(Of DragDropData.AttachmentData))
        Try
            Dim frontEndHandler As Action(Of List(Of DragDropData.AttachmentData)) = Sub(attachments)
                                                                                         Using Meter As New frmMeter(False)
                                                                                             Meter.MeterMaximum = attachments.Count
                                                                                             For idx As Integer = 0 To attachments.Count - 1
                                                                                                 ' Cancellation is checked before each item, so the
                                                                                                 ' item in progress finishes and the remaining items
                                                                                                 ' are skipped.
                                                                                                 If Meter.ProcessCancelled Then Exit For
                                                                                                 Meter.Text = "Processing Attachment " & idx + 1 & " of " & attachments.Count & "..."
                                                                                                 Meter.MeterUpdate(idx + 1)
                                                                                                 fileHandler(attachments(idx))
                                                                                             Next
                                                                                         End Using
                                                                                     End Sub
            If e.ddd.isOutlookItemDrag Then
                Dim attachments As List(Of DragDropData.AttachmentData) = e.ddd.GetAttachments()
                Using attachSelections As New DragDropSelections(attachments, frontEndHandler, e.caption)
                    attachSelections.ShowDialog()
                    attachSelections.Close()
                End Using
            Else
                frontEndHandler(e.ddd.GetAttachments())
            End If
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub

    ''' <summary>
    ''' Only MailItem entries of the Outlook selection are processed; other items are just released.
    ''' Ids found for a mail go to candidatesHandler. When none are found, the user may create a
    ''' record for the first address, after which the lookup is repeated.
    ''' </summary>
    Private Sub TALVINORDrop_CandidateRecordsHandler(e As TALVINORDragDropControl.DragDropDataEventArgs, candidatesHandler As Func(Of String(), String))
        Try
            Dim sel As Microsoft.Office.Interop.Outlook.Selection = e.ddd.outlookSelection
            If sel Is Nothing Then Exit Sub
            Dim createAll As Boolean = False
            Dim skipAll As Boolean = False
            Using Meter As New frmMeter(False)
                Meter.MeterMaximum = sel.Count
                ' The Outlook Selection collection is indexed from 1, so the loop runs from 1 to
                ' Count.
                For idx As Integer = 1 To sel.Count
                    If Meter.ProcessCancelled Then Exit For
                    Meter.Text = "Processing Name " & idx & " of " & sel.Count & "..."
                    Meter.MeterUpdate(idx)
                    DoEvents(True, 0)
                    Dim itm As Object = sel(idx)
                    If TypeOf itm Is Microsoft.Office.Interop.Outlook.MailItem Then
                        Dim emailAddresses() As String = Nothing
                        ' The lookup also fills emailAddresses. Its first element is shown in the
                        ' prompt and passed to the record-creation dropdown.
                        Dim candidate_ids() As String = TALVINOR_LookupCandidateIdsFromEmailAddress(CType(itm, Microsoft.Office.Interop.Outlook.MailItem), emailAddresses, 10)
                        If candidate_ids IsNot Nothing AndAlso candidate_ids.Length > 0 Then
                            candidatesHandler(candidate_ids)
                        Else
                            Dim oneRecord As Boolean = False
                            ' After Yes To All, later unmatched addresses get no prompt and go
                            ' straight to record creation; after No To All they get no prompt and
                            ' no record. A single selection offers only Yes and No.
                            If Not createAll AndAlso Not skipAll Then
                                Dim v As New VDialog
                                v.MainInstruction = "Create name record for email address:" & vbNewLine & emailAddresses(0)
                                v.WindowTitle = "Create Name Record?"
                                If sel.Count = 1 Then
                                    v.Buttons = New VDialogButton() {New VDialogButton(VDialogResult.Yes), New VDialogButton(VDialogResult.No)}
                                Else
                                    v.Buttons = New VDialogButton() {New VDialogButton(VDialogResult.YesToAll), New VDialogButton(VDialogResult.Yes), New VDialogButton(VDialogResult.No), New VDialogButton(VDialogResult.NoToAll)}
                                End If
                                v.MainIcon = VDialogIcon.Question
                                v.Show()
                                If v.Result = VDialogResult.YesToAll Then
                                    createAll = True
                                End If
                                If v.Result = VDialogResult.NoToAll Then
                                    skipAll = True
                                End If
                                If v.Result = VDialogResult.Yes Then
                                    oneRecord = True
                                End If
                            End If
                            ' After a create, the lookup runs again so the new record's id reaches
                            ' candidatesHandler. If it still finds nothing, the mail is skipped.
                            If createAll OrElse oneRecord Then
                                Dim ddx As frmDropdown = New frmDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.RECORD, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.CREATE, SollaNix.Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, emailAddresses(0), SollaNix.Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, Nothing, True, "", Nothing)
                                ddx.ShowDialog()
                                ddx.Close()
                                candidate_ids = TALVINOR_LookupCandidateIdsFromEmailAddress(CType(itm, Microsoft.Office.Interop.Outlook.MailItem), emailAddresses, 10)
                                If candidate_ids IsNot Nothing AndAlso candidate_ids.Length > 0 Then
                                    candidatesHandler(candidate_ids)
                                End If
                            End If
                        End If
                    End If
                    ' Each item's COM wrapper is released at the end of its iteration, whether or
                    ' not it was a mail item.
                    Extensions.ReleaseComWrapper(itm)
                Next
            End Using
        Catch ex As Exception
            Log_Error("")
        End Try
    End Sub
    Private Sub TALVINORDrop_APIRollupRecordsHandler(e As TALVINORDragDropControl.DragDropDataEventArgs)
        ' Every matched id goes to AddCandidateRollupRecords together with e.Associated_Id.
        TALVINORDrop_CandidateRecordsHandler(e, Function(candidate_ids) mypcr.AddCandidateRollupRecords(cred_api, candidate_ids, e.Associated_Id, "", False))
    End Sub

    ''' <summary>
    ''' Each attachment is written to a temp file with a GUID name and its original extension, then
    ''' passed to an ADDR create dropdown. A background thread deletes the file ten seconds after
    ''' the dropdown closes.
    ''' </summary>
    Private Sub AddName_TALVINORDrop(sender As Object, e As TALVINORDragDropControl.DragDropDataEventArgs) Handles AddName.TALVINORDrop
        TALVINORDrop_AttachmentHandler(e, Sub(file As DragDropData.AttachmentData)
                                         Dim dirName As String = System.IO.Path.GetTempPath & "\" & GUIDS.GUIDGen & System.IO.Path.GetExtension(file.FileName)
                                         IO.File.WriteAllBytes(dirName, file.FileData)
                                         Dim ddx As frmDropdown = New frmDropdown(False, "", Nothing)
                                         ddx.QueueDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.ADDR, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.CREATE, SollaNix.Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, dirName, SollaNix.Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, Nothing, Nothing)
                                         If Not ddx.DoNotShow Then ddx.ShowDialog()
                                         ddx.Close()
                                         Dim t As New System.Threading.Thread(Sub()
                                                                                  System.Threading.Thread.Sleep(1000 * 10)
                                                                                  System.IO.File.Delete(dirName)
                                                                              End Sub)
                                         t.Start()
                                     End Sub)
    End Sub

    Private Sub GlobalAttachment_TALVINORDrop(sender As Object, e As TALVINORDragDropControl.DragDropDataEventArgs) Handles GlobalAttachment.TALVINORDrop
        ' A global attachment has no target record; the company, name and position variants below
        ' pass e.Associated_Id as the record to attach to.
        TALVINORDrop_AttachmentHandler_PCRAPI_File(e, Function(file As SollaNix.PCRAPI.File) mypcr.CreateGlobalAttachment(cred_api, file))
    End Sub

    Private Sub CompanyAttachment_TALVINORDrop(sender As Object, e As TALVINORDragDropControl.DragDropDataEventArgs)
        TALVINORDrop_AttachmentHandler_PCRAPI_File(e, Function(file As SollaNix.PCRAPI.File) mypcr.CreateCompanyAttachment(cred_api, e.Associated_Id, file))
    End Sub

    Private Sub NameAttachment_TALVINORDrop(sender As Object, e As TALVINORDragDropControl.DragDropDataEventArgs) Handles NameAttachment.TALVINORDrop
        TALVINORDrop_AttachmentHandler_PCRAPI_File(e, Function(file As SollaNix.PCRAPI.File) mypcr.CreateCandidateAttachment(cred_api, e.Associated_Id, file))
    End Sub

    Private Sub PositionAttachment_TALVINORDrop(sender As Object, e As TALVINORDragDropControl.DragDropDataEventArgs) Handles PositionAttachment.TALVINORDrop
        TALVINORDrop_AttachmentHandler_PCRAPI_File(e, Function(file As SollaNix.PCRAPI.File) mypcr.CreatePositionAttachment(cred_api, e.Associated_Id, file))
    End Sub

    ''' <summary>
    ''' Creates one interview record per matched candidate, tied to the job in e.Associated_Id, with
    ''' type "5" and status "LINKNAME".
    ''' </summary>
    Private Sub PositionLink_TALVINORDrop(sender As Object, e As TALVINORDragDropControl.DragDropDataEventArgs) Handles PositionLink.TALVINORDrop
        TALVINORDrop_CandidateRecordsHandler(e, Function(candidate_ids As String()) As String
                                               For Each candidate_id As String In candidate_ids
                                                   Dim interview_fields(3) As SollaNix.PCRAPI.InterviewField
                                                   interview_fields(0) = New SollaNix.PCRAPI.InterviewField()
                                                   interview_fields(0).FieldName = SollaNix.PCRAPI.InterviewFieldList.Candidate_Id
                                                   interview_fields(0).FieldValue = candidate_id
                                                   interview_fields(1) = New SollaNix.PCRAPI.InterviewField()
                                                   interview_fields(1).FieldName = SollaNix.PCRAPI.InterviewFieldList.Job_Id
                                                   interview_fields(1).FieldValue = e.Associated_Id
                                                   interview_fields(2) = New SollaNix.PCRAPI.InterviewField()
                                                   interview_fields(2).FieldName = SollaNix.PCRAPI.InterviewFieldList.Interview_Type
                                                   interview_fields(2).FieldValue = "5"
                                                   interview_fields(3) = New SollaNix.PCRAPI.InterviewField()
                                                   interview_fields(3).FieldName = SollaNix.PCRAPI.InterviewFieldList.Interview_Status
                                                   interview_fields(3).FieldValue = "LINKNAME"
                                                   mypcr.CreateInterviewRecord(cred_api, interview_fields)
                                               Next
                                               ' TALVINORDrop_CandidateRecordsHandler ignores the return
                                               ' value.
                                               Return Nothing
                                           End Function)
    End Sub

    Private Sub UpdateResume_TALVINORDrop(sender As Object, e As TALVINORDragDropControl.DragDropDataEventArgs) Handles UpdateResume.TALVINORDrop
        ' ret_value is passed as CreateResume's last argument and returned as the result to judge.
        ' If it stays Nothing, Len gives 0 and the save-error message appears.
        TALVINORDrop_AttachmentHandler_PCRAPI_File(e, Function(file As SollaNix.PCRAPI.File)
                                                     Dim ret_value As String = Nothing
                                                     mypcr.CreateResume(cred_api, e.Associated_Id, file, ret_value)
                                                     Return ret_value
                                                 End Function)
    End Sub

    Private Sub AddNameActivity_TALVINORDrop(sender As Object, e As TALVINORDragDropControl.DragDropDataEventArgs) Handles AddNameActivity.TALVINORDrop
        ' Only the first matched id gets the activity dropdown, even when the lookup returns
        ' several.
        TALVINORDrop_CandidateRecordsHandler(e, Function(candidate_ids As String()) As String
                                               Dim candidate_id As String = candidate_ids(0)
                                               Dim ddx As frmDropdown = New frmDropdown(False, "", Nothing)
                                               ddx.QueueDropdown(TALVINOR_Dropdown_Handler.eDROPDOWN_TYPE.ACTIVITIES, TALVINOR_Dropdown_Handler.eDROPDOWN_ACTION.CREATE, SollaNix.Structures.TALVINOR_Record_Type.RECORD_TYPE_CANDIDATES, candidate_id, SollaNix.Structures.TALVINOR_Record_Type.RECORD_TYPE_NONE, Nothing, Nothing)
                                               If Not ddx.DoNotShow Then ddx.ShowDialog()
                                               ddx.Close()
                                               ddx.Dispose()
                                               Return Nothing
                                           End Function)
    End Sub

    Private Sub AddNameRollup_TALVINORDrop(sender As Object, e As TALVINORDragDropControl.DragDropDataEventArgs) Handles AddNameRollup.TALVINORDrop
        TALVINORDrop_APIRollupRecordsHandler(e)
    End Sub

    ''' <summary>
    ''' Logs one email activity per dropped email against the record in e.Associated_Id, timestamped
    ''' with the current time, and writes a campaign analytic for each email whose CampaignId is not
    ''' empty. When GetEmailInfo returns an empty list, no meter is shown.
    ''' </summary>
    Private Sub AddEmailActivity_TALVINORDrop(sender As Object, e As TALVINORDragDropControl.DragDropDataEventArgs) Handles AddEmailActivity.TALVINORDrop
        Dim emails As List(Of DragDropData.EmailInfo) = e.ddd.GetEmailInfo
        If emails.Count > 0 Then
            Using Meter As New frmMeter(False)
                Meter.MeterMaximum = emails.Count
                Dim email_activities As List(Of PCRAPI.CandidateActivity) = New List(Of PCRAPI.CandidateActivity)
                For Each em As DragDropData.EmailInfo In emails
                    mypcr.CreateEmailActivities(cred_api,
                                                em.Subject,
                                                em.Body,
                                                em.FromAddress,
                                                em.ToAddress,
                                                em.CCAddress,
                                                em.BCCAddress,
                                                PCRAPI.TALVINORRecordType.RECORD_TYPE_CANDIDATES,
                                                e.Associated_Id,
                                                em.DirectionOutgoing,
                                                Date.Now,
                                                False)
                    If Len(em.CampaignId) > 0 Then
                        BGThread.WriteCampaignAnalytic(em)
                    End If
                    Meter.MeterUpdate(-1)
                Next
                Meter.MeterUpdate(-1)
                Sleep(1000)
            End Using
        End If
    End Sub

End Class
