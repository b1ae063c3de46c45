Imports Xunit

' 009's controller as the page's example host starts it, with PCRCTLSVR (005) in its own process.
<Collection("UI")>
Public Class ControllerTests
    ' Runs the page host with Controlname and one call a line; returns one result a line.
    Friend Shared Function RunHost(ByVal controlname As String, ByVal ParamArray calls() As String) As String()
        Return RunHostIn(IO.Path.GetDirectoryName(New Uri(GetType(ControllerTests).Assembly.CodeBase).LocalPath), controlname, calls)
    End Function

    ' The same with the page host of the folder dir.
    Friend Shared Function RunHostIn(ByVal dir As String, ByVal controlname As String, ByVal ParamArray calls() As String) As String()
        Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(dir, "PageHost.exe") & """ " & controlname) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .WorkingDirectory = dir}
        Using p As Process = Process.Start(psi)
            For Each c As String In calls
                p.StandardInput.WriteLine(c)
            Next
            p.StandardInput.Close()
            Dim out As Task(Of String) = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(30000) Then p.Kill()
            Dim lines As String = out.Result.Replace(vbCr, "")
            Return lines.Substring(0, Math.Max(lines.Length - 1, 0)).Split(ChrW(10))
        End Using
    End Function

    <Fact>
    Public Sub HelperHostsRtfControlAndEndsWithTheController()
        Dim r() As String = RunHost("RTF", "SetText|Hello from the page", "GetPlainText", "SetSize|400|300", "ProcId", "Destroy")
        Assert.True(r.Length >= 5, Join(r, " | "))
        Assert.Equal("Hello from the page\n", r(1))
        Assert.Equal("OK", r(2))
        ' Destroy ends PCRCTLSVR.
        Dim until As Date = Now.AddSeconds(10)
        While Process.GetProcesses().Any(Function(x) x.Id = CInt(r(3))) AndAlso Now < until
            Threading.Thread.Sleep(100)
        End While
        Assert.DoesNotContain(Process.GetProcesses(), Function(x) x.Id = CInt(r(3)))
    End Sub

    <Fact>
    Public Sub InProcessControlsAreCreatedByName()
        Using page As New Form
            page.Show()
            Dim fileControl As New TALVINORController
            page.Controls.Add(fileControl)
            fileControl.Controlname = "FILE"
            Assert.Single(fileControl.Controls.OfType(Of PCRMANF.FILEM)())
            Dim alarm As New TALVINORController
            page.Controls.Add(alarm)
            alarm.Controlname = "ALARM"
            Dim lang As String = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("<LANG></LANG>"))
            Assert.True(alarm.SetLanguage(lang))
            Assert.Equal("<LANG></LANG>", alarm.GetLanguage())
        End Using
    End Sub

    <Fact>
    Public Sub SettingsSavedThroughTheControllerReadBack()
        Dim r() As String = RunHost("ALARM", "SaveRegistry|TestSetting|café au lait", "OpenRegistry|TestSetting", "OpenRegistry|NoSuchSetting")
        Assert.Equal("café au lait", r(1))
        Assert.Equal("", r(2))
    End Sub
End Class
