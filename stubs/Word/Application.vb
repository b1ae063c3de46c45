' Stand-in for Microsoft Word reached by CreateObject("Word.Application") (Word is a host program
' not to be had here): only the members the project calls. Documents.Open reads a file, SaveAs
' with format 6 (wdFormatRTF) writes it as RTF. An RTF file is kept as it is; any other file is
' taken as text (its printable characters). Find with a highlighting replace-all marks the words
' in the RTF (\highlight); page margins and the view are kept with the document.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

<System.Runtime.InteropServices.ProgId("Word.Application")>
Public Class Application
    Public ScreenUpdating As Boolean = True
    Public ReadOnly WordBasic As New WordBasic
    Public ReadOnly Documents As New Documents(Me)
    Public ReadOnly Options As New Options
    Public ReadOnly Selection As New Selection(Me)

    Public ReadOnly Property Application As Application
        Get
            Return Me
        End Get
    End Property

    ' The document opened or added last.
    Public ReadOnly Property ActiveDocument As Document
        Get
            Return Documents.Open_.Last()
        End Get
    End Property

    Public Sub Quit()
        For Each d As Document In Documents.Open_.ToArray()
            d.Close()
        Next
    End Sub
End Class

Public Class WordBasic
    Public AutoMacrosDisabled As Boolean

    Public Sub DisableAutoMacros()
        AutoMacrosDisabled = True
    End Sub
End Class

Public Class Documents
    Friend ReadOnly Open_ As New List(Of Document)
    Friend ReadOnly App As Application

    Friend Sub New(ByVal app As Application)
        Me.App = app
    End Sub

    Public Function Open(ByVal FileName As String, Optional ByVal ConfirmConversions As Boolean = False, Optional ByVal [ReadOnly] As Boolean = False, Optional ByVal AddToRecentFiles As Boolean = False) As Document
        Dim d As New Document(Me, File.ReadAllText(FileName, Encoding.GetEncoding(1252)))
        Open_.Add(d)
        Return d
    End Function

    Public Function Add() As Document
        Dim d As New Document(Me, "")
        Open_.Add(d)
        Return d
    End Function
End Class

