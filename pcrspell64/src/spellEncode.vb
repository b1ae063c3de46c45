' Extracts plain text from RTF, wraps matching words or phrases of RTF or HTML in highlight tags,
' and swaps HTML markup for placeholder markers and back again. The two highlight functions work
' in three passes. First they scan the document into a Wordlist array that holds each word with
' its document positions, using Prep_Word_Rtf or Prep_Word_Html. Then CheckForPhrase marks the
' matching entries, and InsertTag writes the tags in from the end backwards. Spell_Encode fills
' the tags field that Spell_Decode later reads, so the two must be called in that order on the
' same instance.
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Web

Friend Class SpellEncode
#Region "Variables"
	''' <summary>
	''' The markup and entity text cut out by Spell_Encode, in document order; Spell_Decode puts
	''' entry n back at the nth marker, so the array has to survive between the two calls.
	''' </summary>
	Dim tags() As String
	Private Const CP_UTF8 As Integer = 65001
	''' <summary>
	''' Set to "[A]" only by Spell_Encode and read by Spell_Decode, so it has no value until
	''' Spell_Encode has run.
	''' </summary>
	Private HTML_MARKER As String
#End Region
#Region "Stack Functions - Rtf2Txt"
	''' <summary>
	''' Reduces the text after a "{" to the group's leading keyword and appends it with a "|"
	''' separator. It cuts at a backslash from position 3 on, at another "{" or at a space. Example:
	''' "{\fonttbl{\f0 Arial;}}" is cut at the "\" of "\f0" to "{\fonttbl{", then at the inner "{"
	''' to "{\fonttbl". The first entry gets no "|", so the callers' "|{\..." searches never match
	''' the outermost group.
	''' </summary>
	Sub AddToStack(ByVal data As String, ByRef stack As String)
		Dim i As Integer
		i = InStr(3, data, "\")
		If i > 0 Then data = Left(data, i - 1)
		i = InStr(2, data, "{")
		If i > 0 Then data = Left(data, i - 1)
		i = InStr(1, data, " ")
		If i > 0 Then data = Left(data, i - 1)
		If data <> "" Then stack = stack & IIf(stack = "", "", "|") & data
	End Sub
	''' <summary>
	''' Pops the text after the last "|"; HighlightHTML also uses it, and every entry it pushes
	''' begins with "|".
	''' </summary>
	Sub RemoveFromStack(ByRef stack As String)
		Dim i As Integer
		' An entry stored without a "|" before it is never removed, so the RTF root group stays
		' on the stack.
		i = InStrRev(stack, "|")
		If i > 0 Then stack = Left(stack, i - 1)
	End Sub
#End Region
#Region "Turn Rich Text Document into Plain Text - RTF2TXT"
	''' <summary>
	''' Builds the output in arr, indexed by the document position of the character that produced
	''' it. A control word can then put its replacement in its backslash's slot while the other
	''' slots stay empty, and Join assembles the text. Input not starting with "{\rtf1" is returned
	''' unchanged.
	''' </summary>
	Function RTF2TXT(ByRef doc As String) As String
		Dim part As String = ""
		Dim arr() As String
		ReDim arr(Len(doc))
		Dim skip As Boolean
		Dim i As Integer
		Dim removetable As Boolean
		Dim start As Integer
		Dim stack As String = ""
		Dim scan As Boolean
		If Left(doc, 6) <> "{\rtf1" Then
			RTF2TXT = doc
			Exit Function
		End If
		For i = 1 To Len(doc)
			part = Mid(doc, i, 1)
			If part = "{" Then
				AddToStack(Mid(doc, i, 200), stack)
				scan = True
			End If
			If part = "}" Then
				RemoveFromStack(stack)
				scan = True
			End If
			If scan Then
				' start sums the InStr positions, so it is nonzero exactly when one of these
				' destinations is open on the stack. It is recomputed only after a brace changes
				' the stack, and while it is nonzero nothing is written.
				start = InStr(1, stack, "|{\fonttbl", 1) + InStr(1, stack, "|{\colortbl", 1) + InStr(1, stack, "|{\info", 1) + InStr(1, stack, "|{\stylesheet", 1) + InStr(1, stack, "|{\*", 1) + InStr(1, stack, "|{\pict", 1) + InStr(1, stack, "|{\object", 1)
				scan = False
			End If
			If start = 0 Then
				' A backslash starts a control word, and skip stays True until the next space, CR
				' or LF. That delimiter is not written either, because skip is only cleared after
				' the write check.
				If part = "\" Then
					skip = True
					If (Mid(doc, i, 4) = "\par") And (Mid(doc, i, 5) <> "\pard") Then arr(i) = vbNewLine
					If (Mid(doc, i, 5) = "\line") Or (Mid(doc, i, 5) = "\page") Then arr(i) = vbNewLine
					If (Mid(doc, i, 4) = "\tab") Then arr(i) = vbTab
					If (Mid(doc, i, 7) = "\emdash") Or (Mid(doc, i, 7) = "\endash") Then arr(i) = "-"
					If (Mid(doc, i, 8) = "\emspace") Or (Mid(doc, i, 8) = "\enspace") Then arr(i) = " "
					If (Mid(doc, i, 5) = "\cell") Then arr(i) = vbTab
					If (Mid(doc, i, 4) = "\row") Then arr(i) = vbNewLine
					If (Mid(doc, i, 5) = "\sect") Then arr(i) = vbNewLine
					If (Mid(doc, i, 7) = "\bullet") Then arr(i) = "*"
					If (Mid(doc, i, 2) = "\}") Then arr(i) = "}"
					If (Mid(doc, i, 2) = "\{") Then arr(i) = "{"
					' The escaped brace is already in arr(i). Moving i onto it and clearing part
					' stops it being taken as a group brace or written a second time.
					If (Mid(doc, i, 2) = "\}") Or (Mid(doc, i, 2) = "\{") Then
						i = i + 1
						part = ""
						skip = False
					End If
					' Moves i onto the second backslash, which is then written as text because
					' part is still "\" and skip is False.
					If (Mid(doc, i, 2) = "\\") Then
						i = i + 1
						skip = False
					End If
				End If
				If skip = False Then
					' Braces and source line breaks never reach the output; line breaks come only
					' from the control words above.
					If (part <> "}") And (part <> "{") And (part <> vbCr) And (part <> vbLf) Then arr(i) = part
				End If
				If (part = " ") Or (part = vbCr) Or (part = vbLf) Then skip = False
			End If
		Next
		RTF2TXT = Join(arr, "")
	End Function
#End Region
#Region "Highlight text in Rich Text Document"
	''' <summary>
	''' Index 0 of highlightlist is a blank entry, so word entries start at 1. That is why the
	''' matching loop below starts at 1.
	''' </summary>
	Function HighlightRTF(ByRef doc As String, ByRef phrase As String, Optional ByRef begtag As String = "{\chshdng0\chcfpat0\chcbpat7\animtext5 ", Optional ByRef endtag As String = "}") As String
		Dim i As Integer
		Dim chckbrk As String = ""
		Dim word As String
		Dim j As Integer
		Dim start As Integer
		Dim newword As Boolean
		Dim removetable As Boolean
		Dim end_Renamed As Integer
		Dim highlightlist(0) As Wordlist
		highlightlist(0) = New Wordlist
		Dim p() As String
		Dim stack As String = ""
		Dim scan As Boolean
		If Left(doc, 6) <> "{\rtf1" Then
			HighlightRTF = doc
			Exit Function
		End If
		For i = 1 To Len(doc)
			chckbrk = Mid(doc, i, 1)
			If chckbrk = "{" Then
				AddToStack(Mid(doc, i, 200), stack)
				scan = True
			End If
			If chckbrk = "}" Then
				RemoveFromStack(stack)
				scan = True
			End If
			If scan Then
				start = InStr(1, stack, "|{\fonttbl", 1) + InStr(1, stack, "|{\colortbl", 1) + InStr(1, stack, "|{\info", 1) + InStr(1, stack, "|{\stylesheet", 1) + InStr(1, stack, "|{\*", 1) + InStr(1, stack, "|{\pict", 1) + InStr(1, stack, "|{\object", 1)
				scan = False
			End If
			If start = 0 Then
				If chckbrk = "\" Then
					' removetable marks being inside a control word. The control words listed
					' below set newword because they separate words in the displayed text.
					removetable = True
					If (Mid(doc, i, 4) = "\par") And (Mid(doc, i, 5) <> "\pard") Then
						newword = True
					End If
					If (Mid(doc, i, 5) = "\line") Or (Mid(doc, i, 5) = "\page") Then newword = True
					If (Mid(doc, i, 4) = "\tab") Then newword = True
					If (Mid(doc, i, 7) = "\emdash") Or (Mid(doc, i, 7) = "\endash") Then
						newword = True
					End If
					If (Mid(doc, i, 8) = "\emspace") Or (Mid(doc, i, 8) = "\enspace") Then newword = True
					If (Mid(doc, i, 5) = "\cell") Then newword = True
					If (Mid(doc, i, 4) = "\row") Then newword = True
					If (Mid(doc, i, 5) = "\sect") Then newword = True
					If (Mid(doc, i, 7) = "\bullet") Then newword = True
				End If

				' A space, line break or brace ends the control word, so the characters that
				' follow count as text again.
				If (chckbrk = " ") Or (chckbrk = vbCr) Or (chckbrk = vbLf) Or (chckbrk = "}") Or (chckbrk = "{") Then removetable = False
				If removetable = False Then
					If (chckbrk <> "}") And (chckbrk <> "{") Then
						' A word is read from the character after a break character, or after a
						' separating control word. j comes back as the word's last position, and
						' the loop resumes just past it.
						If breakchar(chckbrk) Then
							word = Prep_Word_Rtf(Mid(doc, i + 1, 50), i + 1, highlightlist, j)
							If j > i Then i = j
						Else
							If newword = True Then word = Prep_Word_Rtf(Mid(doc, i + 1, 50), i + 1, highlightlist, j)
							If j > i Then i = j
						End If
						newword = False
					End If
				End If
			End If
		Next
		' Every break character except "|" becomes a space, runs of spaces collapse, and "|"
		' separates alternative phrases. Example: "red-fox|cat" becomes "red fox|cat", which is
		' tried as "red fox" and as "cat".
		For i = 1 To Len(phrase)
			chckbrk = Mid(phrase, i, 1)
			If breakchar(chckbrk, "|") Then Mid(phrase, i) = " "
		Next
		Do Until InStr(1, phrase, "  ") = 0
			phrase = Replace(phrase, "  ", " ")
		Loop
		p = Split(phrase, "|")
		' Every phrase is tried as starting at every word entry.
		For j = 1 To UBound(highlightlist)
			For i = 0 To UBound(p)
				CheckForPhrase(Trim(p(i)), highlightlist, j, begtag, endtag)
			Next i
		Next j
		' Working from the last word back, and inserting the end tag before the begin tag, keeps
		' every position still to be used in front of the text already inserted. This way the
		' stored offsets stay valid.
		For i = UBound(highlightlist) To 0 Step -1
			If highlightlist(i).endtag <> "" Then InsertTag(doc, highlightlist(i).endtag, highlightlist(i).endw, "END")
			If highlightlist(i).begtag <> "" Then InsertTag(doc, highlightlist(i).begtag, highlightlist(i).beg, "BEG")
		Next
		HighlightRTF = doc
	End Function
	''' <summary>
	''' Collects word characters from data, which begins at document position offset, and stops at
	''' the first break character. A backslash counts as one, so any control word ends the word.
	''' Example: offset 6, data "hello world": the space at index 6 stops the scan, giving beg = 6,
	''' endw = 11 (the space, before which the end tag goes) and newpos = 10 (the "o"). Data
	''' starting with a space yields "" and no entry.
	''' </summary>
	Function Prep_Word_Rtf(ByVal data As String, ByRef offset As Integer, ByRef highlightlist() As Wordlist, ByRef newpos As Integer) As String
		Dim i As Integer
		Dim chkr As String
		Dim start As Boolean
		Dim parsedtext As String = ""
		Dim loc As Integer
		If Left(data, 1) = " " Then
			Prep_Word_Rtf = ""
			Exit Function
		End If
		For i = 1 To Len(data)
			chkr = Mid(data, i, 1)
			loc = i
			If (chkr = "\") And (Mid(data, i, 4) <> "\tab") And (Mid(data, i, 4) <> "\par") And (Mid(data, i, 5) <> "\line") And (Mid(data, i, 5) <> "\page") Then
				start = True
				Exit For
			End If
			If start = False Then
				If breakchar(chkr) Then Exit For
			End If
			If start = False Then parsedtext = parsedtext & chkr
			If (start = True) And ((chkr = " ") Or (chkr = "}")) Then start = False
		Next
		If Len(Trim(parsedtext)) > 0 Then
			Dim umax As Integer = UBound(highlightlist) + 1
			ReDim Preserve highlightlist(umax)
			highlightlist(umax) = New Wordlist
			highlightlist(umax).word = parsedtext
			highlightlist(umax).beg = offset
			highlightlist(umax).endw = offset + loc - 1
			If newpos = 0 Then
				newpos = offset + loc - 2
			End If
		End If
		Prep_Word_Rtf = parsedtext
	End Function
	''' <summary>
	''' Treats ASCII digits, ASCII letters, "+" and "#" as word characters, and everything else as a
	''' break, including codes above 122. ignore and ignore2 exempt up to two more characters, and
	''' an empty string returns False. Example: "-" (code 45) is a break, while "C#" contains none.
	''' </summary>
	Function breakchar(ByRef char_Renamed As String, Optional ByRef ignore As String = "", Optional ByRef ignore2 As String = "") As Boolean
		If char_Renamed = "" Then
			Exit Function
		End If
		If Asc(char_Renamed) < 48 Then breakchar = True
		If (Asc(char_Renamed) > 90) And (Asc(char_Renamed) < 97) Then breakchar = True
		If (Asc(char_Renamed) > 57) And (Asc(char_Renamed) < 65) Then breakchar = True
		If Asc(char_Renamed) > 122 Then breakchar = True
		If char_Renamed = "+" Then breakchar = False
		If char_Renamed = "#" Then breakchar = False
		If (char_Renamed = " ") Then breakchar = True
		If char_Renamed = ignore Then breakchar = False
		If char_Renamed = ignore2 Then breakchar = False
	End Function
#End Region
#Region "Highlight HTML text"
	''' <summary>
	''' Splits the phrase on spaces and compares it case-insensitively, word by word, with the
	''' entries starting at index k; only a complete run of matches is tagged. Example: "red fox" at
	''' k = 2, with entries 2 and 3 being "Red" and "fox", gives q = 1, so both entries get their
	''' own begtag and endtag. A phrase that would run past the last entry is not tagged.
	''' </summary>
	Sub CheckForPhrase(ByRef phrase As Object, ByRef highlightlist() As Wordlist, ByRef k As Object, ByRef begtag As String, ByRef endtag As String)
		If (phrase = "") Then Exit Sub
		Dim words() As String = Split(phrase, " ")
		Dim isHighlighted As Boolean

		If LCase(words(0)) = LCase(highlightlist(k).word) Then 'If initial match is found, get set up to loop through following terms.
			isHighlighted = True
			Dim q As Integer
			Dim j, i As Integer
			If UBound(words) > 0 Then
				For j = 1 To UBound(words)
					If k + j <= UBound(highlightlist) Then
						If LCase(words(j)) = LCase(highlightlist(k + j).word) Then
							q = j
						Else 'The phrase doesn't match
							isHighlighted = False
						End If
					Else 'Not enough terms left to justify a match to this phrase.
						isHighlighted = False
					End If
				Next j
				If (isHighlighted) Then
					For i = 0 To q
						highlightlist(k + i).begtag = begtag
						highlightlist(k + i).endtag = endtag
					Next
				End If
			Else
				highlightlist(k).begtag = begtag
				highlightlist(k).endtag = endtag
			End If
		End If
	End Sub
	''' <summary>
	''' Puts tag in front of the character at pos and writes doc back through ByRef as well as
	''' returning it; both typ values split the text the same way. A pos below 1 makes Left raise an
	''' error, and the handler returns doc unchanged. A pos past the end appends the tag.
	''' </summary>
	Function InsertTag(ByRef doc As String, ByRef tag As String, ByRef pos As Integer, ByRef typ As String) As String
		On Error GoTo Endit
		Dim first As String = ""
		Dim second As String = ""
		If typ = "BEG" Then
			first = Left(doc, pos - 1)
			second = Mid(doc, pos)
		End If
		If typ = "END" Then
			first = Left(doc, pos - 1)
			second = Mid(doc, pos)
		End If
		doc = first & tag & second
Endit:
		Return doc
	End Function
	''' <summary>
	''' Text with no "&lt;" has its newlines turned into &lt;br&gt; and is wrapped in &lt;span&gt;.
	''' This puts a "&gt;" before the first word, so the scan below, which starts words after a
	''' break character, can find that word too.
	''' </summary>
	Function HighlightHTML(ByRef doc As String, ByRef phrase As String, Optional ByRef begtag As String = "<span style=""background-color:yellow"">", Optional ByRef endtag As String = "</span>") As String
		Dim i As Integer
		Dim chr As String = ""
		Dim word As String
		Dim j As Integer
		Dim start As Boolean
		Dim end_Renamed As Integer
		Dim highlightlist(0) As Wordlist
		highlightlist(0) = New Wordlist
		Dim removescript As Boolean
		Dim stack As String = ""
		Dim scan As Boolean
		Dim scripttagstart, scripttagend As Integer
		Dim close As String
		Dim p() As String
		If InStr(1, doc, "<") = 0 Then
			doc = Replace(doc, vbNewLine, "<br>")
			doc = "<span>" & doc & "</span>"
		End If
		For i = 1 To Len(doc)
			chr = Mid(doc, i, 1)
			If chr = "<" Then
				' Opening tags with these prefixes push their lowercased text, cut at ">" or at
				' the first space if that comes earlier; the matching closers pop it.
				Select Case LCase(Mid(doc, i, 4))
					Case "<scr", "<app", "<sty", "<obj", "<ifr", "<htm", "<xml", "<hea"
						scripttagend = InStr(i, doc, ">")
						close = InStr(i, doc, " ")
						If close < scripttagend Then scripttagend = close
						If scripttagend > 0 Then stack = stack & "|" & LCase(Mid(doc, i, scripttagend - i))
						scan = True
				End Select
			End If
			If Mid(doc, i, 2) = "</" Then
				Select Case LCase(Mid(doc, i, 5))
					Case "</scr", "</app", "</sty", "</obj", "</ifr", "</htm", "</xml", "</hea"
						RemoveFromStack(stack)
						scan = True
				End Select
			End If
			If scan Then
				' "|<htm" is searched from position 2, so an html element pushed first, sitting at
				' position 1, does not stop the scan. Only one pushed after another entry does.
				start = InStr(1, stack, "|<scr", 1) + InStr(1, stack, "|<app", 1) + InStr(1, stack, "|<sty", 1) + InStr(1, stack, "|<obj", 1) + InStr(1, stack, "|<ifr", 1) + InStr(2, stack, "|<htm", 1) + InStr(1, stack, "|<xml", 0) + InStr(1, stack, "|<hea", 1)
				scan = False
			End If
			If start = 0 Then
				' removescript marks being inside a tag. scripttagstart is set for the tags that
				' NewWordCheck treats as word separators.
				If chr = "<" Then
					removescript = True
					If NewWordCheck(doc, i) Then scripttagstart = True
				End If

				If chr = ">" Then
					removescript = False
				End If
				If removescript = False Then
					' Outside tags, a break character other than "&" (">" included) that is
					' followed by a word character starts a word at i + 1. "&" is exempt, so an
					' entity does not start a word.
					If breakchar(chr, "&") Or scripttagstart Then

						If breakchar(Mid(doc, i + 1, 1)) = False Then
							word = Prep_Word_Html(Mid(doc, i + 1, 200), i + 1, highlightlist, j)
							If j > i Then i = j
						End If
					End If
					scripttagstart = False
				End If
			End If
		Next
		For i = 1 To Len(phrase)
			chr = Mid(phrase, i, 1)
			If breakchar(chr, "|") Then Mid(phrase, i) = " "
		Next
		Do Until InStr(1, phrase, "  ") = 0
			phrase = Replace(phrase, "  ", " ")
		Loop
		p = Split(phrase, "|")
		For j = 1 To UBound(highlightlist)
			For i = 0 To UBound(p)
				CheckForPhrase(Trim(p(i)), highlightlist, j, begtag, endtag)
			Next i
		Next j
		For i = UBound(highlightlist) To 0 Step -1
			If highlightlist(i).endtag <> "" Then InsertTag(doc, highlightlist(i).endtag, highlightlist(i).endw, "END")
			If highlightlist(i).begtag <> "" Then InsertTag(doc, highlightlist(i).begtag, highlightlist(i).beg, "BEG")
		Next
		HighlightHTML = doc
	End Function
	''' <summary>
	''' Tags not listed in NewWordCheck are stepped over without ending the word, so text split by
	''' inline tags comes out joined, with beg and endw spanning the tags. Example: data
	''' "he&lt;b&gt;llo world" yields "hello", and the space at index 9 gives endw = offset + 8 and
	''' newpos = offset + 7. newpos is set for every word found.
	''' </summary>
	Function Prep_Word_Html(ByVal data As String, ByRef offset As Integer, ByRef highlightlist() As Wordlist, ByRef newpos As Integer) As String
		Dim i As Integer
		Dim chkr As String
		Dim start As Boolean
		Dim parsedtext As String = ""
		Dim loc As Integer
		For i = 1 To Len(data)
			chkr = Mid(data, i, 1)
			loc = i
			If NewWordCheck(data, i) Then
				Exit For
			End If
			If chkr = "<" Then
				start = True
			End If
			If start = False Then
				If breakchar(chkr) Then Exit For
			End If
			If start = False Then
				parsedtext = parsedtext & chkr
			End If
			If (start = True) And (chkr = ">") Then start = False
		Next
		If Len(Trim(parsedtext)) > 0 Then
			Dim umax As Integer = UBound(highlightlist) + 1
			ReDim Preserve highlightlist(umax)
			highlightlist(umax) = New Wordlist
			highlightlist(umax).word = parsedtext
			highlightlist(umax).beg = offset
			highlightlist(umax).endw = offset + loc - 1
			newpos = offset + loc - 2
		End If
		Prep_Word_Html = parsedtext
	End Function
	''' <summary>
	''' Returns True when the text at i opens or closes one of the listed tags, compared
	''' case-insensitively; these end a word. "&lt;p" matches any tag name beginning with p, and
	''' every other case returns the default False.
	''' </summary>
	Function NewWordCheck(ByRef doc As String, ByRef i As Integer) As Boolean
		If StrComp(Mid(doc, i, 3), "<br", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 3), "<hr", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 4), "<div", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 3), "<tr", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 3), "<td", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 4), "<spa", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 2), "<p", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 6), "</body", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 6), "</html", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 4), "</br", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 5), "</div", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 4), "</tr", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 4), "</td", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 5), "</spa", vbTextCompare) = 0 Then Return True
		If StrComp(Mid(doc, i, 3), "</p", vbTextCompare) = 0 Then Return True
	End Function
	''' <summary>
	''' Copies text characters into parseddoc. Each tag, each of the four entities and each literal
	''' "[A]" becomes one marker placed at the position of its last character, and the removed text
	''' goes into tags in order. last is 0 in text, 1 inside an ordinary tag and 2 inside a block
	''' opened by one of the listed prefixes. Such a block runs through its closing tag's "&gt;" and
	''' becomes a single marker. Characters inside tags are not copied.
	''' </summary>
	Function Spell_Encode(ByVal doc As String)
		Dim i, start, last, count, pos As Integer
		Dim scripttag As Boolean
		Dim chr As String
		Dim found As String
		Dim parseddoc(Len(doc)) As String
		Erase tags
		HTML_MARKER = "[A]"
		start = 1
		For i = 1 To Len(doc)
			chr = Mid(doc, i, 1)
			' A literal "[A]" in the input is stored as well, so decoding restores it instead of
			' using up the next saved tag.
			If Mid(doc, i, Len(HTML_MARKER)) = HTML_MARKER And last = 0 Then
				start = i
				i = i + Len(HTML_MARKER) - 1
			Else
				If chr = "&" And last = 0 Then
					If Mid(doc, i, 6) = "&nbsp;" Then
						start = i
						i = i + 5
						GoTo inline
					End If
					If Mid(doc, i, 4) = "&gt;" Then
						start = i
						i = i + 3
						GoTo inline
					End If
					If Mid(doc, i, 4) = "&lt;" Then
						start = i
						i = i + 3
						GoTo inline
					End If
					If Mid(doc, i, 6) = "&quot;" Then
						start = i
						i = i + 5
						GoTo inline
					End If

				End If
				' While scripttag is set, "<" is ignored, so markup inside a "<scr" block cannot
				' end it.
				If chr = "<" And (scripttag = False) Then
					Select Case LCase(Mid(doc, i, 4))
						Case "<scr", "<app", "<sty", "<obj", "<ifr", "<xml", "<hea"
							' script and objects may align across html boundaries, so don't highlight
							If last < 2 Then
								If LCase(Mid(doc, i, 4)) = "<scr" Then
									scripttag = True
								End If
								start = i
								last = 2
							End If
						Case Else
							If last < 2 Then
								start = i
								last = 1
							End If
					End Select
				End If

				If Mid(doc, i, 2) = "</" Then
					Select Case LCase(Mid(doc, i, 5))
						Case "</scr", "</app", "</sty", "</obj", "</ifr", "</xml", "</hea"
							If LCase(Mid(doc, i, 5)) = "</scr" Then
								'<scr script end tag is safe 
								scripttag = False
							End If
							' The closer sets last to 1 so the next ">" ends the capture. Inside a
							' "<scr" block, other listed closers leave last at 2.
							If Not scripttag Then
								last = 1
							End If
					End Select
				End If
				If last = 0 Then
					parseddoc(i) = chr
					found = ""
				End If
				' Only the ">" that ends an ordinary tag or a block falls through to inline; every
				' other character moves on to the next one.
				If Not (chr = ">" And last = 1) Then Continue For
			End If
' Stores the text from start through i, puts the marker in the slot at i and returns to text mode.
inline:
			pos = i
			last = 0
			ReDim Preserve tags(count)
			tags(count) = Mid(doc, start, pos - start + 1)
			parseddoc(i) = HTML_MARKER
			count = count + 1
		Next
		doc = Join(parseddoc, "")

		'replace all entity data with HTML_MARKER and push data to the tags array
		Dim x As Integer
		doc = modShared.TextToRTF(doc, "Verdana")
		' The colour table goes in front of "\viewkind", so that keyword has to be in TextToRTF's
		' result; without it the markers are left uncoloured.
		start = InStr(1, doc, "\viewkind")
		If start > 0 Then
			'HTML_MARKER is colored white
			'this is to color the html tags so the tags are passed thru the document
			doc = Left(doc, start - 1) & "{\colortbl" & " ;\red255\green255\blue255;\red0\green0\blue0;}" & Mid(doc, start)
			doc = Replace(doc, HTML_MARKER, "\cf1 " & HTML_MARKER & "\cf0 ")
		End If
		Return modShared.HtmlDecode(doc)
	End Function
	''' <summary>
	''' Spell_Encode must have run first on this instance, since this reads tags and HTML_MARKER.
	''' Each marker is replaced by the next saved entry, so the round trip has to keep the markers'
	''' count and order. Markers beyond the saved count are dropped.
	''' </summary>
	Function Spell_Decode(ByVal doc As String)

		doc = modShared.RTFToText(modShared.HtmlEncode(doc))
		Dim nextag As Integer
		Dim parseddoc(Len(doc)) As String
		Dim i As Integer
		For i = 1 To Len(doc)
			If Mid(doc, i, Len(HTML_MARKER)) = HTML_MARKER Then
				If UBound(tags) >= nextag Then
					parseddoc(i) = tags(nextag)
					nextag = nextag + 1
				End If
				i = i + Len(HTML_MARKER) - 1
			Else
				parseddoc(i) = Mid(doc, i, 1)
			End If
		Next
		Spell_Decode = Join(parseddoc, "")
	End Function
