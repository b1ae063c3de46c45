<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTALVINOR_DB_Selector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTALVINOR_DB_Selector))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tbURL = New System.Windows.Forms.TextBox()
        Me.lbURL = New System.Windows.Forms.Label()
        Me.btnGO = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.WebTimer = New System.Windows.Forms.Timer(Me.components)
        Me.WebBrowser1 = New Microsoft.Web.WebView2.WinForms.WebView2()
        CType(Me.WebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(491, 324)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 33)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'tbURL
        '
        Me.tbURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbURL.Location = New System.Drawing.Point(12, 32)
        Me.tbURL.Name = "tbURL"
        Me.tbURL.Size = New System.Drawing.Size(493, 22)
        Me.tbURL.TabIndex = 2
        '
        'lbURL
        '
        Me.lbURL.AutoSize = True
        Me.lbURL.Location = New System.Drawing.Point(12, 9)
        Me.lbURL.Name = "lbURL"
        Me.lbURL.Size = New System.Drawing.Size(275, 13)
        Me.lbURL.TabIndex = 3
        Me.lbURL.Text = "Paste Your PCRecruiter Login URL Here Then Click GO:"
        '
        'btnGO
        '
        Me.btnGO.Location = New System.Drawing.Point(512, 32)
        Me.btnGO.Name = "btnGO"
        Me.btnGO.Size = New System.Drawing.Size(63, 22)
        Me.btnGO.TabIndex = 4
        Me.btnGO.Text = "GO"
        Me.btnGO.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(401, 324)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 33)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'WebTimer
        '
        Me.WebTimer.Enabled = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.CreationProperties = Nothing
        Me.WebBrowser1.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebBrowser1.Location = New System.Drawing.Point(12, 60)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(563, 258)
        Me.WebBrowser1.TabIndex = 6
        Me.WebBrowser1.ZoomFactor = 1.0R
        '
        'frmTALVINOR_DB_Selector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(588, 369)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnGO)
        Me.Controls.Add(Me.lbURL)
        Me.Controls.Add(Me.tbURL)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTALVINOR_DB_Selector"
        Me.ShowInTaskbar = False
        Me.Text = "PCRecruiter Database Selector"
        CType(Me.WebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnOK As Button
    Friend WithEvents tbURL As TextBox
    Friend WithEvents lbURL As Label
    Friend WithEvents btnGO As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents WebTimer As Timer
    Friend WithEvents WebBrowser1 As Microsoft.Web.WebView2.WinForms.WebView2
End Class