Public Class Document
    Private ReadOnly owner As Documents
    Private rtf As String
    Public Saved As Boolean = True
    Public ReadOnly PageSetup As New PageSetup
    Public ReadOnly ActiveWindow As New Window

    Public ReadOnly Property Application As Application
        Get
            Return owner.App
        End Get
    End Property

    Friend Sub New(ByVal owner As Documents, ByVal contents As String)
        Me.owner = owner
        If contents.StartsWith("{\rtf") Then
            rtf = contents
        Else
            Dim sb As New StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 Times New Roman;}}\f0 ")
            For Each c As Char In contents.Replace(vbCrLf, vbLf)
                Select Case c
                    Case "\"c, "{"c, "}"c : sb.Append("\" & c)
                    Case vbLf(0) : sb.Append("\par" & vbCrLf)
                    Case Else
                        If c >= " "c OrElse c = vbTab(0) Then sb.Append(If(AscW(c) > 127, "\'" & Hex(Encoding.GetEncoding(1252).GetBytes(c.ToString())(0)).ToLower(), c.ToString()))
                End Select
            Next
            rtf = sb.Append("}").ToString()
        End If
    End Sub

    Public Sub SaveAs(ByVal FileName As String, ByVal FileFormat As Integer)
        If FileFormat <> 6 Then Throw New NotSupportedException("Only wdFormatRTF (6) is written.")
        File.WriteAllText(FileName, rtf, Encoding.GetEncoding(1252))
    End Sub

    Public Sub Close()
        owner.Open_.Remove(Me)
    End Sub

    Private Shared ReadOnly Header As New Regex("\G\{\\(\*|fonttbl|colortbl|stylesheet|info)")
    Private Shared ReadOnly ControlWord As New Regex("\G\\([a-z]+)(-?\d+)? ?|\G\\'([0-9a-f]{2})|\G\\(.)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

    ' The document's text, each character with where its RTF starts and ends; header groups
    ' (font and colour tables, \* destinations) and control words are no text.
    Private Function Text(ByVal starts As List(Of Integer), ByVal ends As List(Of Integer)) As String
        Dim sb As New StringBuilder
        Dim depth As Integer, skipfrom As Integer = -1, i As Integer
        Do While i < rtf.Length
            Dim c As Char = rtf(i)
            Dim start As Integer = i
            Dim ch As String = Nothing
            If c = "{"c Then
                depth += 1
                If skipfrom < 0 AndAlso Header.IsMatch(rtf, i) Then skipfrom = depth
                i += 1
            ElseIf c = "}"c Then
                If depth = skipfrom Then skipfrom = -1
                depth -= 1
                i += 1
            ElseIf c = "\"c Then
                Dim m As Match = ControlWord.Match(rtf, i)
                i += Math.Max(m.Length, 1)
                If m.Groups(1).Value = "par" OrElse m.Groups(1).Value = "line" Then ch = vbLf
                If m.Groups(3).Success Then ch = Encoding.GetEncoding(1252).GetString({Convert.ToByte(m.Groups(3).Value, 16)})
                If m.Groups(4).Success AndAlso "\{}".Contains(m.Groups(4).Value) Then ch = m.Groups(4).Value
            Else
                If c <> vbCr(0) AndAlso c <> vbLf(0) Then ch = c
                i += 1
            End If
            If ch IsNot Nothing AndAlso skipfrom < 0 Then
                sb.Append(ch)
                starts.Add(start)
                ends.Add(i)
            End If
        Loop
        Return sb.ToString()
    End Function

    ' Where the word stands in the text (whole words only if asked), last first.
    Friend Function Find(ByVal word As String, ByVal matchCase As Boolean, ByVal wholeWord As Boolean, Optional ByVal starts As List(Of Integer) = Nothing, Optional ByVal ends As List(Of Integer) = Nothing) As List(Of Integer)
        Dim t As String = Text(If(starts, New List(Of Integer)), If(ends, New List(Of Integer)))
        Dim pattern As String = If(wholeWord, "(?<!\w)" & Regex.Escape(word) & "(?!\w)", Regex.Escape(word))
        Return Regex.Matches(t, pattern, If(matchCase, RegexOptions.None, RegexOptions.IgnoreCase)).Cast(Of Match)().Select(Function(m) m.Index).Reverse().ToList()
    End Function

    ' Marks every place of the word in one of Word's highlight colours (WdColorIndex 1-16).
    Friend Function Highlight(ByVal word As String, ByVal matchCase As Boolean, ByVal wholeWord As Boolean, ByVal colorIndex As Integer) As Boolean
        If Find(word, matchCase, wholeWord).Count = 0 Then Return False
        Dim rgb As Integer = {&H0, &HFF, &HFFFF, &HFF00, &HFF00FF, &HFF0000, &HFFFF00, &HFFFFFF, &H80, &H8080, &H8000, &H800080, &H800000, &H808000, &H808080, &HC0C0C0}(colorIndex - 1)
        Dim entry As String = "\red" & (rgb >> 16) & "\green" & ((rgb >> 8) And 255) & "\blue" & (rgb And 255) & ";"
        ' The colour goes at the end of the colour table, which is made after the font table if
        ' there is none.
        Dim table As Match = Regex.Match(rtf, "\{\\colortbl[^}]*")
        If Not table.Success Then
            Dim fonts As Match = Regex.Match(rtf, "\{\\fonttbl(\{[^}]*\}|[^{}])*\}")
            rtf = rtf.Insert(If(fonts.Success, fonts.Index + fonts.Length, rtf.IndexOf("\rtf1") + 5), "{\colortbl;}")
            table = Regex.Match(rtf, "\{\\colortbl[^}]*")
        End If
        Dim index As Integer = table.Value.Count(Function(c) c = ";"c)
        rtf = rtf.Insert(table.Index + table.Length, entry)
        Dim starts As New List(Of Integer), ends As New List(Of Integer)
        Dim places As List(Of Integer) = Find(word, matchCase, wholeWord, starts, ends)
        For Each p As Integer In places
            rtf = rtf.Insert(ends(p + word.Length - 1), "\highlight0 ").Insert(starts(p), "\highlight" & index & " ")
        Next
        Saved = False
        Return True
    End Function
End Class

Public Class PageSetup
    ' In points; Word's default page has 1 inch all round.
    Public LeftMargin As Single = 72
    Public RightMargin As Single = 72
    Public TopMargin As Single = 72
    Public BottomMargin As Single = 72
End Class

Public Class Window
    Public ReadOnly View As New View
End Class

Public Class View
    ' WdViewType: 1 normal, 3 print layout, 5 master, 6 web.
    Public Type As Integer = 3
End Class

Public Class Options
    Public DefaultHighlightColorIndex As Integer = 7
End Class

' The selection's Find, over the active document.
Public Class Selection
    Public ReadOnly Find As Find

    Friend Sub New(ByVal app As Application)
        Find = New Find(app)
    End Sub
End Class

Public Class Find
    Private ReadOnly app As Application
    Public ReadOnly Replacement As New Replacement
    Public Text As String = ""
    Public Forward As Boolean = True
    Public Wrap As Integer
    Public Format As Boolean
    Public MatchCase As Boolean
    Public MatchWholeWord As Boolean
    Public MatchWildcards As Boolean
    Public MatchSoundsLike As Boolean
    Public MatchAllWordForms As Boolean

    Friend Sub New(ByVal app As Application)
        Me.app = app
    End Sub

    Public Sub ClearFormatting()
    End Sub

    ' Replace 2 (wdReplaceAll) with Format and Replacement.Highlight marks every match in the
    ' default highlight colour; otherwise it only tells whether the text is there.
    Public Function Execute(Optional ByVal FindText As Object = Nothing, Optional ByVal Replace As Integer = 0) As Boolean
        If FindText IsNot Nothing Then Text = CStr(FindText)
        If Replace = 2 AndAlso Format AndAlso Replacement.Highlight Then
            Return app.ActiveDocument.Highlight(Text, MatchCase, MatchWholeWord, app.Options.DefaultHighlightColorIndex)
        End If
        Return app.ActiveDocument.Find(Text, MatchCase, MatchWholeWord).Count > 0
    End Function
End Class

Public Class Replacement
    Public Highlight As Boolean

    Public Sub ClearFormatting()
        Highlight = False
    End Sub
End Class
