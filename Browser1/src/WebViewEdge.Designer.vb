Imports Microsoft.Web.WebView2.WinForms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WebViewEdge

    Inherits UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        EdgeBrowser = New Microsoft.Web.WebView2.WinForms.WebView2()
        SuspendLayout()
        ' 
        ' EdgeBrowser
        ' 
        EdgeBrowser.Dock = DockStyle.Fill
        EdgeBrowser.Location = New Point(0, 0)
        EdgeBrowser.Margin = New Padding(0)
        EdgeBrowser.MinimumSize = New Size(27, 25)
        EdgeBrowser.Name = "EdgeBrowser"
        EdgeBrowser.Size = New Size(1156, 768)
        EdgeBrowser.TabIndex = 0
        EdgeBrowser.ZoomFactor = 1R
        ' 
        ' WebViewEdge
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        AutoValidate = AutoValidate.Disable
        BackColor = Color.Transparent
        BorderStyle = BorderStyle.Fixed3D
        Controls.Add(EdgeBrowser)
        Margin = New Padding(0)
        Name = "WebViewEdge"
        Size = New Size(1156, 768)
        ResumeLayout(False)
    End Sub

    Public WithEvents EdgeBrowser As WebView2

End Class
