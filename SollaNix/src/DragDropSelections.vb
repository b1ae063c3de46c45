''' <summary>
''' Lets the user tick which attachments of the dropped Outlook items to send on (those marked
''' checkmarkByDefault start ticked); OK hands the ticked ones to the handler.
''' </summary>
Public Class DragDropSelections
    Inherits Form

    Private ReadOnly attachments As List(Of DragDropData.AttachmentData)
    Private ReadOnly handler As Action(Of List(Of DragDropData.AttachmentData))
    Friend WithEvents lbFiles As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New(attachments As List(Of DragDropData.AttachmentData), handler As Action(Of List(Of DragDropData.AttachmentData)), caption As String)
        Me.attachments = attachments
        Me.handler = handler
        Text = caption
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(lbFiles)
        Controls.Add(btnOK)
        For Each a In attachments
            lbFiles.Items.Add(a.FileName & " (" & Format(a.FileSize / 1024, "0.0") & " KB)", a.checkmarkByDefault)
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim chosen As New List(Of DragDropData.AttachmentData)
        For Each i As Integer In lbFiles.CheckedIndices
            chosen.Add(attachments(i))
        Next
        Hide()
        handler(chosen)
        DialogResult = DialogResult.OK
    End Sub
End Class
