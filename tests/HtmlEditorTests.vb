Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

' 006's mail editor JALLEFEN.HTML1, driven as PCRCTLSVR drives it: one SerialObject per job through
' Dispatch_Message. Mono's WebBrowser has no engine (its Document stays Nothing), so a job that
' reads or writes the page reports the error the control logs to its opener; the rest runs.
' Mono's WinForms is not safe across threads, so this runs in the UI collection, one test at a time.
<Collection("UI")>
Public Class HtmlEditorTests
    Implements IDisposable

    ' Stands where PCRCTLSVR's Receiver1 is: the control logs through Opener.Error_Log.
    Public Class Host
        Public targethwnd As IntPtr
        Public ReadOnly Log As New List(Of String)
        Public Sub Error_Log(ByVal message As String)
            Log.Add(message)
        End Sub
    End Class

    Private Shared ReadOnly Keys() As String = {"SentItemPath", "SpellCheck", "SentItems"}
    Private ReadOnly saved() As String = Keys.Select(Function(k) GetSetting("PCRecruiter", "Thin", k, "")).ToArray()
    Private ReadOnly sentItems As String = Path.Combine(Path.GetTempPath(), "html1sent" & Guid.NewGuid().ToString("N"))
    Private ReadOnly receiver As New Host
    Private ReadOnly editor As JALLEFEN.HTML1

    Public Sub New()
        Directory.CreateDirectory(sentItems)
        SaveSetting("PCRecruiter", "Thin", "SentItemPath", sentItems)
        editor = New JALLEFEN.HTML1(0, 0, 600, 400)
        editor.Opener = receiver
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        editor.Dispose()
        For i As Integer = 0 To Keys.Length - 1
            SaveSetting("PCRecruiter", "Thin", Keys(i), saved(i))
        Next
        Directory.Delete(sentItems, True)
    End Sub

    Private Function Send(ByVal action As String, ParamArray args() As Object) As Object
        Dim o As New SerialObject With {.h_action = action}
        If args.Length > 0 Then o.data_arg1 = args(0)
        If args.Length > 1 Then o.data_arg2 = args(1)
        If args.Length > 2 Then o.data_arg3 = args(2)
        If args.Length > 3 Then o.data_arg4 = args(3)
        Return editor.Dispatch_Message(o)
    End Function

    Private Shared Function ImagePart(ByVal cid As String, ByVal data() As Byte) As String
        Return "Content-Type: image/png;" & vbCrLf & vbTab & "name=""logo.png""" & vbCrLf &
            "Content-Transfer-Encoding: base64" & vbCrLf & "Content-ID: <" & cid & ">" & vbCrLf & vbCrLf &
            Convert.ToBase64String(data) & vbCrLf & vbCrLf
    End Function

    Private Shared Function ImageFile(ByVal cid As String) As String
        Return Path.Combine(Path.GetTempPath(), "pcrimg", cid & ".png")
    End Function

    Private Function LogHas(ByVal start As String) As Boolean
        Return receiver.Log.Exists(Function(m) m.StartsWith(start))
    End Function

    <Fact>
    Public Sub SetMailBodyWritesItsInlineImagesAndHandsTheBodyToThePage()
        Dim cid As String = "t" & Guid.NewGuid().ToString("N")
        Send("SETMAILBODY", "<PCRBODY><html><body><img src=""cid:" & cid & """></body></html></PCRBODY><PCRATTACH>" & ImagePart(cid, {1, 2, 3, 250}) & "</PCRATTACH><PCRSIGN><body>Regards</body></PCRSIGN>")
        Assert.Equal(New Byte() {1, 2, 3, 250}, File.ReadAllBytes(ImageFile(cid)))
        ' The body waits for the page to load (Navigate arms Timer2); no engine ever loads it here.
        Assert.True(editor.Timer2.Enabled)
        File.Delete(ImageFile(cid))
    End Sub

    <Fact>
    Public Sub AnImageNamedOutsideTheImageFolderIsNotWritten()
        Dim name As String = "esc" & Guid.NewGuid().ToString("N")
        Send("SETMAILBODY", "<PCRBODY>x</PCRBODY><PCRATTACH>" & ImagePart("..\" & name, {9}) & "</PCRATTACH>")
        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), name & ".png")))
    End Sub

    <Fact>
    Public Sub GetMailBodyReportsThatNoPageAnswers()
        Assert.Null(Send("GETMAILBODY"))
        Assert.True(LogHas("Error Dispatch_Message(): "))
    End Sub

    <Fact>
    Public Sub HeaderImagesAreWrittenBeforeTheBodyIsReached()
        Dim cid As String = "h" & Guid.NewGuid().ToString("N")
        Send("HTMLINSERTHEADER", "<PCRBODY><body><img src=""cid:" & cid & """>Hi</body></PCRBODY><PCRATTACH>" & ImagePart(cid, {7, 7}) & "</PCRATTACH>")
        Send("HTMLINSERTFOOTER", "<div>Bye</div>", "<br>")
        Assert.Equal(New Byte() {7, 7}, File.ReadAllBytes(ImageFile(cid)))
        Assert.True(LogHas("Error HTMLinsertheader(): Object reference"))
        Assert.True(LogHas("Error HTMLinsertfooter(): Object reference"))
        File.Delete(ImageFile(cid))
    End Sub

    <Fact>
    Public Sub RawBodyNeedsThePage()
        Assert.Equal("", Send("GETDOCHTML"))
        Send("SETDOCHTML", "<p>x</p>")
        Assert.Equal(2, receiver.Log.FindAll(Function(m) m.StartsWith("Error dochtml: ")).Count)
    End Sub

    <Fact>
    Public Sub ShowAttachmentsTurnsOnMailMode()
        Send("SHOW_ATTACHMENTS")
        Assert.True(editor.mailmode)
        Assert.True(editor.List2.Visible And editor.Check2.Visible And editor.cbAutoSpell.Visible)
    End Sub

    <Fact>
    Public Sub AttachmentCaptionCountsFilesAndKilobytes()
        For Each size As Integer In {1500, 1000}
            Dim f As String = Path.Combine(sentItems, "a" & size & ".bin")
            File.WriteAllBytes(f, New Byte(size - 1) {})
            editor.List2.Items.Add(f)
        Next
        editor.List2.Items.Add(Path.Combine(sentItems, "missing.bin"))
        editor.Update_Attach_Stats()
        Assert.Equal("File Attachments: 3 Attachments (2KB)", editor.Label7.Text)
    End Sub

    ' The record fields are what GETMAILBODY leaves for SAVELOCAL; with no page they are set here.
    Private Function SaveLocal(ByVal xtra As String) As String
        Send("SHOW_ATTACHMENTS")
        editor.Check2.Checked = True
        editor.recordpcrbody = "<html><body>Caf" & ChrW(233) & " at 5</body></html>"
        editor.recordpcrtext = "Cafe at 5"
        editor.recordxtra = xtra
        Send("SAVELOCAL", "me@example.com", "Bob <bob@example.com>, al@example.org", "", "Lunch")
        Dim files() As String = Directory.GetFiles(sentItems, "*.eml")
        Assert.Single(files)
        Assert.Matches("^\d{4}_\d\d_\d\d_\d\d_\d\d_\d\d_bob@example\.com\.eml$", Path.GetFileName(files(0)))
        Return File.ReadAllText(files(0), Encoding.GetEncoding(1252))
    End Function

    <Fact>
    Public Sub SaveLocalWritesTheSentCopyAsEml()
        Dim eml As String = SaveLocal("")
        Assert.StartsWith("From: me@example.com" & vbCrLf & "To: Bob <bob@example.com>, al@example.org" & vbCrLf, eml)
        Assert.Contains("Subject: Lunch" & vbCrLf, eml)
        Assert.Contains("content-type: multipart/alternative;", eml)
        Assert.Contains("<html><body>Caf=E9=20at=205</body></html>", eml)
    End Sub

    ' The Date header is the mail standard's, in English whatever the culture, and the closing
    ' boundary is written once.
    <Fact>
    Public Sub SaveLocalWritesAStandardDateHeaderAndOneClosingBoundary()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        Try
            Dim eml As String = SaveLocal("")
            Assert.Matches("\r\nDate: (Mon|Tue|Wed|Thu|Fri|Sat|Sun), \d\d (Jan|Feb|Mar|Apr|May|Jun|Jul|Aug|Sep|Oct|Nov|Dec) \d{4} \d\d:\d\d:\d\d -0000\r\n", eml)
            Dim boundary As String = Regex.Match(eml, "boundary=""([^""]+)""").Groups(1).Value
            Assert.Single(Regex.Matches(eml, Regex.Escape("--" & boundary & "--")).Cast(Of Match)())
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub SaveLocalWithAttachmentsWritesMultipartMixed()
        Dim part As String = "Content-Type: application/octet-stream;" & vbCrLf & "Content-Disposition: attachment; filename=""cv.txt""" & vbCrLf & vbCrLf & "Q1Y=" & vbCrLf & vbCrLf
        Dim eml As String = SaveLocal(part)
        Dim boundary As String = Regex.Match(eml, "multipart/mixed;\s+boundary=""([^""]+)""").Groups(1).Value
        Assert.NotEqual("", boundary)
        Assert.Contains("--" & boundary & vbCrLf & part, eml)
        Assert.EndsWith("--" & boundary & "--" & vbCrLf & vbCrLf & "." & vbCrLf, eml)
    End Sub

    <Fact>
    Public Sub SaveLocalWritesNothingUnlessSaveCopyIsTicked()
        Send("SHOW_ATTACHMENTS")
        Send("SAVELOCAL", "me@example.com", "bob@example.com", "", "Lunch")
        Assert.Empty(Directory.GetFiles(sentItems))
    End Sub

    <Fact>
    Public Sub CheckSpellingStillSendsWhenThePageCannotBeRead()
        editor.cbAutoSpell.Checked = True
        Assert.Equal("1", Send("CHECKSPELLING"))
        Assert.True(LogHas("Error CheckSpelling(): "))
    End Sub

    <Fact>
    Public Sub MergeFieldsFillTheInsertList()
        Send("ADDITEM", "old", 0)
        Send("CLEAR")
        Send("ADDITEMLIST", "First_Name||Last_Name||City")
        Send("ADDITEM", "Title", "1")
        Assert.Equal({"First_Name", "Title", "Last_Name", "City"}, editor.List1.Items.Cast(Of String)().ToArray())
        Assert.Equal("VISIBLE", editor.Command19.Tag)
    End Sub

    <Fact>
    Public Sub MergeFieldAtAnIndexPastTheEndIsLogged()
        Send("ADDITEM", "Title", 5)
        Assert.Equal(0, editor.List1.Items.Count)
        Assert.True(LogHas("Error additem(): "))
    End Sub

    <Fact>
    Public Sub MoveToWordNeedsThePage()
        Assert.Null(Send("MOVETOWORD", "<WORDS>java;sql</WORDS><MATCH>1</MATCH>"))
        Assert.True(LogHas("Error MoveToWord(): "))
    End Sub

    <Fact>
    Public Sub SetLanguageTranslatesCaptions()
        Dim xml As String = "<File Attachments>Pi" & ChrW(232) & "ces jointes</File Attachments><Save Copy in Sent Items Folder>Garder une copie</Save Copy in Sent Items Folder>"
        Send("SETLANGUAGE", Convert.ToBase64String(Encoding.UTF8.GetBytes(xml)))
        Assert.Equal("Pi" & ChrW(232) & "ces jointes", editor.Label7.Text)
        Assert.Equal("Garder une copie", editor.Check2.Text)
    End Sub

    <Fact>
    Public Sub SetFocusTellsTheHostWindowToTakeFocus()
        Using hostWindow As New TextBox
            Dim focused As Boolean
            AddHandler hostWindow.GotFocus, Sub() focused = True
            receiver.targethwnd = hostWindow.Handle
            Assert.Null(Send("SETFOCUS"))
            Application.DoEvents()
            Assert.True(focused)
        End Using
    End Sub

    <Fact>
    Public Sub BrushReturnsAPngOfTheControl()
        Dim uri As String = CStr(Send("BRUSH"))
        Assert.StartsWith("data:image/png;base64,", uri)
        Using bmp As New Bitmap(New MemoryStream(Convert.FromBase64String(uri.Substring(22))))
            Assert.Equal(New Size(600, 400), bmp.Size)
        End Using
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(New Uri(GetType(JALLEFEN.HTML1).Assembly.CodeBase).LocalPath), "t2.png")))
    End Sub

    <Fact>
    Public Sub DestroySavesTheMailOptions()
        editor.Check2.Checked = True
        editor.cbAutoSpell.Checked = False
        Send("DESTROY")
        Assert.Equal("1", GetSetting("PCRecruiter", "Thin", "SentItems", ""))
        Assert.Equal("0", GetSetting("PCRecruiter", "Thin", "SpellCheck", ""))
    End Sub

    <Fact>
    Public Sub HtmlCleanerStripsAttributesAndOfficeTags()
        Dim html As String = "<html xmlns:o=""x""><body class=""a""><p style=""m""><o:p></o:p>Hi <b id=1>there</b></p><style>p{}</style></body></html>"
        Assert.Equal("<html><body><p>Hi <b>there</b></p></body></html>", editor.Clean_Doc(html))
    End Sub
End Class

' The same editor as the page's example host reaches it: Controlname HTML, PCRCTLSVR in its own process.
<Collection("UI")>
Public Class HtmlEditorHostTests
    <Fact>
    Public Sub ThePageReachesTheEditorThroughTheController()
        Dim r() As String = ControllerTests.RunHost("HTML", "AddItem|First_Name", "Show_Attachments", "CheckSpelling", "Brush", "Destroy")
        Assert.Equal({"True", "True", "1"}, r.Take(3).ToArray())
        Assert.StartsWith("data:image/png;base64,", r(3))
    End Sub
End Class
