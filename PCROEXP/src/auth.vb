''' <summary>
''' Shows a browser at authUrl and polls its address on a timer, revealing the completion and
''' remember-me controls once the address no longer contains the Google accounts host.
''' </summary>
Public Class Auth
    Public authUrl As String
    Private Sub Auth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.Navigate(authUrl)
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Url is Nothing until navigation starts, so the empty Catch lets later ticks retry.
        Try

            Me.Text = WebBrowser1.Url.ToString
            ' A missing host gives -1, so the test passes.
            If Not WebBrowser1.Url.ToString.IndexOf("accounts.google.com") > 0 Then
                authComplete.Visible = True
                rememberMe.Visible = True
            End If
        Catch
        End Try
    End Sub

    Private Sub authComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles authComplete.Click
        Me.Hide()
    End Sub
End Class
