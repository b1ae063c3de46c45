''' <summary>
''' Form that sets itself to 500 by 500 when loaded and can make RtF41 visible.
''' </summary>
Public Class frmRTF

    Private Sub frmRTF_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Width = 500
        Me.Height = 500

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Me.RtF41.Visible = True
    End Sub

End Class
