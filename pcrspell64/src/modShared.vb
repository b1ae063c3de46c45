' Shared helpers for a Windows Forms program: text and byte conversion, Base64, file I/O, zlib or
' gzip compression, UI translation from a language XML string, HTML and RTF to plain text, address
' splitting, quoted-printable encoding, a registry write, a message pump and clipboard handling.
' Binary data is carried in Strings by mapping each byte to one character through code page 1252
' (BytesToString and StringToBytes). The string forms of the Base64, compression and UTF-8 helpers
' pass through that pair, so a string made by one helper must be undone by its partner.
' Translation flows from SetLanguage and the menu walkers into XLate, which looks keys up with
' ParseXML. Module-level state is the code page and language id filled by SetCodePage, the
' clipboard flags read by Store_Clipboard, and the entity table StripHTML builds on its first
' call.
Imports System.IO
Imports System.Text
Imports zlib
Imports System.Web
Imports System.IO.Compression

Public Module modShared


    ''' <summary>
    ''' Selects the encoding used by Read_File and Write_File: binarymode goes through
    ''' Encoding.Default, unicodemode through UTF-8.
    ''' </summary>
    Public Enum enumfilemode
        binarymode
        unicodemode
    End Enum

#Region "Base64 Functions"
    'Base64 encode function
    Public Function EncodeBase64(ByVal str As String) As String

        ' Text goes to bytes through code page 1252, so characters outside that code page do not
        ' come back from DecodeBase64 unchanged; any error leaves the result Nothing.
        On Error Resume Next
        Dim b() As Byte
        b = StringToBytes(str)
        ' InsertLineBreaks splits the output into lines of 76 characters; Convert.FromBase64String
        ' skips that white space, so DecodeBase64 reads it back.
        EncodeBase64 = Convert.ToBase64String(b, Base64FormattingOptions.InsertLineBreaks)

    End Function

    ''' <summary>
    ''' Byte overload: encodes the bytes as given with no code page step, using the same
    ''' 76-character line breaks.
    ''' </summary>
    Public Function EncodeBase64(ByVal str As Byte()) As String

        On Error Resume Next
        EncodeBase64 = Convert.ToBase64String(str, Base64FormattingOptions.InsertLineBreaks)

    End Function

    'Base64 decode function
    Public Function DecodeBase64(ByVal str As String) As String

        ' Malformed Base64 makes FromBase64String fail, b stays Nothing, and the error skipped
        ' inside BytesToString makes the result Nothing as well.
        On Error Resume Next
        Dim b() As Byte
        b = Convert.FromBase64String(str)
        DecodeBase64 = BytesToString(b)

    End Function


    ''' <summary>
    ''' Code page 1252 is a single-byte encoding, so the string has exactly one character per input
    ''' byte; compression and Base64 helpers rely on this to hold binary data in a String.
    ''' </summary>
    Public Function BytesToString(ByVal ba() As Byte) As String
        On Error Resume Next
        Dim enc As System.Text.Encoding
        enc = System.Text.Encoding.GetEncoding(1252)
        Return enc.GetString(ba)
    End Function


    ''' <summary>
    ''' Inverse of BytesToString: one byte per character through code page 1252, so the result
    ''' length equals the string length.
    ''' </summary>
    Public Function StringToBytes(ByVal str As String) As Byte()
        On Error Resume Next
        Dim enc As System.Text.Encoding
        enc = System.Text.Encoding.GetEncoding(1252)
        Return enc.GetBytes(str)
    End Function


#End Region

