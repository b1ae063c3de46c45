' Event handlers for an HTML editing user control built on a hosted browser document. Copy, cut
' and select-all go straight to the browser's ExecWB command interface, while paste,
' paste-from-Word, view-source and insert-image reuse the existing button handlers. Cut and paste
' call Store_Undo(False) before changing content, so Run_Undo can restore it, and undo and redo do
' nothing while m_readonly is 3. Brush renders the control to a PNG data URI. A separate
' ShellAndWait class starts external programs, either hidden with the process id kept for a later
' KillProcess, or blocking through Shell until the program exits.
Imports System.Web
Imports System.IO
Imports SerialObject
Imports System.Text.RegularExpressions
Imports System.Drawing.Imaging
Imports mshtml
Imports System.Drawing.Drawing2D

Partial Public Class HTML1
    Inherits System.Windows.Forms.UserControl


    Private Sub ContextCopy_Click(sender As Object, e As EventArgs) Handles ContextCopy.Click
        Try
            MyWebExec.ExecWB(OLECMDID_COPY, OLECMDEXECOPT_DONTPROMPTUSER)
        Catch ex As Exception
            Error_Log("Error Copy11_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub ContextCut_Click(sender As Object, e As EventArgs) Handles ContextCut.Click
        Try
            ' The snapshot is taken before the cut so the removed content can be brought back by
            ' Undo; copy needs none because it leaves the document unchanged.
            Store_Undo(False)
            MyWebExec.ExecWB(OLECMDID_CUT, OLECMDEXECOPT_DONTPROMPTUSER)
        Catch ex As Exception
            Error_Log("Error Cut11_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub ContextPaste_Click(sender As Object, e As EventArgs) Handles ContextPaste.Click
        Try
            Store_Undo(False)
            ' Paste is delegated to the Command12 handler, with the real button passed as sender,
            ' so the context menu and the toolbar share one paste path.
            Command12_Click(Command12, New System.EventArgs())
        Catch ex As Exception
            Error_Log("Error Paste11_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub ContextPasteFromWord_Click(sender As Object, e As EventArgs) Handles ContextPasteFromWord.Click
        Command3_Click(Nothing, Nothing)
    End Sub

    Private Sub ContextSelectAll_Click(sender As Object, e As EventArgs) Handles ContextSelectAll.Click
        Try
            MyWebExec.ExecWB(OLECMDID_SELECTALL, OLECMDEXECOPT_DONTPROMPTUSER)
        Catch ex As Exception
            Error_Log("Error SelectAll11_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub ContextViewSource_Click(sender As Object, e As EventArgs) Handles ContextViewSource.Click
        Source11_Click(Nothing, Nothing)
    End Sub

    Private Sub Undo_Click(sender As Object, e As EventArgs) Handles Undo.Click
        Try
            ' A read-only mode of 3 blocks undo outright; every other value falls through to
            ' Run_Undo.
            If m_readonly = 3 Then
                Exit Sub
            End If
            Run_Undo()
        Catch ex As Exception
            Error_Log("Error Command17_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub Redo_Click(sender As Object, e As EventArgs) Handles Redo.Click
        Try
            ' Same read-only gate as Undo, so mode 3 disables both directions.
            If m_readonly = 3 Then
                Exit Sub
            End If
            Run_Redo()
        Catch ex As Exception
            Error_Log("Error Command17_Click(): " & Err.Description)
        End Try
    End Sub

    Private Sub ContextInsertImage_Click(sender As Object, e As EventArgs) Handles ContextInsertImage.Click
        Command22_Click(Nothing, Nothing)
    End Sub

    Private Sub activedoc_Click(sender As Object, e As HtmlElementEventArgs) Handles activedoc.Click
        Try
            ' The message is posted only while the document is in design mode, but borderinit is
            ' set on every click whatever the mode.
            If LCase(GetDesignMode()) = "on" Then
                PostMessage(CType(Opener.targethwnd, IntPtr), 7, IntPtr.Zero, IntPtr.Zero)
            End If
            borderinit = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub activedoc_Focusing(sender As Object, e As HtmlElementEventArgs) Handles activedoc.Focusing
        Try
            If LCase(GetDesignMode()) = "on" Then
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub activedoc_LosingFocus(sender As Object, e As HtmlElementEventArgs) Handles activedoc.LosingFocus
        Try
            ' The border is dropped whenever the document loses focus; any exception here is
            ' swallowed.
            Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs)
        findwindowlike1.FindWindowWildcard("spell")
    End Sub

    Public Sub cancelspellcheck()
        ' Both flags change together: CancelSpell records the cancel request and spellcheck is
        ' cleared.
        CancelSpell = True
        spellcheck = False
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
    End Sub

    Public Function Brush() As String
        Try
            Dim capture As New ScreenShotDemo.ScreenCapture()
            Dim bmp As Bitmap = capture.PrintWindow(Me.Handle)
            ' The bitmap is encoded to PNG in memory and disposed once saved; the same bytes feed
            ' both the t2.png copy under AppPath and the data URI.
            Dim ms As New MemoryStream()
            bmp.Save(ms, ImageFormat.Png)
            bmp.Dispose()
            Try
                My.Computer.FileSystem.WriteAllBytes(modShared.AppPath & "\t2.png", ms.ToArray(), False)
            Catch ex2 As Exception
            End Try
            ' The data URI can go straight into an img src. If capture or encoding fails the result
            ' is an empty string, so callers must check for that; a failed t2.png write is ignored.
            Brush = "data:image/png;base64," & Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            Brush = ""
        End Try
    End Function

    Private Sub Combo1_GotFocus(sender As Object, e As EventArgs) Handles Combo1.GotFocus
        ' suspendfont is True only while Combo1 has focus and is cleared again on LostFocus.
        suspendfont = True
    End Sub

    Private Sub Combo1_LostFocus(sender As Object, e As EventArgs) Handles Combo1.LostFocus
        suspendfont = False
    End Sub

    Private Sub Text2_TextChanged(sender As Object, e As EventArgs) Handles Text2.TextChanged
    End Sub

    Private Structure TIME_ZONE_INFORMATION
        Public Bias As Integer
        <VBFixedArray(31)> Public StandardName() As Short
        Public StandardDate As SYSTEMTIME
        Public StandardBias As Integer
        <VBFixedArray(31)> Public DaylightName() As Short
        Public DaylightDate As SYSTEMTIME
        Public DaylightBias As Integer

        ''' <summary>
        ''' Initialize must run before the name arrays are used, since a new structure leaves them
        ''' Nothing; ReDim(31) gives 32 elements, indices 0 to 31.
        ''' </summary>
        Public Sub Initialize()
            ReDim StandardName(31)
            ReDim DaylightName(31)
        End Sub
    End Structure

    Private Structure MailImages
        Public tag_Renamed As String
        Public replacetag As String
        Public src As String
        Public ContentName As String
        Public ContentType As String
        Public ContentId As String
    End Structure

    ''' <summary>
    ''' Eight 16-bit fields in the Win32 SYSTEMTIME order, so it fits inside TIME_ZONE_INFORMATION.
    ''' </summary>
    Private Structure SYSTEMTIME
        Public wYear As Short
        Public wMonth As Short
        Public wDayOfWeek As Short
        Public wDay As Short
        Public wHour As Short
        Public wMinute As Short
        Public wSecond As Short
        Public wMilliseconds As Short
    End Structure
End Class

Friend Class ShellAndWait
    Public ProcessId As Integer
    'Launches the program and returns the Process ID
    Public Function ShellProgram(ByRef Filename As String, Optional ByRef commandline As String = "") As Integer
        Dim p As Process
        ' With UseShellExecute set, Filename is opened through the shell, and the window starts
        ' hidden.
        p = Process.Start(
        New ProcessStartInfo() With {
            .FileName = Filename,
            .Arguments = commandline,
            .WindowStyle = ProcessWindowStyle.Hidden,
            .UseShellExecute = True
            })
        ' The id is stored so KillProcess can find this process later.
        ProcessId = p.Id
        Return ProcessId
    End Function
    Public Function KillProcess() As Integer
        ' The lookup uses the id from the last ShellProgram call; if the process has exited or
        ' ProcessId is still 0, GetProcessById throws.
        Process.GetProcessById(ProcessId).Kill()
    End Function
    Private Sub Class_Terminate_Renamed()

    End Sub

    Public Function ShellAndWait2(ByRef ExeFullPath As String, ByRef [params] As String) As Boolean
        On Error GoTo L0
        ' The path is quoted so spaces survive, and params are added after one space only when
        ' non-empty: C:\a b\x.exe with -q becomes "C:\a b\x.exe" -q. Wait=True blocks until the
        ' program exits, and style 1 is a normal focused window.
        Shell("""" & ExeFullPath & """" & IIf(Len([params]) = 0, "", " " & [params]), 1, True)
        ShellAndWait2 = True
        Exit Function
' Any error from Shell jumps here, and the 0 converts to a False result.
L0:
        ShellAndWait2 = 0
    End Function
End Class
