Imports System.IO
Imports Microsoft.Win32
Imports Xunit

' 003's RTF4 editor, driven as PCRCTLSVR drives it (Dispatch_Message) and through its toolbar. In
' Word mode it works over the Word stand-in, which CreateObject finds beside the tests.
<Collection("UI")>
Public Class RtfEditorTests
    Implements IDisposable

    Private Const Letter As String = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Dear caf\'e9 owner in new york\par}"
    Private ReadOnly host As New Form With {.Width = 900, .Height = 600}
    Private ReadOnly editors As New List(Of RTF4)

    Public Sub New()
        Forget()
        host.Show()
    End Sub

    ' Each editor is destroyed as PCRCTLSVR destroys it, which clears its temporary documents.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each r As RTF4 In editors
            Send(r, "DESTROY")
        Next
        host.Dispose()
        Forget()
    End Sub

    ' No saved editor settings and no program for .rtf files.
    Private Shared Sub Forget()
        For Each key As String In {"UseWord", "View", "ForceMargins", "Toolbars", "ToolbarItems"}
            Try
                DeleteSetting("PCRecruiter", "Settings", key)
            Catch
            End Try
        Next
        Registry.ClassesRoot.DeleteSubKeyTree(".rtf", False)
        Registry.ClassesRoot.DeleteSubKeyTree("Word.RTF.8", False)
    End Sub

    ' .rtf files open in Word, as Word's setup registers them.
    Private Shared Sub AssociateWord()
        Registry.ClassesRoot.CreateSubKey(".rtf").SetValue("", "Word.RTF.8")
        Registry.ClassesRoot.CreateSubKey("Word.RTF.8\shell\open\command").SetValue("", """C:\Program Files\Microsoft Office\root\Office16\WINWORD.EXE"" /n ""%1""")
    End Sub

    Private Function Editor() As RTF4
        Dim r As New RTF4
        host.Controls.Add(r)
        editors.Add(r)
        Return r
    End Function

    Private Function WordEditor() As RTF4
        AssociateWord()
        SaveSetting("PCRecruiter", "Settings", "UseWord", "Y")
        Return Editor()
    End Function

    Private Shared Function Send(ByVal r As RTF4, ByVal action As String, Optional ByVal arg1 As Object = Nothing, Optional ByVal arg2 As Object = Nothing) As Object
        Return r.Dispatch_Message(New SerialObject With {.h_action = action, .data_arg1 = arg1, .data_arg2 = arg2})
    End Function

    Private Shared Function Part(Of T As Control)(ByVal c As Control, ByVal name As String) As T
        Return CType(c.Controls.Find(name, True)(0), T)
    End Function

    ' Acts on the next dialog that shows (they are modal, so this runs inside their loop).
    Private Shared Sub OnDialog(ByVal act As Action(Of Form))
        Dim handler As EventHandler = Nothing
        handler = Sub(s, e)
                      Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal)
                      If f Is Nothing Then Return
                      RemoveHandler Application.Idle, handler
                      act(f)
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    ' Types the path into a file dialog and accepts it.
    Private Shared Sub ChooseFile(ByVal path As String)
        MakeDesktopFolder()
        OnDialog(Sub(f)
                     Dim boxes = f.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox))
                     boxes.Single(Function(c) Not c.Text.Contains("(*.")).Text = path
                     CType(f.AcceptButton, Button).PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub TextSetInIsReadBackAsRtfAndPlainText()
        Dim r As RTF4 = Editor()
        Send(r, "SETTEXT", Letter)
        Dim rtf As String = CStr(Send(r, "GETTEXT"))
        Assert.StartsWith("{\rtf1", rtf)
        Assert.Contains("Dear caf\'", rtf)
        Assert.Equal("Dear café owner in new york", CStr(Send(r, "GETPLAINTEXT")).TrimEnd())
        Dim both() As String = Split(CStr(Send(r, "GETTEXTRTF")), "#!#!#!")
        Assert.Equal(rtf.TrimEnd(), both(0).TrimEnd())
        Assert.Equal("Dear café owner in new york", both(1).TrimEnd())
    End Sub

    ' The RichTextBox search: MATCH 1 finds whole words only; the caret stays on the last one.
    ' (Mono's RichTextBox neither keeps nor paints SelectionBackColor, so the yellow is not seen.)
    <Fact>
    Public Sub HighlightFindsWholeWordsOnlyWhenAsked()
        Dim r As RTF4 = Editor()
        Send(r, "SETTEXT", "{\rtf1 york yorkshire\par}")
        Send(r, "HIGHLIGHT", "<WORDS>york</WORDS><MATCH>1</MATCH>")
        Assert.Equal("0", r.SelStart)
        Send(r, "HIGHLIGHT", "<WORDS>york</WORDS><MATCH>0</MATCH>")
        Assert.Equal("5", r.SelStart)
    End Sub

    <Fact>
    Public Sub WordEditorHighlightsTheWords()
        Dim r As RTF4 = WordEditor()
        Send(r, "SETTEXT", Letter)
        Send(r, "HIGHLIGHT", "<WORDS>new=york;owner</WORDS><MATCH>1</MATCH>")
        ' Word's highlighting runs on the editor's 500 ms timer.
        WaitFor(Function() False, 1.5)
        Dim rtf As String = CStr(Send(r, "GETTEXT"))
        Assert.Contains("{\colortbl;\red255\green255\blue0;", rtf)
        Assert.Contains("\highlight1 new york\highlight0 ", rtf)
        Assert.Contains("\highlight2 owner\highlight0 ", rtf)
        Assert.Equal("Dear café owner in new york", CStr(Send(r, "GETPLAINTEXT")).TrimEnd())
    End Sub

    <Fact>
    Public Sub MergeFieldsFillTheInsertFieldsList()
        Dim r As RTF4 = Editor()
        Send(r, "SETTEXT", "{\rtf1 Dear \par}")
        Send(r, "CLEAR")
        Send(r, "ADDITEMLIST", "Candidate||Job_Title")
        Send(r, "ADDITEM", "Recruiter", 2)
        r.SelStart = "5"
        Dim listed As String() = Nothing
        OnDialog(Sub(f)
                     Dim list As ListBox = f.Controls.OfType(Of ListBox)().Single()
                     listed = list.Items.Cast(Of String)().ToArray()
                     list.SelectedIndex = 1
                     f.AcceptButton.PerformClick()
                 End Sub)
        Part(Of Button)(r, "Command19").PerformClick()
        Assert.Equal({"Candidate", "Job_Title", "Recruiter"}, listed)
        Assert.Equal("Dear [[Job_Title]]", CStr(Send(r, "GETPLAINTEXT")).TrimEnd())
    End Sub

    <Fact>
    Public Sub DefaultFieldsInsertByTheirNameAndCancelInsertsNothing()
        Dim r As New RTF4 With {.InsertF = "Y"}
        host.Controls.Add(r)
        editors.Add(r)
        Send(r, "SETTEXT", "")
        OnDialog(Sub(f)
                     f.Controls.OfType(Of ListBox)().Single().SelectedItem = "Name: First_Name"
                     f.AcceptButton.PerformClick()
                 End Sub)
        Part(Of Button)(r, "Command19").PerformClick()
        Assert.Equal("[[First_Name]]", CStr(Send(r, "GETPLAINTEXT")).TrimEnd())
        OnDialog(Sub(f)
                     f.Controls.OfType(Of ListBox)().Single().SelectedIndex = 2
                     f.CancelButton.PerformClick()
                 End Sub)
        Part(Of Button)(r, "Command19").PerformClick()
        Assert.Equal("[[First_Name]]", CStr(Send(r, "GETPLAINTEXT")).TrimEnd())
    End Sub

    <Fact>
    Public Sub PageSetupShowsWordsMarginsAndSavesTheSettings()
        Dim r As RTF4 = WordEditor()
        Send(r, "SETTEXT", Letter)
        Dim shown As String = Nothing
        OnDialog(Sub(f)
                     shown = Part(Of TextBox)(f, "Text1").Text
                     Part(Of TextBox)(f, "Text1").Text = "1.5"
                     Part(Of RadioButton)(f, "radioView3").Checked = True
                     Part(Of CheckBox)(f, "CheckBox2").Checked = True
                     Part(Of Button)(f, "Command1").PerformClick()
                 End Sub)
        Part(Of Button)(r, "Command22").PerformClick()
        Assert.Equal("1", shown)
        Assert.Equal("6", GetSetting("PCRecruiter", "Settings", "View"))
        Assert.Equal("1", GetSetting("PCRecruiter", "Settings", "ForceMargins"))
        Assert.Equal("0", GetSetting("PCRecruiter", "Settings", "Toolbars"))
        Assert.Equal(108.0F, CSng(r.owordapp.ActiveDocument.PageSetup.LeftMargin))
        Assert.Equal(6, CInt(r.owordapp.ActiveDocument.ActiveWindow.View.Type))
    End Sub

    <Fact>
    Public Sub WordIsUsedOnlyWhenChosenAndRtfFilesOpenInWord()
        AssociateWord()
        Dim r As RTF4 = Editor()
        Send(r, "SETTEXT", Letter)
        Assert.Null(r.owordapp)
        Dim choice As CheckBox = Part(Of CheckBox)(r, "Check1")
        Assert.True(choice.Visible)
        choice.Checked = True
        Assert.Equal("Y", GetSetting("PCRecruiter", "Settings", "UseWord"))

        Dim word As RTF4 = Editor()
        Send(word, "SETTEXT", Letter)
        Assert.NotNull(word.owordapp)
        Assert.Equal(Letter, CStr(Send(word, "GETTEXT")))

        Registry.ClassesRoot.DeleteSubKeyTree(".rtf")
        Dim noword As RTF4 = Editor()
        Send(noword, "SETTEXT", Letter)
        Assert.Null(noword.owordapp)
        Assert.False(Part(Of CheckBox)(noword, "Check1").Visible)
    End Sub

    <Fact>
    Public Sub SetTextWithWordOffStaysInTheRichTextBox()
        Dim r As RTF4 = WordEditor()
        Send(r, "SETTEXT", Letter, "Y")
        Assert.Null(r.owordapp)
        Assert.True(Part(Of RichTextBox)(r, "RichTextBox1").Visible)
        Assert.Equal("Dear café owner in new york", CStr(Send(r, "GETPLAINTEXT")).TrimEnd())
    End Sub

    <Fact>
    Public Sub NewEmptiesTheDocument()
        Dim r As RTF4 = Editor()
        Send(r, "SETTEXT", Letter)
        Part(Of Button)(r, "Command10").PerformClick()
        Assert.Equal("", CStr(Send(r, "GETPLAINTEXT")).Trim())
    End Sub

    <Fact>
    Public Sub OpenLoadsAnRtfFile()
        Dim file As String = Path.Combine(Path.GetTempPath(), "letter-" & Guid.NewGuid().ToString("N") & ".rtf")
        IO.File.WriteAllText(file, Letter)
        Dim r As RTF4 = Editor()
        ChooseFile(file)
        Part(Of Button)(r, "Command11").PerformClick()
        Assert.Equal("Dear café owner in new york", CStr(Send(r, "GETPLAINTEXT")).TrimEnd())
    End Sub

    <Fact>
    Public Sub SaveWritesTheDocument()
        Dim file As String = Path.Combine(Path.GetTempPath(), "letter-" & Guid.NewGuid().ToString("N") & ".rtf")
        Dim r As RTF4 = Editor()
        Send(r, "SETTEXT", Letter)
        ChooseFile(file)
        Part(Of Button)(r, "Command15").PerformClick()
        Assert.Equal(CStr(Send(r, "GETTEXT")), IO.File.ReadAllText(file))
    End Sub

    ' The desktop's opener (xdg-open) stands first on the PATH and keeps a copy of what it opens.
    <Fact>
    Public Sub PrintOpensACopyOfTheDocument()
        Dim bin As String = Path.Combine(Path.GetTempPath(), "rtfprint-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(bin)
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "cp ""$1"" """ & bin & "/printed""" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit()
        Dim oldpath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldpath)
        Try
            Dim r As RTF4 = Editor()
            Send(r, "SETTEXT", Letter)
            Part(Of Button)(r, "Command13").PerformClick()
            Assert.True(WaitFor(Function() File.Exists(Path.Combine(bin, "printed")), 10))
            Assert.Equal(CStr(Send(r, "GETTEXT")), File.ReadAllText(Path.Combine(bin, "printed")))
        Finally
            Environment.SetEnvironmentVariable("PATH", oldpath)
        End Try
    End Sub

    <Fact>
    Public Sub ResizeFitsTheEditorBelowTheToolbar()
        Dim r As RTF4 = Editor()
        Send(r, "RTFRESIZE", 600, 400)
        Dim box As RichTextBox = Part(Of RichTextBox)(r, "RichTextBox1")
        Assert.Equal(New Size(600, 400), r.Size)
        Assert.Equal(New Rectangle(4, 54, 592, 342), box.Bounds)
    End Sub

    <Fact>
    Public Sub DocumentViewAppliesToTheNextDocument()
        Dim r As RTF4 = WordEditor()
        Send(r, "SETDOCUMENTVIEW", 6)
        Send(r, "SETTEXT", Letter)
        Assert.Equal(6, CInt(r.owordapp.ActiveDocument.ActiveWindow.View.Type))
    End Sub

    <Fact>
    Public Sub BrushIsAPngOfTheControl()
        Dim r As RTF4 = Editor()
        Dim uri As String = CStr(Send(r, "BRUSH"))
        Assert.StartsWith("data:image/png;base64,", uri)
        Using png As New Bitmap(New MemoryStream(Convert.FromBase64String(Mid(uri, 23))))
            Assert.Equal(r.Size, png.Size)
        End Using
    End Sub

    <Fact>
    Public Sub DestroyDeletesTheTemporaryDocuments()
        Dim r As RTF4 = WordEditor()
        Dim temp As String = Path.Combine(Path.GetTempPath(), "~pcrtemp")
        Dim before As String() = Directory.GetFiles(temp, "*.doc")
        Send(r, "SETTEXT", Letter)
        Dim written As String() = Directory.GetFiles(temp, "*.doc").Except(before).ToArray()
        Assert.NotEmpty(written)
        Send(r, "DESTROY")
        Assert.DoesNotContain(written, AddressOf File.Exists)
    End Sub

    <Fact>
    Public Sub SetLanguageTranslatesTheToolbar()
        Dim r As RTF4 = Editor()
        Dim xml As String = "<Insert Fields>Felder einfügen</Insert Fields><Use Word Editor>Word-Editor</Use Word Editor>"
        Send(r, "SETLANGUAGE", Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(xml)))
        Assert.Equal("Felder einfügen", Part(Of Button)(r, "Command19").Text)
        Assert.Equal("Word-Editor", Part(Of CheckBox)(r, "Check1").Text)
    End Sub
End Class