#Region "Read/Write File Functions"
    ''' <summary>
    ''' Returns False on any exception and then leaves contents as it was. Binary mode uses
    ''' Encoding.Default, the platform default rather than the fixed 1252 of BytesToString, so the
    ''' two read paths can decode the same bytes differently.
    ''' </summary>
    Public Function Read_File(ByRef fname As String, ByRef contents As String, Optional ByVal mode As enumfilemode = enumfilemode.binarymode) As Boolean
        Try
            If mode = enumfilemode.binarymode Then
                contents = System.Text.Encoding.Default.GetString(My.Computer.FileSystem.ReadAllBytes(fname))
            Else
                ' ReadAllText with UTF-8 drops a leading byte order mark, if any, from the text.
                contents = My.Computer.FileSystem.ReadAllText(fname, System.Text.Encoding.UTF8)
            End If
            Return True
        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Opens with FileShare.ReadWrite so a file another process still holds open for writing can be
    ''' read. The size comes from FileLen by name and the whole file is read in one Read call; the
    ''' text is then decoded through code page 1252.
    ''' </summary>
    Public Function Read_File_Shared(ByVal filename As String, ByRef contents As String) As Boolean

        Dim buffer() As Byte
        Dim flen As Integer
        Dim myFile As FileStream

        Try

            myFile = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            flen = FileLen(filename)
            ' For an empty file flen is 0, ReDim gives a zero-length array and contents becomes an
            ' empty string.
            ReDim buffer(flen - 1)
            myFile.Read(buffer, 0, flen)
            myFile.Close()
            contents = BytesToString(buffer)
            Read_File_Shared = True

        Catch
            Read_File_Shared = False

        End Try

    End Function

    ''' <summary>
    ''' Same shared-read approach as the string overload, but hands back the raw bytes with no
    ''' decoding.
    ''' </summary>
    Public Function Read_File_Shared(ByVal filename As String, ByRef contents() As Byte) As Boolean

        Dim flen As Integer
        Dim myFile As FileStream

        Try
            myFile = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            flen = FileLen(filename)
            ReDim contents(flen - 1)
            myFile.Read(contents, 0, flen)
            myFile.Close()
            Read_File_Shared = True

        Catch
            Read_File_Shared = False

        End Try

    End Function


    ''' <summary>
    ''' Overwrites the file (append False). The mode must match the one later given to Read_File, or
    ''' non-ASCII characters are decoded with a different encoding than they were written with.
    ''' </summary>
    Public Function Write_File(ByRef fname As String, ByRef contents As String, Optional ByVal mode As enumfilemode = enumfilemode.binarymode) As Boolean
        Try
            If mode = enumfilemode.binarymode Then
                My.Computer.FileSystem.WriteAllBytes(fname, System.Text.Encoding.Default.GetBytes(contents), False)
            Else
                My.Computer.FileSystem.WriteAllText(fname, contents, False, System.Text.Encoding.UTF8)
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one entry of the form time, assembly name in brackets, then msg; no line break is
    ''' added, so callers include one in msg to keep entries apart. With the default empty path the
    ''' target is "\debug", rooted at the current drive. All errors are skipped.
    ''' </summary>
    Public Sub Debug_Log(ByRef msg As String, Optional ByVal path As String = "", Optional ByRef Filename As String = "debug")
        On Error Resume Next
        My.Computer.FileSystem.WriteAllText(path & "\" & Filename, Now & " (" & My.Application.Info.AssemblyName & ") - " & msg, True)
    End Sub


#End Region


#Region "Compression Functions"
    ''' <summary>
    ''' Compresses the code page 1252 bytes of the text and maps the compressed bytes back to a
    ''' String, one character per byte; DecompressString with the same gzip flag reverses it.
    ''' </summary>
    Public Function CompressString(ByVal TheString As String, Optional ByVal gzip As Boolean = False, Optional ByVal compression As Integer = 15) As String
        On Error Resume Next
        Return BytesToString(CompressToBytes(TheString, gzip, compression))
    End Function
    ''' <summary>
    ''' Same as CompressString but returns the compressed bytes without mapping them to text.
    ''' </summary>
    Public Function CompressToBytes(ByVal TheString As String, Optional ByVal gzip As Boolean = False, Optional ByVal compression As Integer = 15) As Byte()
        CompressToBytes = CompressBytes(StringToBytes(TheString), gzip, compression)
    End Function

    ''' <summary>
    ''' The gzip flag picks the container: GZipStream writes the gzip format, otherwise
    ''' ZOutputStream writes a zlib stream at level 9. DecompressBytes must be called with the same
    ''' flag to read the result.
    ''' </summary>
    Public Function CompressBytes(ByVal TheString() As Byte, Optional ByVal gzip As Boolean = False, Optional ByVal compression As Integer = 9) As Byte()
        Try
            Dim newStream As System.IO.MemoryStream = New System.IO.MemoryStream

            If gzip Then
                ' Compression is .NET GZipStream
                Dim newZipStream As System.IO.Compression.GZipStream = New GZipStream(newStream, System.IO.Compression.CompressionMode.Compress)

                ' Close flushes the final compressed block into newStream; ToArray after it still
                ' works on a closed MemoryStream, so the order Write, Close, ToArray is required
                ' to get complete output.
                newZipStream.Write(TheString, 0, TheString.Length)
                newZipStream.Close()

            Else
                ' Compression is Zlib ZOutputStream
                Dim newZipStream As ZOutputStream = New ZOutputStream(newStream, 9)

                newZipStream.Write(TheString, 0, TheString.Length)
                newZipStream.Close()

            End If
            ' Return Result
            Return newStream.ToArray()
        Catch
            ' Any failure, including a Nothing input, gives Nothing instead of an exception.
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Inverse of CompressString: text to 1252 bytes, decompress, bytes back to text through 1252.
    ''' </summary>
    Public Function DecompressString(ByVal TheString As String, Optional ByVal gzip As Boolean = False) As String
        Dim ts() As Byte
        ts = StringToBytes(TheString)
        DecompressString = BytesToString(DecompressBytes(ts, gzip))
    End Function

    ''' <summary>
    ''' Has no error handling, so corrupt or mismatched input throws to the caller.
    ''' </summary>
    Public Function DecompressBytes(ByRef TheString() As Byte, Optional ByRef gzip As Boolean = False) As Byte()
        Dim newStream As System.IO.MemoryStream = New System.IO.MemoryStream

        If gzip Then
            ' Decompression is .NET GZipStream
            Dim newZipStream As GZipStream = New GZipStream(New System.IO.MemoryStream(TheString), CompressionMode.Decompress)

            ' The gzip path wraps the input in its own MemoryStream and copies the decompressed
            ' output into newStream.
            newZipStream.CopyTo(newStream)
            newZipStream.Close()

        Else
            ' Decompression is Zlib ZOutputStream
            Dim newZipStream As ZOutputStream = New ZOutputStream(newStream)

            ' A ZOutputStream built without a level inflates what is written to it, the inverse of
            ' the level-9 stream in CompressBytes; Close flushes the last output before ToArray.
            newZipStream.Write(TheString, 0, TheString.Length)
            newZipStream.Close()
        End If
        ' Return Result
        Return newStream.ToArray()
    End Function

#End Region

#Region "UTF8 String Functions"
    ''' <summary>
    ''' 65001 is the Windows code page number for UTF-8.
    ''' </summary>
    Public Const CP_UTF8 As Integer = 65001

    ''' <summary>
    ''' Takes a String whose characters are raw bytes (as BytesToString makes them) and decodes
    ''' those bytes as UTF-8. For example the two characters "Ã©" are bytes C3 A9 and come back as
    ''' "é".
    ''' </summary>
    Public Function UTF8ToUTF16(ByVal src As String, Optional ByVal codepage As Integer = CP_UTF8) As String
        On Error Resume Next
        Return UTF8ToUTF16(StringToBytes(src), codepage)
    End Function


    ''' <summary>
    ''' Decodes the bytes with the given code page and drops a leading byte order mark, which
    ''' GetString keeps as the first character.
    ''' </summary>
    Public Function UTF8ToUTF16(ByVal src() As Byte, Optional ByVal codepage As Integer = CP_UTF8) As String
        On Error Resume Next

        Dim rc As String
        Dim x As Integer
        Dim y As Integer

        If src.Length = 0 Then Return ""

        rc = System.Text.Encoding.GetEncoding(codepage).GetString(src)

        ' 65279 is U+FEFF; when the first character is a mark, x becomes 2 so Mid starts after it.
        Select Case AscW(Left(rc, 1))
            Case 65279              'utf 16 BOM
                x = 2
            Case 65535              'also utf 16 BOM
                x = 2
            Case Else
                x = 1
        End Select

        ' y is the count of characters from x to the end: with a BOM and five characters, x = 2
        ' and y = 4, giving characters 2 to 5; without one, x = 1 and y is the full length.
        y = rc.Length - x + 1
        Return Mid(rc, x, y)

    End Function

    ''' <summary>
    ''' Inverse of the String overload of UTF8ToUTF16: encodes the text as UTF-8 and returns each
    ''' byte as one character, so "é" becomes two characters.
    ''' </summary>
    Public Function UTF16ToUTF8(ByVal src As String, Optional ByVal codepage As Integer = CP_UTF8) As String
        On Error Resume Next
        Return BytesToString(System.Text.Encoding.GetEncoding(codepage).GetBytes(src))
    End Function

#End Region

    'Translation tables; support the translation of tags inside a translatable string
    Public Function XLate(ByRef s As String, Optional ByRef notrim As Boolean = False, Optional ByRef lang As String = "", Optional ByRef variation As Integer = 0, Optional ByVal LanguageXML As String = "") As String
        ' Trims to the run between the first and last letter or digit, replaces each ~~tag~~ pair
        ' with a numbered placeholder, and looks the result up as an element name in LanguageXML.
        ' The translation gets the trimmed edges and the tag texts put back; with no translation
        ' the input is returned with every ~~ removed. Example: "Open ~~file~~." gives key "Open
        ' (1)." and tag "file"; a translation "Ouvrir (1)." becomes "Ouvrir file.".
        On Error Resume Next
        Dim tagdecode() As String
        Dim i As Integer
        Dim k As Integer, h As Integer
        Dim e As String
        Dim t As String, q As Integer, n As Integer
        Dim l As Integer
        Dim v3 As String

        If s = "" Then Return s             ' always ok!

        n = 1
        l = Len(s)

        If Not notrim Then
            ' Leading scan stops at a letter, digit or "~", so a leading ~~tag~~ is kept in the
            ' key.
            Do While n <= Len(s)                'ignore all leading blanks
                v3 = Mid(s, n, 1)
                If (v3 >= "A" And v3 <= "Z") Or (v3 >= "a" And v3 <= "z") Or (v3 >= "0" And v3 <= "9") Or (v3 = "~") Then Exit Do
                n += 1
            Loop
            ' Trailing scan also keeps "?", "." and "," so sentence punctuation stays part of the
            ' key. When no character qualifies, n passes the end and t below becomes empty.
            Do While l > n
                v3 = Mid(s, l, 1)
                If (v3 >= "A" And v3 <= "Z") Or (v3 >= "a" And v3 <= "z") Or (v3 >= "0" And v3 <= "9") Or (v3 = "?") Or (v3 = ".") Or (v3 = ",") Or (v3 = "~") Then Exit Do
                l -= 1
            Loop
        End If

        t = Mid(s, n, l - n + 1)        'we have a string to process
        If t = "" Then GoTo fini        'nothing but blanks; assume forgotten translation, so return string stripped of ~~

        i = 0
        Do While True
            ' Only complete pairs are replaced; a lone ~~ ends the loop and stays in the key as
            ' written.
            k = InStr(1, t, "~~", CompareMethod.Binary)          'get property tag
            If k = 0 Then Exit Do
            q = InStr(k + 2, t, "~~", CompareMethod.Binary)
            If q = 0 Then Exit Do

            ReDim Preserve tagdecode(i)
            tagdecode(i) = Mid(t, k + 2, q - k - 2)
            ' Tags become "(1)", "(2)" and so on in order, so the translation must carry the same
            ' placeholders for the tag texts to return; the tag text itself is not translated.
            t = Left(t, k - 1) + "(" + (i + 1).ToString + ")" + Mid(t, q + 2)       'replace tags by numbers

            i += 1
        Loop

        ' ParseXML matches the key without regard to case. With notrim set a key ending in a space
        ' would switch ParseXML to its looser matching, since it tests the last character of the
        ' name.
        e = ParseXML(t, LanguageXML)
        If e = "" Then GoTo fini

        ' Characters cut off by the trimming (before n and after l) are restored around the
        ' translation.
        e = Left(s, n - 1) + e + Mid(s, l + 1)      'leading and trailing blanks re-added

        ' Placeholders are replaced in ascending order, so "(1)" is handled before "(10)"; a tag
        ' whose text itself contains "(n)" can be altered by a later pass.
        For h = 1 To i
            e = Replace(e, "(" + h.ToString + ")", tagdecode(h - 1))
        Next

        Return e

fini:
        e = Replace(s, "~~", "")        'strip all signs without a decent translation (forgotten?)
        Return e
    End Function

#Region "Application Specific"

    ''' <summary>
    ''' LCType values for GetLocaleInfo: the default ANSI code page and the language id.
    ''' </summary>
    Private Const LOCALE_IDEFAULTANSICODEPAGE As Short = 4100
    Private Const LOCALE_ILANGUAGE As Short = 1

    ''' <summary>
    ''' Filled by SetCodePage; they stay 0 until it has run.
    ''' </summary>
    Public CurrentCodePage As Integer
    Public CurrentLangId As Integer
    Public regcounter As Integer

    ''' <summary>
    ''' Queries the thread locale through the ANSI GetLocaleInfo, which writes its answer into a
    ''' fixed 50-character buffer padded with Nul characters.
    ''' </summary>
    Public Sub SetCodePage()
        'hack - there is no reliable way to get the langid
        On Error Resume Next
        Dim i As Integer

        Dim cp As String
        Dim langid As String
        cp = New String(Chr(0), 50)
        i = GetLocaleInfo(GetThreadLocale, LOCALE_IDEFAULTANSICODEPAGE, cp, Len(cp))
        ' Val reads the leading digits and stops at the first Nul, so "1252" followed by padding
        ' gives 1252; an unreadable answer gives 0 and the fallback below.
        CurrentCodePage = Val(cp)
        If CurrentCodePage = 0 Then CurrentCodePage = 28591         'hardcoded western

        langid = New String(Chr(0), 50)
        i = GetLocaleInfo(GetThreadLocale, LOCALE_ILANGUAGE, langid, Len(langid))
        ' The language id comes back as hexadecimal digits, so "&h" is prefixed before conversion;
        ' an error is skipped and leaves the previous value, and a zero value falls back to 1033.
        CurrentLangId = Convert.ToInt32(CDec("&h" & langid))
        If CurrentLangId = 0 Then CurrentLangId = 1033              'hardcoded english
    End Sub


#End Region

    ''' <summary>
    ''' A temporary RichTextBox turns the plain text into RTF through its Text and Rtf properties
    ''' and is disposed straight away.
    ''' </summary>
    Function TextToRTF(ByVal src As String, Optional ByRef forcefont As String = "") As String
        Dim rtfbox As Windows.Forms.RichTextBox
        rtfbox = New Windows.Forms.RichTextBox
        rtfbox.Text = src
        TextToRTF = rtfbox.Rtf
        rtfbox.Dispose()
    End Function

    ''' <summary>
    ''' Loads RTF into a temporary RichTextBox and reads back its plain text, returning an empty
    ''' string if the RTF is rejected.
    ''' </summary>
    Function RTFToText(ByVal src As String) As String
        Dim src2 As String
        Dim rtfbox As RichTextBox
        rtfbox = New RichTextBox
        Try
            If InStr(1, src, "{\header", CompareMethod.Text) > 0 Then       'kludge for win98; could kill normal headers in case of ondemand rendering
                src = Replace(src, "{\header", "{\par", 1, -1, CompareMethod.Text)
            End If

            rtfbox.WordWrap = False
            rtfbox.Multiline = True
            rtfbox.Rtf = src
            ' LF becomes CRLF, and each tab and each run of four spaces becomes a line break as
            ' well, so "a" tab "b" comes out on two lines.
            src2 = Replace(Replace(Replace(rtfbox.Text, vbLf, vbNewLine), vbTab, vbCrLf), "    ", vbCrLf)
            RTFToText = src2
        Catch
            RTFToText = ""
        Finally
            rtfbox.Clear()
            rtfbox.Dispose()        'kludge: richtextbox cause memory leakage in some gdi handles
        End Try
    End Function


    Function Seperate_Email(ByRef emails As String, Optional ByRef parse_only_email As Boolean = True) As String
        On Error GoTo fini   'Faulty email are replaced by empty string

        Dim sepstrings() As String
        Dim index As Integer
        Dim slen As Integer
        Dim m As Integer
        Dim h As Integer
        Dim stmp As String
        Dim x As Integer
        Dim v2 As String
        Dim v4 As String

        Seperate_Email = ""

        sepstrings = Split(Replace(Replace(Replace(Replace(emails, ";", ","), vbCr, ","), vbLf, ","), """", " "), ",")

        For x = 0 To UBound(sepstrings)           'order does matter!!
            If sepstrings(x) <> "" Then
                slen = Len(sepstrings(x))
                index = InStr(1, sepstrings(x), "@", CompareMethod.Binary)
                If index > 0 Then
                    m = index
                    h = m
                    ' Walks left from the "@" to a delimiter and steps back onto the character
                    ' after it; with no delimiter m stops at 1, the start of the piece.
                    Do While m > 1
                        m -= 1
                        stmp = Mid(sepstrings(x), m, 1)
                        Select Case stmp
                            Case " ", "<", "(", "[", vbTab
                                m += 1
                                Exit Do
                        End Select
                    Loop

                    ' Walks right to the character before the next delimiter, or to the end of the
                    ' piece.
                    Do While h < slen
                        h += 1
                        v2 = Mid(sepstrings(x), h, 1)
                        Select Case v2
                            Case " ", ">", ")", "]", vbTab
                                h -= 1
                                Exit Do
                        End Select
                    Loop

                    Dim v1 As Object
                    v1 = IIf(Seperate_Email = "", "", Seperate_Email & ",")
                    v4 = Mid(sepstrings(x), m, h - m + 1)
                    Seperate_Email = v1 & TrimChar(v4, "'")
                ElseIf Not parse_only_email Then        'not email but ?????
                    Dim v5 As Object
                    v5 = IIf(Seperate_Email = "", "", Seperate_Email & ",")
                    Dim v6 As String
                    v6 = sepstrings(x)
                    Seperate_Email = v5 & Trim(TrimChar(v6, "'"))
                End If
            End If
        Next

fini:
        Exit Function
    End Function


    ''' <summary>
    ''' Removes every repeat of trimchars from both ends; the test compares one character, so only a
    ''' one-character trimchars ever trims.
    ''' </summary>
    Function TrimChar(ByVal expr As String, ByRef trimchars As String) As String
        On Error Resume Next
        Do While Left(expr, 1) = trimchars
            expr = Mid(expr, 2)
        Loop

        Do While Right(expr, 1) = trimchars
            expr = Left(expr, Len(expr) - 1)
        Loop
        Return expr
    End Function

#Region "Drive / Path Functions"

    ''' <summary>
    ''' Removes a single trailing backslash only, so "C:\temp\\" becomes "C:\temp\".
    ''' </summary>
    Function CheckPath(ByRef PathName As String) As String
        'check existence of trailing '\' and remove it
        On Error Resume Next

        If Right$(PathName, 1) = "\" Then
            CheckPath = Left$(PathName, Len(PathName) - 1)
        Else
            CheckPath = PathName
        End If
    End Function

    ''' <summary>
    ''' GetWindowsDirectory returns the count of characters copied, so Left cuts the buffer at that
    ''' length before a backslash is ensured.
    ''' </summary>
    Function GetWindowsDir() As String
        'get windows dir path and append a '\' if missing

        On Error Resume Next

        Dim wd As String
        Dim le As Integer

        wd = New String(Chr(0), 145)
        le = GetWindowsDirectory(wd, 145)
        wd = Left(wd, le)
        If Right(wd, 1) <> "\" Then GetWindowsDir = wd & "\" Else GetWindowsDir = wd

    End Function

    ''' <summary>
    ''' GetTempPath ends in a backslash and CheckPath removes it, so unlike GetWindowsDir the result
    ''' has no trailing separator.
    ''' </summary>
    Function GetTempDir() As String
        On Error Resume Next
        Return CheckPath(Path.GetTempPath())
    End Function

    ''' <summary>
    ''' CreateDirectory also creates missing parent folders and succeeds when the folder already
    ''' exists.
    ''' </summary>
    Function MkDir(ByVal directoryname As String) As Boolean
        Try
            IO.Directory.CreateDirectory(directoryname)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' File.Delete does not fail for a missing file in an existing folder, so True does not prove a
    ''' file was there.
    ''' </summary>
    Function Kill(ByVal pathname As String) As Boolean
        Try
            IO.File.Delete(pathname)
            Return True
        Catch
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' OADate counts days as a Double; times 100000 gives units of 0.864 seconds (86400 / 100000),
    ''' so a difference of 1 between two calls is about 0.864 seconds.
    ''' </summary>
    Function Timer_Ticks()
        On Error Resume Next
        Dim current_time As DateTime
        current_time = Now
        Timer_Ticks = Val(current_time.ToOADate * 100000)
        Exit Function
    End Function

    ''' <summary>
    ''' One entity rule for StripHTML: name is the text after "&amp;" including the ";", and
    ''' replacewith is what is written in its place.
    ''' </summary>
    Private Structure REPLACEIT
        Dim name As String
        Dim replacewith As String
    End Structure


    ''' <summary>
    ''' Converts HTML to plain text in one pass. InTag counts open tags and TitleTag counts the
    ''' depth inside elements whose whole content is dropped (TITLE, SCRIPT, STYLE and the like).
    ''' Text is copied only while both are zero.
    ''' </summary>
    Public Function StripHTML(ByVal src As String, Optional ByVal blRemoveNBSP As Boolean = False) As String
        Dim i As Integer
        Dim length As UInteger
        Dim InTag As Integer
        Dim sb As StringBuilder
        Dim TitleTag As Integer
        ' Static, so the table is built on the first call and reused by later calls; its size is
        ' HTML_REPLACEMENTS and the fills below use indices 0 to 13.
        Static replIT() As REPLACEIT = Nothing

        Dim ii As Integer

        sb = New StringBuilder

        Try
            If replIT Is Nothing Then
                ReDim replIT(HTML_REPLACEMENTS - 1)
                replIT(0).name = "amp;"
                replIT(0).replacewith = "&"
                replIT(1).name = "quot;"
                replIT(1).replacewith = """"
                replIT(2).name = "nbsp;"
                replIT(2).replacewith = " "
                replIT(3).name = "szlig;"
                replIT(3).replacewith = "beta"
                replIT(4).name = "#173;"
                replIT(4).replacewith = "-"
                replIT(5).name = "#189;"
                replIT(5).replacewith = "1/2"
                replIT(6).name = "#163;"
                replIT(6).replacewith = ChrW(163)
                replIT(7).name = "acute;"
                replIT(7).replacewith = ""
                replIT(8).name = "grave;"
                replIT(8).replacewith = ""
                replIT(9).name = "uml;"
                replIT(9).replacewith = ""
                replIT(10).name = "tilde;"
                replIT(10).replacewith = "~"
                replIT(11).name = "slash;"
                replIT(11).replacewith = "/"
                replIT(12).name = "ring;"
                replIT(12).replacewith = ""
                replIT(13).name = "#9;"
                replIT(13).replacewith = vbTab
            End If

            ' Index is 0-based into src; the entity branch below advances i itself to skip decoded
            ' text.
            For i = 0 To Len(src) - 1
                If src(i) = "<"c Then
                    If (TitleTag < 1) Then
                        ' A "<" followed by a space does not open a tag, so "a < b" keeps " b";
                        ' the "<" itself is never copied.
                        If i + 1 < Len(src) AndAlso src(i + 1) <> " "c Then
                            InTag += 1
                        End If
                    End If
                    ' Tests are case-insensitive prefix matches on the text after "<". The opening
                    ' tag of a dropped element also raised InTag above, and its closing "</SCRIPT"
                    ' is read after TitleTag returns to 0, so the final ">" clears InTag;
                    ' "<script>x</script>y" gives "y".
                    If (String.Compare(src, i + 1, "TITLE", 0, 5, True) = 0) Then
                        TitleTag += 1
                    ElseIf (String.Compare(src, i + 1, "/TITLE", 0, 6, True) = 0) Then
                        TitleTag -= 1
                    ElseIf (String.Compare(src, i + 1, "XML", 0, 3, True) = 0) Then
                        TitleTag += 1
                    ElseIf (String.Compare(src, i + 1, "/XML", 0, 4, True) = 0) Then
                        TitleTag -= 1
                    ElseIf (String.Compare(src, i + 1, "SCRIPT", 0, 6, True) = 0) Then
                        TitleTag += 1
                    ElseIf (String.Compare(src, i + 1, "/SCRIPT", 0, 7, True) = 0) Then
                        TitleTag -= 1
                    ElseIf (String.Compare(src, i + 1, "NOSCRIPT", 0, 8, True) = 0) Then
                        TitleTag += 1
                    ElseIf (String.Compare(src, i + 1, "/NOSCRIPT", 0, 9, True) = 0) Then
                        TitleTag -= 1
                    ElseIf (String.Compare(src, i + 1, "NOFRAMES", 0, 8, True) = 0) Then
                        TitleTag += 1
                    ElseIf (String.Compare(src, i + 1, "/NOFRAMES", 0, 9, True) = 0) Then
                        TitleTag -= 1
                    ElseIf (String.Compare(src, i + 1, "COMMENT", 0, 7, True) = 0) Then
                        TitleTag += 1
                    ElseIf (String.Compare(src, i + 1, "/COMMENT", 0, 8, True) = 0) Then
                        TitleTag -= 1
                    ElseIf (String.Compare(src, i + 1, "IFRAME", 0, 6, True) = 0) Then
                        TitleTag += 1
                    ElseIf (String.Compare(src, i + 1, "/IFRAME", 0, 7, True) = 0) Then
                        TitleTag -= 1
                    ElseIf (String.Compare(src, i + 1, "STYLE", 0, 5, True) = 0) Then
                        TitleTag += 1
                    ElseIf (String.Compare(src, i + 1, "/STYLE", 0, 6, True) = 0) Then
                        TitleTag -= 1
                    ElseIf (String.Compare(src, i + 1, "APPLET", 0, 6, True) = 0) Then
                        TitleTag += 1
                    ElseIf (String.Compare(src, i + 1, "/APPLET", 0, 7, True) = 0) Then
                        TitleTag -= 1
                    ElseIf (String.Compare(src, i + 1, "OBJECT", 0, 6, True) = 0) Then
                        TitleTag += 1
                    ElseIf (String.Compare(src, i + 1, "/OBJECT", 0, 7, True) = 0) Then
                        TitleTag -= 1
                    ElseIf (String.Compare(src, i + 1, "/TD", 0, 3, True) = 0) Then
                        sb.Append(" "c)                                             ' table item
                    ElseIf (String.Compare(src, i + 1, "/TR", 0, 3, True) = 0) Then
                        sb.Append(vbCrLf)                                             ' table row
                    ElseIf (String.Compare(src, i + 1, "BR", 0, 2, True) = 0) Then
                        sb.Append(vbCrLf)                                             ' linebreak
                    ElseIf (String.Compare(src, i + 1, "ADDRESS", 0, 7, True) = 0) Then
                        sb.Append(vbCrLf)                                             ' address 
                    ElseIf (String.Compare(src, i + 1, "CENTER", 0, 6, True) = 0) Then
                        sb.Append(vbCrLf)                                             ' center 
                    ElseIf (String.Compare(src, i + 1, "BLOCKQUOTE", 0, 10, True) = 0) Then
                        sb.Append(vbCrLf)                                             ' quote 
                    ElseIf (String.Compare(src, i + 1, "DD", 0, 2, True) = 0) Then
                        sb.Append(vbCrLf)                                             ' definition 
                    ElseIf (String.Compare(src, i + 1, "DIR", 0, 3, True) = 0) Then
                        sb.Append(vbCrLf)                                             ' dir 
                    ElseIf (String.Compare(src, i + 1, "DIV", 0, 3, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "DL", 0, 2, True) = 0) Then
                        sb.Append(vbCrLf)                                             ' definition list 
                    ElseIf (String.Compare(src, i + 1, "DT", 0, 2, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "FORM", 0, 4, True) = 0) Then
                        sb.Append(vbCrLf)                                             ' formulier?
                    ElseIf (String.Compare(src, i + 1, "HR", 0, 2, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "LI", 0, 2, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "LISTING", 0, 7, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "MENU", 0, 4, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "OL", 0, 2, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "P ", 0, 2, True) = 0) Then
                        sb.Append(vbCrLf)                                             ' paragraaf
                    ElseIf (String.Compare(src, i + 1, "P>", 0, 2, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "/P>", 0, 3, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "PLAINTEXT", 0, 9, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "PRE", 0, 3, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "UL", 0, 2, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf (String.Compare(src, i + 1, "XMP", 0, 3, True) = 0) Then
                        sb.Append(vbCrLf)
                    ElseIf ((String.Compare(src, i + 1, "/H", 0, 2, True) = 0) AndAlso (i + 3 < Len(src)) AndAlso (src(i + 3) >= "0"c) AndAlso (src(i + 3) <= "9"c)) Then                ' kop 
                        sb.Append(vbCrLf)
                    End If
                Else
                    ' Inside a dropped element every character is discarded, including '>', so
                    ' InTag is not reset there.
                    If (TitleTag > 0) Then
                        ' do nothing
                    ElseIf (src(i) = ">"c) Then
                        ' A '>' ends the tag only when the character before it is not a space. It
                        ' resets InTag to 0 instead of decrementing it, so any run of opened tags
                        ' closes at once.
                        If i > 0 Then
                            If src(i - 1) <> " "c Then
                                InTag = 0                                                          'tags zouden geen spaties mogen bevatten 
                            End If
                        End If
                    Else
                        ' Entities are decoded only in copied text. The table is searched in order
                        ' by case-insensitive prefix; if nothing matches the loop leaves ii equal
                        ' to HTML_REPLACEMENTS, the test below fails, and the "&" is copied as a
                        ' literal character.
                        If (src(i) = "&"c) AndAlso (InTag = 0) AndAlso (TitleTag = 0) Then
                            For ii = 0 To HTML_REPLACEMENTS - 1
                                If (String.Compare(src, i + 1, replIT(ii).name, 0, Len(replIT(ii).name), True) = 0) Then
                                    sb.Append(replIT(ii).replacewith)
                                    length += Len(replIT(ii).replacewith)
                                    ' Moves onto the ';'; the For loop's own step then moves past
                                    ' it. For "&amp;" the index goes from '&' by 4 to ';', and
                                    ' Next lands after it.
                                    i += Len(replIT(ii).name)
                                    Exit For
                                End If
                            Next
                            ' A decoded entity is complete, so the rest of this pass is skipped.
                            If (ii < HTML_REPLACEMENTS) Then Continue For
                        End If
                        If (InTag < 1) AndAlso (TitleTag < 1) Then
                            ' LF is dropped and CR becomes one space. length grows only when an
                            ' entity is decoded, so before the first decoded entity every CR adds
                            ' a space without checking the previous character.
                            If (src(i) <> Microsoft.VisualBasic.vbCr) AndAlso (src(i) <> Microsoft.VisualBasic.vbLf) Then
                                sb.Append(src(i))
                            ElseIf (src(i) = vbCr) Then
                                If length > 0 Then
                                    If (sb(sb.Length - 1) <> " ") Then
                                        sb.Append(" "c)
                                    End If
                                Else
                                    sb.Append(" "c)
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' Only a literal "&nbsp;" left in the output is replaced here, such as one produced by
            ' decoding "&amp;nbsp;".
            If blRemoveNBSP Then
                StripHTML = Replace(sb.ToString, "&nbsp;", " ")
            Else
                StripHTML = sb.ToString
            End If
        Catch
            ' Any exception makes the whole result empty.
            StripHTML = ""
        Finally
            sb = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Field layout of the Win32 MSG structure, passed by reference to PeekMessage,
    ''' TranslateMessage and DispatchMessage.
    ''' </summary>
    Public Structure MSG
        Dim hwnd As IntPtr
        Dim message As UInteger
        Dim wParam As IntPtr
        Dim lParam As IntPtr
        Dim time As UInteger
        Dim pt As System.Drawing.Point
    End Structure
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer


    Declare Function GetThreadLocale Lib "kernel32.dll" () As Integer
    ''' <summary>
    ''' ANSI variant: the answer is written into the caller's pre-sized String buffer.
    ''' </summary>
    Declare Function GetLocaleInfo Lib "kernel32.dll" Alias "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer


    Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer


    ''' <summary>
    ''' lpData is ByRef Integer, so the address of the 32-bit value goes to the API, matching cbData
    ''' of 4 for a REG_DWORD.
    ''' </summary>
    Private Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpData As Integer, ByVal cbData As Integer) As Integer
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Private Const READ_CONTROL As Integer = &H20000
    Private Const KEY_QUERY_VALUE As Integer = &H1
    Private Const KEY_SET_VALUE As Integer = &H2
    Private Const KEY_CREATE_SUB_KEY As Integer = &H4
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Private Const KEY_NOTIFY As Integer = &H10
    Private Const KEY_CREATE_LINK As Integer = &H20
    Private Const KEY_ALL_ACCESS As Double = KEY_QUERY_VALUE + KEY_SET_VALUE + KEY_CREATE_SUB_KEY + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + KEY_CREATE_LINK + READ_CONTROL
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Private Const ERROR_SUCCESS As Short = 0
    Private Const REG_SZ As Short = 1                         'Unicode nul terminated string
    Private Const REG_DWORD As Short = 4

    ''' <summary>
    ''' Opens an existing key with set-value access only, so a missing key returns False rather than
    ''' being created. SubKeyRef is passed as the value name, and KeyVal is stored as REG_DWORD.
    ''' RegCloseKey is called on both paths.
    ''' </summary>
    Function SetKeyValueLong(ByRef KeyRoot As Integer, ByRef KeyName As String, ByRef SubKeyRef As String, ByRef KeyVal As Integer) As Boolean
        Dim i As Integer
        Dim lValueType As Integer
        Dim lResult As Integer
        Dim hKey As Integer
        Dim lValueLength As Integer
        i = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_SET_VALUE, hKey)
        If i <> ERROR_SUCCESS Then
            SetKeyValueLong = False
        Else
            lValueLength = 4
            lValueType = REG_DWORD
            lResult = RegSetValueExLong(hKey, SubKeyRef, 0, lValueType, KeyVal, lValueLength)
            If lResult <> ERROR_SUCCESS Then
                SetKeyValueLong = False
            Else
                SetKeyValueLong = True
            End If
        End If
        i = RegCloseKey(hKey)
    End Function

    Private m_clipboardtext As String

    ''' <summary>
    ''' PM_REMOVE and WM_PAINT serve DoEvents; HTML_REPLACEMENTS sizes the StripHTML table.
    ''' </summary>
    Const PM_NOYIELD As Integer = &H2
    Const PM_REMOVE As Integer = &H1
    Const HTML_REPLACEMENTS As Integer = 14
    Const WM_PAINT As Integer = &HF

    ''' <summary>
    ''' The trailing space switches ParseXML to its attribute-tolerant search, so "&lt;form
    ''' id=1&gt;" is found for "form" while "&lt;forms&gt;" is skipped.
    ''' </summary>
    Public Function ParseXMLEx(ByVal fieldname As String, ByVal apstring As String, Optional ByVal UseIfMissing As String = "", Optional ByVal strattribute As String = "") As String
        'allow xml parser to investigate also tag names with same prefix; xlate should never be that loose
        ParseXMLEx = ParseXML(fieldname & " ", apstring, UseIfMissing, strattribute)
    End Function

    ''' <summary>
    ''' Returns the text between the first matching start tag and the next matching end tag,
    ''' case-insensitively, or UseIfMissing when either is absent. With strattribute set it instead
    ''' returns that attribute from the start tag. For "&lt;a&gt;hi&lt;/a&gt;" and name "a", p is 1
    ''' and the text starts at p + 1 + 2 = 4, length 6 - 1 - 1 - 2 = 2, giving "hi".
    ''' </summary>
    Public Function ParseXML(ByVal fieldname As String, ByVal apstring As String, Optional ByVal UseIfMissing As String = "", Optional ByVal strattribute As String = "") As String
        On Error Resume Next
        Dim p As Integer, q As Integer
        Dim v2 As String

        'melding to retrieve attributes
        If strattribute = "" Then
            If Right(fieldname, 1) = " " Then
                'here we allow tags to be unspecified -- used by currenfof == currentform
                fieldname = Trim(fieldname)
                p = 1
                Do
                    p = InStr(p, apstring, "<" & fieldname, CompareMethod.Text)
                    If p = 0 Then GoTo fout
                    ' Checks the character after the name: only ">" or a space accept the match,
                    ' otherwise the search resumes one character later.
                    v2 = Mid(apstring, p + Len(fieldname) + 1, 1)
                    Select Case v2
                        Case ">", " "
                            ' p is moved so that p + name length + 2 lands just after the ">" of
                            ' the start tag, letting the shared Mid below skip any attributes.
                            p = InStr(p, apstring, ">", CompareMethod.Text) - Len(fieldname) - 1
                            Exit Do

                    End Select

                    p += 1
                Loop
            Else
                p = InStr(1, apstring, "<" & fieldname & ">", CompareMethod.Text)
            End If
            If p = 0 Then GoTo fout

            q = InStr(p, apstring, "</" & fieldname & ">", CompareMethod.Text)
            If q = 0 Then GoTo fout
            ParseXML = Mid(apstring, p + Len(fieldname) + 2, q - p - Len(fieldname) - 2)
        Else
            fieldname = Trim(fieldname)
            ' Needs a space after the name, so only a start tag carrying attributes is found; the
            ' slice up to its first ">" goes to Extract_Attribute.
            p = InStr(1, apstring, "<" & fieldname & " ", CompareMethod.Text)
            If p = 0 Then GoTo fout
            q = InStr(p + 1, apstring, ">", CompareMethod.Text)
            If q = 0 Then GoTo fout

            ParseXML = Extract_Attribute(Mid(apstring, p, q - p + 1), strattribute)
        End If
        Exit Function
