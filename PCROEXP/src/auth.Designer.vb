<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Auth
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
        Me.components = New System.ComponentModel.Container()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.authComplete = New System.Windows.Forms.Button()
        Me.rememberMe = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(12, 12)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(852, 451)
        Me.WebBrowser1.TabIndex = 0
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'authComplete
        '
        Me.authComplete.Location = New System.Drawing.Point(789, 479)
        Me.authComplete.Name = "authComplete"
        Me.authComplete.Size = New System.Drawing.Size(75, 23)
        Me.authComplete.TabIndex = 1
        Me.authComplete.Text = "OK"
        Me.authComplete.UseVisualStyleBackColor = True
        Me.authComplete.Visible = False
        '
        'rememberMe
        '
        Me.rememberMe.AutoSize = True
        Me.rememberMe.Checked = True
        Me.rememberMe.CheckState = System.Windows.Forms.CheckState.Checked
        Me.rememberMe.Location = New System.Drawing.Point(12, 483)
        Me.rememberMe.Name = "rememberMe"
        Me.rememberMe.Size = New System.Drawing.Size(174, 17)
        Me.rememberMe.TabIndex = 2
        Me.rememberMe.Text = "Remember me on this machine."
        Me.rememberMe.UseVisualStyleBackColor = True
        Me.rememberMe.Visible = False
        '
        'Auth
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(876, 514)
        Me.Controls.Add(Me.rememberMe)
        Me.Controls.Add(Me.authComplete)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Name = "Auth"
        Me.Text = "Auth"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents Timer1 As Timer
    Friend WithEvents authComplete As Button
    Friend WithEvents rememberMe As CheckBox
End Class
