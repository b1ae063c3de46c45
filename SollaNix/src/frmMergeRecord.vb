''' <summary>
''' A modal dialog that asks the user which copy of a contact wins: the remote candidate record or
''' the Outlook contact. The constructor fills both name labels, picks a notice from the sync status
''' and then shows itself modally. Because of that, `New` returns only after the user has chosen.
''' Each click handler stores a choice in `result` and closes the form, and the caller reads
''' `result` afterwards. Mouse handlers highlight the copy button and arrow for the side under the
''' pointer.
''' </summary>
Friend Class frmMergeRecord

    Sub New(comp As ContactComposer, prefer As Structures.eCONTACT_SYNCSTATUS, Optional ByVal multiple_records As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim fields As PCRAPI.CandidateField() = comp.GetCandidateFields("", Nothing)
        lbName1.Text = "PCRecruiter (" & TALVINORAuthentication.Get_Friendly_UID_Name(comp.UID) & "):" & vbNewLine & "  " & fields.Field(PCRAPI.CandidateFieldList.First_Name) & " " & fields.Field(PCRAPI.CandidateFieldList.Last_Name) & vbNewLine & "  " & fields.Field(PCRAPI.CandidateFieldList.Last_Modified)
        lbName2.Text = "Outlook:" & vbNewLine & "  " & comp.oContact.FullName & vbNewLine & "  " & comp.oContact.LastModificationTime.ToString

        ' The sync status chooses which notice is shown, and the email-exists case hides the merge
        ' label.
        Select Case prefer
            Case Structures.eCONTACT_SYNCSTATUS.OUTLOOK_NEWER
                lbOutlookNewer.Visible = True
                lbMerge.Visible = True
            Case Structures.eCONTACT_SYNCSTATUS.TALVINOR_NEWER
                lbTALVINORNewer.Visible = True
                lbMerge.Visible = True
            Case Structures.eCONTACT_SYNCSTATUS.NOT_SYNCED_BUT_EMAIL_EXISTS
                lbEmailExists.Visible = True
                lbMerge.Visible = False
            ' Any other status is logged and the form is never shown, so `result` stays `UNKNOWN`.
            Case Else
                Error_Logging.Log_Error("frmMergeRecord New(" & prefer.ToString & ") - Skipping display of form")
                result = eRESULT.UNKNOWN
                Exit Sub
        End Select

        ' Skip and apply-to-all are offered only when the caller is working through several
        ' records.
        If multiple_records Then
            ckApplyToAll.Visible = True
            btnSkip.Visible = True
        End If

        ShowDialog()

    End Sub

    ''' <summary>
    ''' This starts as `UNKNOWN`, and closing the window without pressing a button leaves it that
    ''' way, so callers must handle `UNKNOWN` as well as the four choices.
    ''' </summary>
    Public result As eRESULT = eRESULT.UNKNOWN

    Public Enum eRESULT
        UNKNOWN
        COPY_TALVINOR_TO_OUTLOOK
        COPY_OUTLOOK_TO_TALVINOR
        SKIP
        CANCEL
    End Enum

    ''' <summary>
    ''' Clicking the button, either arrow label or the remote record's name label all count as
    ''' choosing this direction.
    ''' </summary>
    Private Sub btnCopyTALVINORToOutlook_Click(sender As Object, e As EventArgs) Handles btnCopyTALVINORToOutlook.Click, lbPCRtoOutlook1.Click, lbPCRtoOutlook2.Click, lbName1.Click
        result = eRESULT.COPY_TALVINOR_TO_OUTLOOK
        Close()
    End Sub

    Private Sub btnCopyOutlookToTALVINOR_Click(sender As Object, e As EventArgs) Handles btnCopyOutlookToTALVINOR.Click, lbOutlooktoTALVINOR1.Click, lbOutlooktoTALVINOR2.Click, lbName2.Click
        result = eRESULT.COPY_OUTLOOK_TO_TALVINOR
        Close()
    End Sub

    Private Sub btnSkip_Click(sender As Object, e As EventArgs) Handles btnSkip.Click
        result = eRESULT.SKIP
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        result = eRESULT.CANCEL
        Close()
    End Sub

    Private Sub btnCopyOutlookToTALVINOR_MouseEnter(sender As Object, e As EventArgs) Handles btnCopyOutlookToTALVINOR.MouseEnter, lbOutlooktoTALVINOR1.MouseEnter, lbOutlooktoTALVINOR2.MouseEnter, lbName2.MouseEnter
        btnCopyOutlookToTALVINOR.BackColor = Color.AliceBlue
        pbOutlookToTALVINOR.Image = My.Resources.arrowhigh
        ' The leave handler is called so that the other button returns to its plain colour and
        ' arrow unless the pointer is still within its bounds.
        btnCopy_MouseLeave(sender, e)
    End Sub
    Private Sub btnCopyTALVINORToOutlook_MouseEnter(sender As Object, e As EventArgs) Handles btnCopyTALVINORToOutlook.MouseEnter, lbPCRtoOutlook1.MouseEnter, lbPCRtoOutlook2.MouseEnter, lbName1.MouseEnter
        btnCopyTALVINORToOutlook.BackColor = Color.AliceBlue
        pbTALVINORToOutlook.Image = My.Resources.arrowhigh
        btnCopy_MouseLeave(sender, e)
    End Sub
    Private Sub btnCopy_MouseLeave(sender As Object, e As EventArgs) Handles btnCopyOutlookToTALVINOR.MouseLeave, btnCopyTALVINORToOutlook.MouseLeave

        ' The screen mouse position is converted to the button's client coordinates and tested
        ' against its size. For example, a 100×30 button with the pointer at (50, 40) fails `Y <
        ' 30`, so the button is reset.
        Dim p As Point = btnCopyOutlookToTALVINOR.PointToClient(MousePosition)
        If p.X >= 0 AndAlso p.Y >= 0 AndAlso p.X < btnCopyOutlookToTALVINOR.Width AndAlso p.Y < btnCopyOutlookToTALVINOR.Height Then
            ' Mouse is over the control
        Else
            ' Mouse is outside the control
            btnCopyOutlookToTALVINOR.BackColor = Color.Transparent
            pbOutlookToTALVINOR.Image = My.Resources.arrow
        End If

        p = btnCopyTALVINORToOutlook.PointToClient(MousePosition)
        If p.X >= 0 AndAlso p.Y >= 0 AndAlso p.X < btnCopyTALVINORToOutlook.Width AndAlso p.Y < btnCopyTALVINORToOutlook.Height Then
            ' Mouse is over the control
        Else
            ' Mouse is outside the control
            btnCopyTALVINORToOutlook.BackColor = Color.Transparent
            pbTALVINORToOutlook.Image = My.Resources.arrow
        End If

    End Sub
End Class
