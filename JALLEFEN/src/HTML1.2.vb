' Partial UserControl whose constructor runs the designer setup, applies any given position and
' size, and then calls UserControl_Initialize, while Dispose releases the designer's components.
Partial Public Class HTML1
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer

    Dim HWND_TOP As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Minus one and minus two are the Win32 SetWindowPos insert-after handles for topmost and
    ''' not-topmost.
    ''' </summary>
    Dim HWND_TOPMOST As New IntPtr(-1)
    Dim HWND_NOTOPMOST As New IntPtr(-2)
    Dim MK_LBUTTON As IntPtr = New IntPtr(&H1)

    ''' <summary>
    ''' VB bounds are inclusive, so this holds 51 strings (0 to 50).
    ''' </summary>
    Dim Fields(50) As String
    Public controlinit As Boolean = True
    Public suspendfont As Boolean = False
    Dim undoarray(101) As String
    Dim subset As Boolean = False
    Dim ctext As String = ""

    Public Sub New(Optional left As Integer = -1, Optional top As Integer = -1, Optional width As Integer = -1, Optional height As Integer = -1)

        InitializeComponent()
        ' Minus one means keep the designer's value, so zero is still applied.
        If left > -1 Then Me.Left = left
        If top > -1 Then Me.Top = top
        If height > -1 Then Me.Height = height
        If width > -1 Then Me.Width = width
        ' Runs after the bounds are set, so initialization sees the final size.
        UserControl_Initialize()

    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on explicit disposal, not from the finalizer.
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

End Class