#End Region
	''' <summary>
	''' Turns RTF hex escapes "\'hh" into the characters with those codes. The first pass records
	''' each distinct four-character sequence once in a "|"-delimited list, and the second replaces
	''' all its occurrences case-insensitively. Example: "caf\'e9" becomes "caf" followed by
	''' Chr(&amp;HE9).
	''' </summary>
	Function Replace_Special_Chars(ByRef doc As String) As String
		On Error Resume Next
		Dim char_noise, chr_num As String
		Dim a, start, i As Integer
		a = 1
		start = 1
		char_noise = "|"
		Do Until (a = 0)
			a = InStr(start, doc, "\'", vbTextCompare)
			If (a = 0) Then
				Exit Do
			End If
			chr_num = Mid(doc, a, 4)
			If (InStr(1, char_noise, "|" & chr_num & "|", vbTextCompare) = 0) Then char_noise = char_noise & chr_num & "|"
			start = a + 1
		Loop
		' The list starts and ends with "|", so Split yields empty first and last items, which the
		' check below skips.
		Dim chrs() As String = Split(char_noise, "|")
		For i = LBound(chrs) To UBound(chrs)
			chr_num = Replace(chrs(i), "\'", "")
			If chr_num <> "" Then
				' If the two characters are not hex, CDec fails and Resume Next skips this
				' assignment. chr_num then keeps the two raw characters, and they replace the
				' escape.
				chr_num = Chr(CDec("&h" & chr_num))
				doc = Replace(doc, chrs(i), chr_num, , , vbTextCompare)
			End If
		Next i
		Return doc
	End Function
End Class
