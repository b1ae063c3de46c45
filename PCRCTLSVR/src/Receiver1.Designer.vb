<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Receiver1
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
        Me.Messages = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'Messages
        '
        Me.Messages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Messages.FormattingEnabled = True
        Me.Messages.Location = New System.Drawing.Point(0, 0)
        Me.Messages.Name = "Messages"
        Me.Messages.Size = New System.Drawing.Size(594, 452)
        Me.Messages.TabIndex = 0
        '
        'Receiver1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(594, 452)
        Me.Controls.Add(Me.Messages)
        Me.DoubleBuffered = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Receiver1"
        Me.ShowInTaskbar = False
        Me.Text = ".NET Debug Window"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Messages As System.Windows.Forms.ListBox

End Class
