' A modeless progress-bar form that shows itself as soon as it is constructed. Callers set
' MeterMaximum and then call MeterUpdate repeatedly, either with an explicit position or with no
' argument to step forward by one. Between updates they poll ProcessCancelled, which the cancel
' button sets. Closing fades the window out, and every member logs its own exceptions instead of
' passing them to the caller.
Imports System.Windows.Forms
Friend Class frmMeter
    Public ProcessCancelled As Boolean = False
    Public Property MeterMaximum() As Integer
        Get
            ' Starting at 1 means the getter returns 1 if reading the bar's Maximum throws.
            Dim mMax As Integer = 1
            Try
                mMax = meter1.Maximum
            Catch ex As Exception
                Error_Logging.Log_Error("")
            End Try
            Return mMax
        End Get
        Set(ByVal value As Integer)
            Try
                meter1.Maximum = value
            Catch ex As Exception
                Error_Logging.Log_Error("")
            End Try
        End Set
    End Property
    Public Sub MeterUpdate(Optional ByVal sprogress As Integer = -1)
        Try
            ' -1 is the "no argument" sentinel, so a bar at 4 advances to 5.
            If sprogress = -1 Then sprogress = meter1.Value + 1
            ' Overshoot is clamped, so with Maximum 10 a request for 12 sets the value to 10.
            If (sprogress > meter1.Maximum) Then
                meter1.Value = meter1.Maximum
            Else
                meter1.Value = sprogress
            End If

            Me.meter1.Refresh()
            Extensions.DoEvents(True, 0)
        Catch ex As Exception
            Error_Logging.Log_Error("")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' The flag is only read by whoever drives the meter, and disabling the button stops
            ' repeated clicks.
            ProcessCancelled = True
            btnCancel.Enabled = False
        Catch ex As Exception
            Error_Logging.Log_Error("")
        End Try
    End Sub

    Public Sub New(Optional cancel_button As Boolean = True)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Try
            btnCancel.Visible = cancel_button    ' lets the cancel button be optional
            Me.Show() ' needs to be a modeless form (Modals mess up outlook)
        Catch ex As Exception
            Error_Logging.Log_Error("")
        End Try
    End Sub

    Private Sub frmMeter_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Me.AllowTransparency = True
            ' Eleven steps of 0.1 take opacity from 1 to 0 even with rounding, because Opacity
            ' never goes below 0; the check below ends the loop early.
            For i = 0 To 10
                Me.Opacity = Me.Opacity - 0.1
                Extensions.Sleep(5)
                If (Me.Opacity = 0) Then Exit For
            Next
        Catch ex As Exception
            Error_Logging.Log_Error("")
        End Try


    End Sub
End Class
