Imports System.IO

' What several UI tests need of the desktop: waiting while the UI runs, and a stand-in opener.
Friend Module Desktop
    ' Runs the UI until done holds or the time is up; returns done.
    Function WaitFor(ByVal done As Func(Of Boolean), ByVal seconds As Double) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return done()
    End Function

    ' Mono's file dialogs fall back to the Desktop when the folder they last used is gone, and
    ' refuse a path typed in while their own folder is missing.
    Sub MakeDesktopFolder()
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
    End Sub

    ' The desktop's opener (xdg-open) stands first on the PATH and notes what it is asked to open;
    ' returns the file of its notes, emptied.
    Function Opened() As String
        Dim bin As String = Path.Combine(Path.GetTempPath(), "opener-" & Process.GetCurrentProcess().Id)
        Dim script As String = Path.Combine(bin, "xdg-open")
        If Not File.Exists(script) Then
            Directory.CreateDirectory(bin)
            File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & bin & "/opened""" & vbLf)
            Process.Start("chmod", "+x """ & script & """").WaitForExit()
            Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        File.Delete(Path.Combine(bin, "opened"))
        Return Path.Combine(bin, "opened")
    End Function
End Module
