<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TALVINORController
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
        ActiveX_Terminate()
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.statusmessages = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'statusmessages
        '
        Me.statusmessages.FormattingEnabled = True
        Me.statusmessages.Location = New System.Drawing.Point(23, 23)
        Me.statusmessages.Name = "statusmessages"
        Me.statusmessages.Size = New System.Drawing.Size(812, 433)
        Me.statusmessages.TabIndex = 15
        Me.statusmessages.Visible = False
        '
        'TALVINORController
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CausesValidation = False
        Me.Controls.Add(Me.statusmessages)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "TALVINORController"
        Me.Size = New System.Drawing.Size(1088, 640)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents statusmessages As System.Windows.Forms.ListBox

End Class
