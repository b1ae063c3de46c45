''' <summary>
''' The address control PCRCTLSVR (005) hosts for "ADDR"; no file held it, so it is written from its
''' callers. Receiver1 creates it with New(left, top, width, height), sets opener, reads Handle and
''' resizes it, passes DESTROY and any other action to Dispatch_Message, and calls Destroy when the
''' controller's window goes. The controller (009) sends no address actions, so only DESTROY is
''' handled.
''' </summary>
Public Class AddrControl1
    Inherits UserControl
    Public opener As Object

    Public Sub New(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
        SetBounds(left, top, width, height)
    End Sub

    Public Function Dispatch_Message(ByVal tempobj As SerialObject) As Object
        If UCase(tempobj.h_action) = "DESTROY" Then Destroy()
        Return Nothing
    End Function

    Public Sub Destroy(Optional ByVal bgthread As Boolean = False)
        Dispose()
    End Sub
End Class