fout:
        ParseXML = UseIfMissing
    End Function

    ''' <summary>
    ''' Two passes over the start tag: first an unquoted name=value ending at the next space or
    ''' "&gt;", then name="value" ending at the next quote. A quoted match replaces the first
    ''' result. For &lt;f size=10 x=1&gt; and "size" the first pass gives "10".
    ''' </summary>
    Private Function Extract_Attribute(ByVal element As String, ByVal attrib As String) As String
        Dim rc As String
        Dim p As Integer, q As Integer

        rc = ""

        attrib = attrib + "="
        p = InStr(1, element, attrib, CompareMethod.Text)
        If p > 0 Then
            q = InStr(p + Len(attrib) + 1, element, " ", CompareMethod.Text)
            If q = 0 Then q = InStr(p + Len(attrib) + 1, element, ">", CompareMethod.Text)
        End If
        If p > 0 And q > 0 Then rc = Mid(element, p + Len(attrib), q - p - Len(attrib))


        p = 0 : q = 0
        attrib = attrib + """"
        p = InStr(1, element, attrib, CompareMethod.Text)
        If p > 0 Then
            q = InStr(p + Len(attrib) + 1, element, """", CompareMethod.Text)
        End If
        If p > 0 And q > 0 Then rc = Mid(element, p + Len(attrib), q - p - Len(attrib))

        Extract_Attribute = rc
    End Function


    ''' <summary>
    ''' baseurl is used as given and followed by "/editna.exe"; only caid and pcrid are URL-encoded,
    ''' the other query parameters are fixed.
    ''' </summary>
    Public Function BuildCandidateURL(ByVal baseurl As String, ByVal caid As String, ByVal pcrid As String) As String
        BuildCandidateURL = baseurl & "/editna.exe?i1=&i2=" & HttpUtility.UrlEncode(caid) & "&i3=&i4=&i5=&i6=NEWACT&i7=&i8=&i9=&i10=&" & "talvinor-id=" & HttpUtility.UrlEncode(pcrid)
    End Function

    ''' <summary>
    ''' HttpUtility.UrlEncode turns spaces into "+" and escapes other reserved characters.
    ''' </summary>
    Function Killspace(ByVal urlparam As String) As String
        Killspace = HttpUtility.UrlEncode(urlparam)
    End Function

    ''' <summary>
    ''' Guid.ToString gives 36 characters, so with braces the result is 38.
    ''' </summary>
    Function GUIDGen() As String
        GUIDGen = "{" & Guid.NewGuid.ToString & "}"
    End Function

    Function HtmlEncode(ByVal words As String) As String
        Return HttpUtility.HtmlEncode(words)
    End Function

    Function HtmlDecode(ByVal words As String) As String
        Return HttpUtility.HtmlDecode(words)
    End Function

    ''' <summary>
    ''' Swaps the braces for square brackets, so "{...}" becomes "[...]".
    ''' </summary>
    Function EncodeGuid(ByVal g As String) As String
        EncodeGuid = Replace(Replace(g, "}", "]"), "{", "[")
    End Function

    ''' <summary>
    ''' Late-bound walk of a form: its caption and the Text of each control are passed through
    ''' XLate, skipping TextBox, ComboBox and MaskedTextBox whose text is user data. Panels,
    ''' including types derived from Panel, are walked recursively. Each control has its own Try, so
    ''' a control lacking Text or ToolTipText does not stop the rest; an empty translation keeps the
    ''' old text.
    ''' </summary>
    Sub SetLanguage(ByVal langXML As String, ByRef xlateform As Object)
        Dim field As Object
        Dim isatextbox As Boolean
        Dim tooltiptext As String

        Try
            If Len(langXML) = 0 Then Exit Sub

            'translate text of the form
            Try
                tooltiptext = XLate(xlateform.text, False, "", 0, langXML)               'most forms do not have tool tips
                If Len(tooltiptext) > 0 Then xlateform.text = tooltiptext
            Catch

            End Try

            For Each field In xlateform.Controls
                Try
                    isatextbox = False
                    If TypeOf field Is TextBox Then isatextbox = True
                    If TypeOf field Is ComboBox Then isatextbox = True
                    If TypeOf field Is MaskedTextBox Then isatextbox = True

                    If TypeOf field Is Panel Then SetLanguage(langXML, field)
                    If Not isatextbox Then
                        tooltiptext = XLate(field.text, False, "", 0, langXML)
                        If Len(tooltiptext) > 0 Then field.text = tooltiptext
                        field.ToolTipText = ""
                    End If
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' For each item, submenus are translated first through GetMenues, then the item's own text.
    ''' There is no error handling here, so a failure goes to the caller.
    ''' </summary>
    Sub XlateContextMenu(ByVal langXML As String, ByVal contextmenu As Object)
        Dim tooltiptext As String
        Dim menuitem As Windows.Forms.ToolStripItem
        For Each menuitem In contextmenu.Items
            GetMenues(langXML, menuitem)

            Dim tText As String = menuitem.Text
            tooltiptext = XLate(tText, False, "", 0, langXML)
            menuitem.Text = tText
            If Len(tooltiptext) > 0 Then menuitem.Text = tooltiptext
        Next
    End Sub


    ''' <summary>
    ''' Depth-first recursion into DropDownItems; only ToolStripMenuItem has children, so separators
    ''' and other items end the descent. A single Try covers the whole loop, so an exception ends
    ''' the walk of this item's remaining children.
    ''' </summary>
    Sub GetMenues(ByVal langXML As String, ByVal Current As Windows.Forms.ToolStripItem)
        Dim tooltiptext As String
        Dim menuitem As Windows.Forms.ToolStripItem
        Try
            If TypeOf Current Is Windows.Forms.ToolStripMenuItem Then
                For Each menuitem In CType(Current, Windows.Forms.ToolStripMenuItem).DropDownItems
                    GetMenues(langXML, menuitem)

                    Dim tText As String = menuitem.Text
                    tooltiptext = XLate(tText, False, "", 0, langXML)
                    menuitem.Text = tText
                    If Len(tooltiptext) > 0 Then menuitem.Text = tooltiptext
                Next
            End If
        Catch

        End Try
    End Sub

