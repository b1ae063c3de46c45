Public Enum VDialogResult
    None
    Yes
    No
    YesToAll
    NoToAll
End Enum

Public Enum VDialogIcon
    None
    Information
    Question
    Warning
    [Error]
End Enum

''' <summary>One button of a VDialog; its caption comes from the result it gives.</summary>
Public Class VDialogButton
    Public ReadOnly Property Result As VDialogResult

    Public Sub New(result As VDialogResult)
        Me.Result = result
    End Sub
End Class

''' <summary>
''' A task dialog: a main instruction, an icon and a row of buttons. Show waits until a button is
''' pressed (Result) or the window is closed (Result None).
''' </summary>
Public Class VDialog
    Public Property MainInstruction As String
    Public Property WindowTitle As String
    Public Property Buttons As VDialogButton()
    Public Property MainIcon As VDialogIcon
    Public Property Result As VDialogResult

    Private Shared ReadOnly Captions As New Dictionary(Of VDialogResult, String) From {
        {VDialogResult.Yes, "Yes"}, {VDialogResult.No, "No"}, {VDialogResult.YesToAll, "Yes to All"}, {VDialogResult.NoToAll, "No to All"}}

    Public Sub Show()
        Result = VDialogResult.None
        Using f As New Form With {.Text = WindowTitle, .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen,
                                  .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .MaximizeBox = False, .MinimizeBox = False}
            Dim row As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
            For Each b In Buttons.Reverse()
                Dim btn As New Button With {.Text = Captions(b.Result), .AutoSize = True}
                Dim choice As VDialogResult = b.Result
                AddHandler btn.Click, Sub()
                                          Result = choice
                                          f.Close()
                                      End Sub
                row.Controls.Add(btn)
            Next
            Dim icon As Image = Nothing
            Select Case MainIcon
                Case VDialogIcon.Information : icon = SystemIcons.Information.ToBitmap()
                Case VDialogIcon.Question : icon = SystemIcons.Question.ToBitmap()
                Case VDialogIcon.Warning : icon = SystemIcons.Warning.ToBitmap()
                Case VDialogIcon.Error : icon = SystemIcons.Error.ToBitmap()
            End Select
            f.Controls.Add(New Label With {.Text = MainInstruction, .Image = icon, .ImageAlign = ContentAlignment.MiddleLeft,
                                           .TextAlign = ContentAlignment.MiddleRight, .AutoSize = True, .Padding = New Padding(12), .Dock = DockStyle.Top})
            f.Controls.Add(row)
            f.ShowDialog()
        End Using
    End Sub
End Class
