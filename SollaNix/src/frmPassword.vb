''' <summary>
''' Logon prompt that is hidden instead of closed, so one instance is reused. The caller shows it
''' and then reads logon or cancel once it hides. Each time it becomes visible, both flags reset.
''' Closing it without pressing logon sets cancel.
''' </summary>
Friend Class frmPassword
    Public cancel As Boolean = False
    Public logon As Boolean = False
    Private Sub btnLogon_Click(sender As Object, e As EventArgs) Handles btnLogon.Click
        logon = True
        Me.Hide()
    End Sub

    Private Sub frmPassword_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try

            If Not logon Then cancel = True
            If e.CloseReason = CloseReason.WindowsShutDown Then Exit Sub
            ' The close is cancelled and the form hidden so the instance survives, except during
            ' Windows shutdown.
            e.Cancel = True
            Me.Hide()
        Catch
            Log_Error("")
        End Try
    End Sub

    Private Sub frmPassword_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = True
    End Sub

    Private Sub frmPassword_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Enter acts like the logon button.
        If e.KeyCode = Keys.Enter Then btnLogon_Click(Nothing, Nothing)
    End Sub

    Private Sub frmPassword_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then Exit Sub
        logon = False
        cancel = False
    End Sub
End Class
