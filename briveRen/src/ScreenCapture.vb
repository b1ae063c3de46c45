Imports System.Drawing.Imaging

Namespace Global.ScreenShotDemo
    ''' <summary>
    ''' Pictures of a window or of the screen. A window is drawn through its control, so it works
    ''' for the program's own windows.
    ''' </summary>
    Public Class ScreenCapture
        Public Function PrintWindow(ByVal handle As IntPtr) As Bitmap
            Dim c As Control = Control.FromHandle(handle)
            Dim bmp As New Bitmap(Math.Max(c.Width, 1), Math.Max(c.Height, 1))
            c.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            Return bmp
        End Function

        Public Function CaptureWindow(ByVal handle As IntPtr) As Image
            Return PrintWindow(handle)
        End Function

        Public Function CaptureScreen() As Image
            Dim b As Rectangle = Screen.PrimaryScreen.Bounds
            Dim bmp As New Bitmap(b.Width, b.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(b.Location, Point.Empty, b.Size)
            End Using
            Return bmp
        End Function

        Public Sub PrintWindowToFile(ByVal handle As IntPtr, ByVal filename As String, ByVal format As ImageFormat)
            PrintWindow(handle).Save(filename, format)
        End Sub

        Public Sub CaptureWindowToFile(ByVal handle As IntPtr, ByVal filename As String, ByVal format As ImageFormat)
            CaptureWindow(handle).Save(filename, format)
        End Sub

        Public Sub CaptureScreenToFile(ByVal filename As String, ByVal format As ImageFormat)
            CaptureScreen().Save(filename, format)
        End Sub
    End Class
End Namespace
