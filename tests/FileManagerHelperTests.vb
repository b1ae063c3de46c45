Imports System.IO
Imports System.Reflection
Imports Xunit

' FILEM's Edit (then Upload) and Save a copy, which start PCRCTLSVR_64.exe (005) beside FILEM,
' against the server stand-in's scripts.exe, which runs through ServerStandIn.
Partial Public Class FileManagerTests
    ' A label button is clicked as the user clicks it.
    Private Shared Sub Click(ByVal button As Label)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub

    ' A script record holding an attachment; FILEM's parameters for it.
    Private Shared Function AddScript(ByVal server As ServerStandIn, ByVal name As String, ByVal text As String) As String
        Using web As New Net.WebClient
            Dim id As String = web.UploadString(server.Root & "/admin?action=ADDSCRIPT", "FILENAME=" & name & "&DATA=" & Uri.EscapeDataString(Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(text))))
            Return "<BASEURL>" & server.Root & "</BASEURL><SCRIPTID>" & id & "</SCRIPTID><PCRID>s1</PCRID><FILENAME>" & name & "</FILENAME>"
        End Using
    End Function

    ' The server's script records as "file name|attachment text".
    Private Shared Function Scripts(ByVal server As ServerStandIn) As String()
        Using web As New Net.WebClient
            Return Split(web.UploadString(server.Root & "/admin?action=SCRIPTS", ""), vbLf).Select(Function(l) System.Web.HttpUtility.ParseQueryString(l)).Select(Function(r) r("FILENAME") & "|" & System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(r("DATA")))).ToArray()
        End Using
    End Function

    ' Also with FILEM's temp folder cleaned up (its public CleanUpFiles) while the user edits.
    <Theory, InlineData(False), InlineData(True)>
    Public Sub EditDownloadsAndOpensTheAttachmentAndUploadsItOnceChanged(ByVal cleanUp As Boolean)
        Using server As New ServerStandIn
            Host()
            Dim log As String = Opened()
            controller.SetParams(AddScript(server, "report.txt", "Quarterly figures"))
            Click(Manager.CMDedit)
            Dim saved As String = Nothing
            Assert.True(WaitFor(Function()
                                    saved = If(File.Exists(log), File.ReadAllLines(log).LastOrDefault(Function(l) l.Contains("~pcrtemp")), Nothing)
                                    Return saved IsNot Nothing
                                End Function, 15))
            Assert.EndsWith(".txt", saved)
            Assert.Equal("Quarterly figures", File.ReadAllText(saved))
            ' The helper's last progress message has reached FILEM.
            Assert.True(WaitFor(Function() Not Manager.downloading, 15))
            ' The user's editor saves the file and reads it back.
            File.AppendAllText(saved, " revised")
            File.ReadAllText(saved)
            Assert.True(WaitFor(Function() Manager.CMDupload.Visible, 15))
            If cleanUp Then Manager.CleanUpFiles()
            Click(Manager.CMDupload)
            Assert.Equal({"Upload Attachment: OK"}, boxes)
            Assert.Equal({"report.txt|Quarterly figures revised"}, Scripts(server))
        End Using
    End Sub

    <Fact>
    Public Sub SaveACopyWritesTheAttachmentWhereTheUserChooses()
        Using server As New ServerStandIn
            Host()
            controller.SetParams(AddScript(server, "offer.txt", "Offer letter"))
            Dim target As String = Path.Combine(Path.GetTempPath(), "copy-" & Guid.NewGuid().ToString("N") & ".txt")
            MakeDesktopFolder()
            ' The user answers PCRCTLSVR's Save dialog with the path and Enter.
            Dim user As Process = Process.Start(New ProcessStartInfo("xdotool", "search --sync --name ""Save As"" windowfocus --sync type --delay 20 """ & target & """") With {.UseShellExecute = False})
            Task.Run(Sub()
                         user.WaitForExit()
                         Process.Start("xdotool", "key Return").WaitForExit()
                     End Sub)
            Click(Manager.CMDsave)
            Assert.Equal("Offer letter", File.ReadAllText(target))
        End Using
    End Sub
End Class
