Imports Xunit

' 009's controller as the page's example host starts it, with PCRCTLSVR (005) in its own process.
<Collection("UI")>
Public Class ControllerTests
    ' Runs the page host with Controlname and one call a line; returns one result a line.
    Friend Shared Function RunHost(ByVal controlname As String, ByVal ParamArray calls() As String) As String()
        Return RunHostIn(Nothing, controlname, calls)
    End Function

    ' The same with the page host of the folder dir (Nothing: the tests' own).
    Friend Shared Function RunHostIn(ByVal dir As String, ByVal controlname As String, ByVal ParamArray calls() As String) As String()
        Using p As Process = StartHost(controlname, dir)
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

    Private Shared Function StartHost(ByVal controlname As String, Optional ByVal dir As String = Nothing) As Process
        If dir Is Nothing Then dir = IO.Path.GetDirectoryName(New Uri(GetType(ControllerTests).Assembly.CodeBase).LocalPath)
        Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(dir, "PageHost.exe") & """ " & controlname) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .WorkingDirectory = dir}
        Return Process.Start(psi)
    End Function

    ' The page host kept open: one call at a time, its result read as it comes; the "event <code>"
    ' lines its notify window prints meanwhile are kept in Events.
    Private Class OpenPage
        Implements IDisposable
        Private ReadOnly host As Process
        Private ReadOnly results As New Concurrent.BlockingCollection(Of String)
        Public ReadOnly Events As New Concurrent.ConcurrentQueue(Of String)

        Public Sub New(ByVal controlname As String)
            host = StartHost(controlname)
            AddHandler host.OutputDataReceived, Sub(s, e)
                                                    If e.Data Is Nothing Then Return
                                                    If e.Data.StartsWith("event ") Then Events.Enqueue(e.Data) Else results.Add(e.Data)
                                                End Sub
            host.BeginOutputReadLine()
        End Sub

        Public Function Run(ByVal line As String) As String
            host.StandardInput.WriteLine(line)
            Dim result As String = Nothing
            results.TryTake(result, 60000)
            Return result
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            host.Kill()
            host.Dispose()
        End Sub
    End Class

    ' Top-left corners on the screen ("x,y"): of the window hwnd, or of each top-level window.
    Private Shared Function Corners(Optional ByVal hwnd As String = Nothing) As String()
        Using p As Process = Process.Start(New ProcessStartInfo("xwininfo", If(hwnd Is Nothing, "-root -children", "-id " & hwnd)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim out As String = p.StandardOutput.ReadToEnd()
            If hwnd IsNot Nothing Then Return {Text.RegularExpressions.Regex.Replace(out, "(?s).*Absolute upper-left X: +(-?\d+).*Absolute upper-left Y: +(-?\d+).*", "$1,$2")}
            Return Text.RegularExpressions.Regex.Matches(out, "^ +0x.* \+(-?\d+)\+(-?\d+)$", Text.RegularExpressions.RegexOptions.Multiline).Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value & "," & m.Groups(2).Value).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub BrowserEventsReachTheWindowThePageHandsIn()
        Using server As New ServerStandIn, page As New OpenPage("BROWSER")
            Dim hwnd As String = page.Run("GetHandle")
            Assert.Matches("^[0-9]+$", hwnd)
            Assert.Equal("OK", page.Run("SetNotifyHandle|" & hwnd))
            page.Run("Navigate|" & server.Root & "/pcrbin/list.exe")
            Assert.True(WaitFor(Function() page.Events.Contains("event 1024"), 60), Join(page.Events.ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub KilledBrowserHelperIsRestartedByTheNextNavigate()
        Using server As New ServerStandIn, page As New OpenPage("BROWSER")
            Dim helper As Process = Process.GetProcessById(CInt(page.Run("ProcId")))
            helper.Kill()
            ' Gone once the page host, its parent, has reaped it (before that it is a zombie).
            Assert.True(WaitFor(Function() Not IO.Directory.Exists("/proc/" & helper.Id), 60))
            Assert.Equal("OK", page.Run("Navigate|" & server.Root & "/pcrbin/list.exe?after=kill"))
            Assert.True(WaitFor(Function() server.Requests().Any(Function(r) r.Contains("list.exe?after=kill")), 60))
            Assert.NotEqual(CStr(helper.Id), page.Run("ProcId"))
        End Using
    End Sub

    <Fact>
    Public Sub RtfEditorMovesWithTheController()
        Using page As New OpenPage("RTF")
            Dim hwnd As String = page.Run("GetHandle")
            Dim before As String = Corners(hwnd)(0)
            page.Run("SetLocation|200|150")
            ' The editor of the helper's process shows in a top-level window over the controller.
            Assert.True(WaitFor(Function() Corners(hwnd)(0) <> before AndAlso Corners().Contains(Corners(hwnd)(0)), 60), Corners(hwnd)(0) & " not in " & Join(Corners()))
        End Using
    End Sub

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
    Public Sub HelperThatEndsWithoutReplyingLeavesThePageRunning()
        ' A copy of the page host's build output whose PCRCTLSVR_64.exe ends at once, as a crashed helper does.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "pagehost-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        For Each f As String In IO.Directory.GetFiles(AppContext.BaseDirectory.Replace(IO.Path.Combine("tests", "bin"), IO.Path.Combine("examples", "PageHost", "bin")))
            IO.File.Copy(f, IO.Path.Combine(dir, IO.Path.GetFileName(f)))
        Next
        IO.File.WriteAllText(IO.Path.Combine(dir, "PCRCTLSVR_64.exe"), "#!/bin/sh" & vbLf & "exit 1" & vbLf)
        Process.Start("chmod", "+x """ & IO.Path.Combine(dir, "PCRCTLSVR_64.exe") & """").WaitForExit()
        ' The page's next call is answered (the host is killed after 30 seconds if it hangs).
        Assert.Equal({"RTF"}, RunHostIn(dir, "RTF", "Controlname"))
        IO.Directory.Delete(dir, True)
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
