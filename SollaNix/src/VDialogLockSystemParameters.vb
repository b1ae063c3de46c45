' Bundles a desktop handle with a background bitmap, both assigned by the constructor.
Imports System.Drawing

Class VDialogLockSystemParameters
    Public NewDesktop As IntPtr
    Public Background As Bitmap

    Public Sub New(desktopHandle As IntPtr, backgroundImage As Bitmap)
        NewDesktop = desktopHandle
        Background = backgroundImage
    End Sub
End Class
