''' <summary>
''' Test container whose text box sends its WebBrowser to one of three fixed sites when A, B or C is
''' pressed, logging each key to the console.
''' </summary>
Public Class webholder1
    Private Sub webholder1_KeyDown(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Console.Write("KEYDOWN")
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, _
   ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        Console.WriteLine("KEYDOWN- " & e.KeyData)
        ' KeyData includes modifier keys, so Shift+A or Ctrl+A don't match Keys.A.
        Select Case e.KeyData
            Case Keys.A
                WebBrowser1.Navigate("http://www.recruiting.example")
            Case Keys.B
                WebBrowser1.Navigate("http://www.usatoday.com")
            Case Keys.C
                WebBrowser1.Navigate("http://news.google.com")

        End Select

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
