' Wraps a form-attached browser control so navigation can be requested from any thread: off the
' main thread, Navigate re-enters itself through brProxy, and only the main thread drives the
' control.
Imports SollaNix.Extensions
Friend Class Browser_Proxy
    Public brProxy As New CrossThreadingDispatch(True)
    Private WebBrowser1 As WebBrowser_Control

    Public Sub New(ByVal attach_to_form As Form)
        WebBrowser1 = New WebBrowser_Control(attach_to_form, True)
    End Sub

    Private Delegate Sub _Navigate(url As String)
    Public Sub Navigate(url As String)
        If Not AssertMainThread(False) Then
            Dim excep As Boolean = False
            brProxy.Invoke(excep, Nothing, New _Navigate(AddressOf Navigate), url)
            ' A set excep flag after the dispatched call is raised here as error 5.
            If excep Then Err.Raise(5, , "Proxy Error")
        Else
            WebBrowser1.WebCommand(WebControlConsts.eFRAMES_PROCESSING.FRAME_CURRENT, url, "")
        End If
    End Sub

End Class
