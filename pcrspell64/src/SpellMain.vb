Imports System.Text.RegularExpressions

' The start of pcrspell64.exe, which the first commit lacks. FILEM starts it with
' "APISHELL|hwnd|path" to open a local file, HTML1 with a .doc file to spell-check (the result is
' expected beside it as .tmp) and with "APICLIP|XXX" before it pastes from Microsoft Word.
Module SpellMain
    ' Debian's hunspell-en-us dictionary.
    Private Const Dictionary As String = "/usr/share/hunspell/en_US.dic"

    <STAThread>
    Sub Main()
        Dim args() As String = Split(Command(), "|")
        Select Case args(0)
            Case "APISHELL"
                Shell("""xdg-open"" """ & args(2) & """", AppWinStyle.NormalFocus)
            Case "APICLIP"
                ' Word's text without its formatting is what the editor pastes.
                Clipboard.SetDataObject(RTFToText(Clipboard.GetText(TextDataFormat.Rtf)), True)
            Case Else
                If CheckForExistingInstance() <> 0 Then Return
                Dim doc As String = ""
                Read_File(Command(), doc, enumfilemode.unicodemode)
                Dim encoder As New SpellEncode
                Dim rtf As String = encoder.Spell_Encode(doc)
                Dim words As WeCantSpell.Hunspell.WordList = WeCantSpell.Hunspell.WordList.CreateFromFiles(Dictionary)
                Dim misspelled As New List(Of String)
                For Each word As Match In Regex.Matches(RTFToText(rtf), "[A-Za-z0-9+#]+")
                    If Not words.Check(word.Value) Then misspelled.Add(word.Value)
                Next
                Dim result As String = encoder.HighlightHTML(encoder.Spell_Decode(rtf), Join(misspelled.ToArray(), "|"))
                Write_File(Replace(Command(), ".doc", ".tmp", 1, -1, CompareMethod.Text), result, enumfilemode.unicodemode)
        End Select
    End Sub
End Module
