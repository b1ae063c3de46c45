<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRTF
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RtF41 = New RTF4()
        Me.SuspendLayout()
        '
        'RtF41
        '
        Me.RtF41.BackColor = System.Drawing.Color.White
        Me.RtF41.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.RtF41.Enabled = False
        Me.RtF41.HyperLink = Nothing
        Me.RtF41.InsertF = Nothing
        Me.RtF41.Location = New System.Drawing.Point(0, 0)
        Me.RtF41.MultiLine = True
        Me.RtF41.Name = "RtF41"
        Me.RtF41.Rmargin = 1000.0!
        Me.RtF41.SelLength = "0"
        Me.RtF41.SelRTF = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033\uc1 }" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RtF41.SelStart = "0"
        Me.RtF41.Size = New System.Drawing.Size(670, 449)
        Me.RtF41.TabIndex = 0
        Me.RtF41.TextRTF = ""
        '
        'frmRTF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(671, 473)
        Me.Controls.Add(Me.RtF41)
        Me.Name = "frmRTF"
        Me.Text = "frmRTF"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RtF41 As RTF4
End Class
