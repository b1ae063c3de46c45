Imports System.IO
Imports Xunit

' 010's file manager FILEM, held by the controller (Controlname FILE) in a shown form as a page
' holds it, and the spell helper pcrspell64.exe (007) run as FILEM and HTML1 start it.
<Collection("UI")>
Partial Public Class FileManagerTests
    Implements IDisposable

    Private page As Form
    Private controller As TALVINORController
    Private ReadOnly boxes As New List(Of String)
    Private answerer As Timer

    ' The page's form with the controller in it, made on the test's own thread.
    Private Sub Host()
        ' The form is shown first: the controller disposes itself when it is hidden.
        page = New Form
        page.Show()
        controller = New TALVINORController
        page.Controls.Add(controller)
        controller.Controlname = "FILE"
        ' Message boxes are answered as the user would, noting each one's caption and buttons.
        answerer = New Timer With {.Interval = 100}
        AddHandler answerer.Tick, Sub()
                                      For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible).ToList()
                                          boxes.Add(box.Text & ": " & String.Join(",", box.Controls.OfType(Of Button).Select(Function(b) b.Text).OrderBy(Function(t) t)))
                                          box.DialogResult = DialogResult.OK
                                      Next
                                  End Sub
        answerer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer?.Dispose()
        page?.Dispose()
    End Sub

    Private ReadOnly Property Manager As PCRMANF.FILEM
        Get
            Return controller.Controls.OfType(Of PCRMANF.FILEM).Single()
        End Get
    End Property

    <Fact>
    Public Sub SetParamsTakesTheBackgroundColour()
        Host()
        controller.SetParams("<BASEURL>http://127.0.0.1:1</BASEURL><SCRIPTID>7</SCRIPTID><BGCOLOR>Red</BGCOLOR>")
        Assert.Equal(Color.Red, Manager.BackColor)
    End Sub

    <Fact>
    Public Sub SetLanguageTranslatesTheButtons()
        Host()
        Assert.True(controller.SetLanguage(EncodeBase64("<Edit>Bearbeiten</Edit><Upload>Hochladen</Upload>")))
        Assert.Equal("Bearbeiten", Manager.CMDedit.Text)
        Assert.Equal("Hochladen", Manager.CMDupload.Text)
    End Sub

    <Fact>
    Public Sub OpenAttachmentOpensTheFileThroughTheSpellHelperBesideThePageHost()
        ' The page host in its own build output (these tests bring the helper into theirs themselves).
        Dim dir As String = AppContext.BaseDirectory.Replace(Path.Combine("tests", "bin"), Path.Combine("examples", "PageHost", "bin"))
        Dim log As String = Opened()
        Dim file As String = Path.Combine(Path.GetTempPath(), "cv-" & Guid.NewGuid().ToString("N") & ".txt")
        IO.File.WriteAllText(file, "curriculum")
        ' The user answers Yes (Enter) to the host's Confirm box, again while it is still shown (on a
        ' busy machine a key can come before the box takes it).
        Dim answered As Boolean = False
        Dim user As Task = Task.Run(Sub()
                                        Do Until answered
                                            Process.Start("xdotool", "search --onlyvisible --name ^Confirm$ windowfocus --sync key Return").WaitForExit()
                                            Threading.Thread.Sleep(500)
                                        Loop
                                    End Sub)
        Try
            Assert.Equal({"OK"}, ControllerTests.RunHostIn(dir, "FILE", "OpenAttachment|" & EncodeBase64(file)))
            Assert.True(WaitFor(Function() IO.File.Exists(log) AndAlso IO.File.ReadAllLines(log).Contains(file), 15))
        Finally
            answered = True
            user.Wait()
        End Try
    End Sub

    <Fact>
    Public Sub OpenAttachmentRefusesABlockedExtension()
        Host()
        Dim file As String = Path.Combine(Path.GetTempPath(), "setup-" & Guid.NewGuid().ToString("N") & ".exe")
        IO.File.WriteAllText(file, "MZ")
        controller.OpenAttachment(EncodeBase64(file))
        Assert.Equal({"Confirm: OK"}, boxes)
    End Sub
End Class

' pcrspell64.exe run as HTML1 runs it: with a .doc file to check, and with APICLIP before pasting.
<Collection("UI")>
Public Class SpellHelperTests
    Private Shared Function Run(ByVal args As String) As Process
        Dim exe As String = Path.Combine(AppContext.BaseDirectory, "pcrspell64.exe")
        Return Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & args) With {.UseShellExecute = False})
    End Function

    ' The text as a .doc file beside the editor's, checked by the helper: its .tmp file's text.
    Private Shared Function Checked(ByVal text As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "pcrdoctmp")
        Directory.CreateDirectory(folder)
        Dim doc As String = Path.Combine(folder, EncodeGuid(GUIDGen()) & ".doc")
        Write_File(doc, text, enumfilemode.unicodemode)
        Assert.True(Run(doc).WaitForExit(60000))
        Dim result As String = ""
        Assert.True(Read_File(Replace(doc, ".doc", ".tmp"), result, enumfilemode.unicodemode))
        Return result
    End Function

    <Fact>
    Public Sub SpellCheckMarksTheMisspelledWordsInTheTmpFile()
        Assert.Equal("<p>This is a <b><span style=""background-color:yellow"">sentense</b></span> with an <span style=""background-color:yellow"">eror</span> &amp; more.</p>" & vbCrLf, Checked("<p>This is a <b>sentense</b> with an eror &amp; more.</p>"))
    End Sub

    ' A style block, an attribute holding an entity and a literal [A] in the text come back as sent.
    <Fact>
    Public Sub SpellCheckLeavesStyleBlocksAndTagAttributesAlone()
        Assert.Equal("<style>.eror { color: red }</style><p title=""&quot;Note&quot;"">Press [A] for an <span style=""background-color:yellow"">eror</span>.</p>" & vbCrLf, Checked("<style>.eror { color: red }</style><p title=""&quot;Note&quot;"">Press [A] for an eror.</p>"))
    End Sub

    <Fact>
    Public Sub ApiClipTurnsWordsTextIntoPlainText()
        ' The desktop's clipboard manager keeps what the helper copies after it exits.
        Dim manager As Process = Process.Start(New ProcessStartInfo("xfce4-clipman") With {.UseShellExecute = False, .RedirectStandardError = True})
        Try
            Threading.Thread.Sleep(2000)
            Dim word As New DataObject
            word.SetData(DataFormats.Rtf, "{\rtf1\ansi{\fonttbl{\f0 Calibri;}}\f0 Dear \b Ann\b0 ,\par Thank you.\par}")
            word.SetData(DataFormats.Text, "Dear Ann," & vbCrLf & "Thank you.")
            Clipboard.SetDataObject(word)
            Dim helper As Process = Run("APICLIP|XXX")
            While Not helper.HasExited
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
            ' The manager takes the helper's text over a moment after it exits.
            Dim until As Date = Now.AddSeconds(10)
            While Clipboard.GetText() <> "Dear Ann," & vbCrLf & "Thank you." & vbCrLf AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            End While
            Assert.Equal("Dear Ann," & vbCrLf & "Thank you." & vbCrLf, Clipboard.GetText())
        Finally
            manager.Kill()
        End Try
    End Sub
End Class
