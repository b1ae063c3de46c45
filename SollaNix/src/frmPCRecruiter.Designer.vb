Imports System.ComponentModel

Partial Class frmPCRecruiter
    Inherits AddinExpress.OL.ADXOlForm

    'This function overrides Dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If watcher IsNot Nothing Then
                watcher.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPCRecruiter))
        Me.CreateBrowser = New System.Windows.Forms.Timer(Me.components)
        Me.Resize_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Resize_Timer
        '
        Me.Resize_Timer.Enabled = True
        '
        'frmPCRecruiter
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(621, 502)
        Me.ControlBox = False
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmPCRecruiter"
        Me.Text = "PCRecruiter Portal"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CreateBrowser As System.Windows.Forms.Timer
    Friend WithEvents Resize_Timer As System.Windows.Forms.Timer

End Class
