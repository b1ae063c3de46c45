''' <summary>
''' Asks for the two-factor code the server sent after a logon answered "612:". The caller gives
''' the database (uid), login, password and server URL, and reads back the method ("code": a
''' code typed in) and the code; Cancel leaves both empty.
''' </summary>
Public Class frm2fa
    Inherits Form

    Public uid As String = ""
    Public login As String = ""
    Public password As String = ""
    Public baseUrl As String = ""
    Public twofactormethod As String = ""
    Public twofactorcode As String = ""

    Friend WithEvents tbCode As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}
    Private ReadOnly lbPrompt As New Label With {.Dock = DockStyle.Top, .AutoSize = False, .Height = 40}

    Public Sub New()
        Text = "Two-Factor Verification"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(320, 100)
        Controls.Add(tbCode)
        Controls.Add(lbPrompt)
        Controls.Add(btnOK)
        AcceptButton = btnOK
    End Sub

    Private Sub frm2fa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lbPrompt.Text = "Enter the verification code sent for " & login & " (" & uid & "):"
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        twofactormethod = "code"
        twofactorcode = Trim(tbCode.Text)
        DialogResult = DialogResult.OK
    End Sub
End Class