#Region "QP Functions"

    ''' <summary>
    ''' Quoted-printable encoding: codes 33 to 60 and 62 to 126 are copied, "." is always encoded,
    ''' and "=", space, control characters and codes 127 to 255 become "=XX". Characters above 255
    ''' are copied as they are. For example "a=b" becomes "a=3Db".
    ''' </summary>
    Function QPEncode(ByVal inbuf As String) As String
        Dim qpbuffer As StringBuilder
        Dim bytecount As UInteger
        Dim cc As Integer
        Dim x As UInteger

        qpbuffer = New StringBuilder

        If Len(inbuf) = 0 Then Return ""

        bytecount = 0

        For x = 1 To Len(inbuf)
            cc = AscW(Mid(inbuf, x, 1))
            If cc = 46 Then GoTo toencode      '.
            If cc >= 33 And cc <= 60 Then GoTo addit
            If cc >= 62 And cc <= 126 Then GoTo addit
            If cc > 255 Then GoTo addit
            GoTo toencode

addit:
            ' bytecount is the length of the current output line; a literal needs bytecount below
            ' 75, so a line holds at most 75 characters plus the "=" of the soft break, 76 in all.
            If bytecount >= 75 Then
                qpbuffer.Append("=" + vbCrLf)
                bytecount = 0
            End If
            qpbuffer.Append(Mid(inbuf, x, 1))
            bytecount += 1
            Continue For
toencode:      'do encode - always 3 bytes
            ' An encoded triplet needs three places, hence the limit of 73 instead of 75.
            If bytecount >= 73 Then
                qpbuffer.Append("=" + vbCrLf)
                bytecount = 0
            End If
            ' Right with a leading "0" pads single hex digits, so tab (9) becomes "=09".
            qpbuffer.Append("=" + Right("0" + Hex(cc), 2))
            bytecount += 3
        Next

        Return qpbuffer.ToString()
    End Function

#End Region

    ''' <summary>
    ''' Looks for processes with the same name in the same session as this one and returns the Id of
    ''' the last other one found, or 0 when none. Instances in other sessions are ignored. A
    ''' non-zero result shows a warning box when showui is True.
    ''' </summary>
    Public Function CheckForExistingInstance(Optional ByVal showui As Boolean = True) As Integer
        Dim running As Diagnostics.Process()
        Dim current As Diagnostics.Process
        Dim nowRuns As Integer

        running = Diagnostics.Process.GetProcessesByName(Diagnostics.Process.GetCurrentProcess().ProcessName)
        current = Diagnostics.Process.GetCurrentProcess()

        If running.Length > 1 Then
            For nowRuns = 0 To UBound(running)
                If ((Not running(nowRuns).Id = current.Id) And (running(nowRuns).SessionId = current.SessionId)) Then
                    CheckForExistingInstance = running(nowRuns).Id
                End If
            Next
            If CheckForExistingInstance Then
                If (showui) Then
                    System.Windows.Forms.MessageBox.Show("Another Instance of this process is already running", "Multiple Instances Forbidden", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Function

    Public Sub DoEvents(Optional ByVal allow_all_threads As Boolean = True, Optional ByVal supresspaint As Boolean = True)
        ' PeekMessage with a zero handle takes messages for any window of this thread and thread
        ' messages; with -1 it takes only messages with no window. Messages are removed and
        ' dispatched until the queue is empty, or with supresspaint until the first WM_PAINT has
        ' been dispatched, which keeps repeated paint messages from holding the loop.
        Dim winmsg As MSG
        ' While there are messages in the queue
        While PeekMessage(winmsg, If(allow_all_threads, IntPtr.Zero, New IntPtr(-1)), &H0, &H0, PM_REMOVE) <> 0
            ' Save the message id before dispatching
            Dim m As UInt32 = winmsg.message

            TranslateMessage(winmsg)
            DispatchMessage(winmsg)

            Select Case m
                Case WM_PAINT
                    If supresspaint Then Exit While
            End Select

        End While
    End Sub

    ''' <summary>
    ''' SuppressUnmanagedCodeSecurity skips the security stack walk on each call of these pump
    ''' functions.
    ''' </summary>
    <System.Security.SuppressUnmanagedCodeSecurity()>
    Declare Function PeekMessage Lib "user32" Alias "PeekMessageA" (ByRef lpMsg As MSG, ByVal hwnd As IntPtr, ByVal wMsgFilterMin As UInt32, ByVal wMsgFilterMax As UInt32, ByVal wRemoveMsg As UInt32) As Integer
    <System.Security.SuppressUnmanagedCodeSecurity()>
    Declare Function TranslateMessage Lib "user32" Alias "TranslateMessage" (ByRef lpMsg As MSG) As Integer
    <System.Security.SuppressUnmanagedCodeSecurity()>
    Declare Function DispatchMessage Lib "user32" Alias "DispatchMessageA" (ByRef lpMsg As MSG) As Integer

#Region "Clipboard Functions"

    Private Declare Function GetOpenClipboardWindow Lib "user32" Alias "GetOpenClipboardWindow" () As Integer
    Declare Function GetClipboardOwner Lib "user32" Alias "GetClipboardOwner" () As Integer
    Private Declare Function IsChild Lib "user32" Alias "IsChild" (ByVal hWndParent As Integer, ByVal hwnd As Integer) As Integer
    Private Declare Function GetWindowModuleFileName Lib "user32.dll" Alias "GetWindowModuleFileNameA" (ByVal hwnd As Integer, ByVal pszFileName As String, ByVal cchFileNameMax As Integer) As Integer
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function GetParent Lib "user32" Alias "GetParent" (ByVal hwnd As Integer) As Integer
    Private Declare Function GetAncestor Lib "user32.dll" Alias "GetAncestor" (ByVal hwnd As Integer, ByVal gaFlags As Integer) As Integer
    Private Declare Function OpenClipboard Lib "user32" Alias "OpenClipboard" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' Shared clipboard state: runonce limits Store_Clipboard to its first call, holddatobj is the
    ''' object put back when clipdirty is set.
    ''' </summary>
    Public runonce As Boolean
    Public holddatobj As IDataObject
    Public clipdirty As Boolean

    ''' <summary>
    ''' Once runonce is set every later call returns at once; nothing in this module clears it. With
    ''' clipdirty the held object is placed back with copy True. Otherwise, when no window has the
    ''' clipboard open and it has an owner, the owner's process is compared with the process of
    ''' wordhwnd, or this process when wordhwnd is 0. If they match, the current data is placed back
    ''' with copy True so it remains after that process exits. Errors are ignored.
    ''' </summary>
    Public Sub Store_Clipboard(ByVal wordhwnd As Integer)
        Dim Cwindow As IntPtr
        Dim hTmp As Integer
        Dim pType As Integer

        Dim owner As IntPtr
        Dim clipid As Integer
        Dim cOwner As Boolean

        Dim mydat As IDataObject
        clipid = System.Diagnostics.Process.GetCurrentProcess().Id

        If runonce Then Exit Sub
        runonce = True
        Try
            If clipdirty Then
                mydat = Clipboard.GetDataObject()        'nested clipboards are ok

                Clipboard.SetDataObject(holddatobj, True)

                Exit Sub        'another nested word call; leave it be;
            Else
                owner = GetClipboardOwner()
                Cwindow = GetOpenClipboardWindow()                      ' in case our nested readheader calls while we run
                If Cwindow.ToInt32 > 0 Then Exit Sub
                If owner = 0 Then Exit Sub            'nothing on the clipboard

                If wordhwnd > 0 Then
                    hTmp = GetProcessIdFromHwnd(wordhwnd)
                    pType = GetProcessIdFromHwnd(owner)

                    If hTmp = pType Then cOwner = True
                Else
                    pType = GetProcessIdFromHwnd(owner)         'what applicaiton is clipboard owner; is it us?
                    If pType = clipid Then cOwner = True
                End If

                If cOwner Then
                    mydat = Clipboard.GetDataObject()        'nested clipboards are ok
                    Clipboard.Clear()                               'empty it
                    Clipboard.SetDataObject(mydat, True)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Helper Functions"

    ''' <summary>
    ''' Val reads the leading number and returns 0 for non-numeric text; assigning to Integer then
    ''' rounds half to even, so "12abc" gives 12 and "2.5" gives 2, and values beyond the Integer
    ''' range throw.
    ''' </summary>
    Function SafeCint(ByVal sfval) As Integer
        SafeCint = Val(sfval)
    End Function

    ''' <summary>
    ''' Describes the process owning the window: Id, first module path, main window handle and main
    ''' module name, then a line break and an empty class name. A zero handle gives an empty string;
    ''' lookup errors reach the caller.
    ''' </summary>
    Public Function GetClipboardLocker(ByVal parenthwnd As IntPtr) As String
        Dim hwnd As IntPtr = parenthwnd
        Dim ClipWindowClassName As String = ""
        Dim pid As Integer
        Dim p As Process

        If hwnd <> IntPtr.Zero Then
            GetWindowThreadProcessId(hwnd, pid)         'owner of clipboard

            p = Process.GetProcessById(pid)

            Return p.Id & " == " & p.Modules(0).FileName & " " & p.MainWindowHandle.ToString & " " & p.MainModule.ModuleName & vbCrLf & ClipWindowClassName
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Maps a window handle to its process Id through GetWindowThreadProcessId; GetProcessById
    ''' throws when that process no longer exists, and a zero handle returns 0.
    ''' </summary>
    Public Function GetProcessIdFromHwnd(ByVal hwnd As IntPtr) As Integer
        Dim pid As Integer
        Dim p As Process
        If hwnd <> IntPtr.Zero Then
            GetWindowThreadProcessId(hwnd, pid)         'owner of clipboard
            p = Process.GetProcessById(pid)
            Return p.Id
        Else
            Return 0
        End If
    End Function
#End Region
End Module
