' Shared helpers for a WinForms program: text and byte conversion, file reading and writing, zlib
' and GZip compression, rough HTML, RTF and XML text extraction, UI translation from a language
' XML string, and registry, clipboard and process lookups through Win32 declares. Many helpers
' carry binary data as strings holding one character per byte. BytesToString and StringToBytes
' produce and read these strings, so compressed or encoded data must come back through the
' matching pair. XLate is built on ParseXML, and SetLanguage, XlateContextMenu and GetMenues walk
' controls and menu items, calling XLate on each text. Module-wide state is the code page and
' language id set by SetCodePage, plus the clipboard flags read by Store_Clipboard. Many helpers
' swallow errors and return False, Nothing, an empty string or a fallback instead of raising.
Option Explicit On
Imports System.Security.AccessControl
Imports System.Xml
Imports System.Text
Imports System.Xml.Serialization
Imports System.IO
Imports System.Math
Imports System.Web
Imports System.Reflection
Imports System.Globalization
Imports System.Threading

Module modShared
    Private Const READ_CONTROL = &H20000
    Private Const KEY_QUERY_VALUE = &H1
    Private Const KEY_SET_VALUE = &H2
    Private Const KEY_CREATE_SUB_KEY = &H4
    Private Const KEY_ENUMERATE_SUB_KEYS = &H8
    Private Const KEY_NOTIFY = &H10
    Private Const KEY_CREATE_LINK = &H20
    Private Const KEY_ALL_ACCESS As Double = KEY_QUERY_VALUE + KEY_SET_VALUE + KEY_CREATE_SUB_KEY + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + KEY_CREATE_LINK + READ_CONTROL

    Private Const HKEY_LOCAL_MACHINE = &H80000002
    Private Const ERROR_SUCCESS As Short = 0
    Private Const REG_SZ As Short = 1 ' Unicode nul terminated string
    Private Const REG_DWORD As Short = 4 ' 32-bit number

    Private m_clipboardtext As String
    Private Const PM_NOYIELD As Integer = &H2

    Private Const PM_REMOVE As Integer = &H1


    ''' <summary>
    ''' Size of StripHTML's entity table. When a scan of the table finds no match, the loop index
    ''' ends equal to this value, and StripHTML uses that to tell a match from none.
    ''' </summary>
    Private Const HTML_REPLACEMENTS As Integer = 14
    Private Const WM_PAINT As Integer = &HF
    Private Const LOCALE_IDEFAULTANSICODEPAGE As Short = &H1004S
    Private Const LOCALE_ILANGUAGE As Short = &H1
    ''' <summary>
    ''' One entity rule for StripHTML. name is the entity text after the "&amp;", including its
    ''' closing ";", and replace is the text it decodes to.
    ''' </summary>
    Private Structure REPLACEIT
        Public name As String
        Public replace As String
    End Structure
    ''' <summary>
    ''' Layout of the Win32 message record that is filled and consumed by the message functions
    ''' below. The fields keep their native order.
    ''' </summary>
    Public Structure MSG
        Public hwnd As IntPtr
        Public message As UInteger
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As UInteger
        Public pt As System.Drawing.Point
    End Structure
    ''' <summary>
    ''' Selects the text encoding in Read_File and Write_File: binarymode uses Encoding.Default and
    ''' unicodemode uses UTF-8.
    ''' </summary>
    Enum enumfilemode
        binarymode = 0
        unicodemode = 1
    End Enum
    Public Const CP_UTF8 As Integer = 65001 ' UTF-8
    ''' <summary>
    ''' Set by SetCodePage from the thread locale, with fallback values when the query yields zero.
    ''' </summary>
    Public CurrentCodePage As Integer
    Public CurrentLangId As Integer
    Public regcounter As Integer
    ''' <summary>
    ''' Store_Clipboard sets runonce on its first call and returns at once while it stays set. When
    ''' clipdirty is set, it puts holddatobj back on the clipboard instead of inspecting the owner.
    ''' </summary>
    Public runonce As Boolean
    Public clipdirty As Boolean
    Public holddatobj As System.Windows.Forms.IDataObject

    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    Declare Function GetThreadLocale Lib "kernel32.dll" () As Integer
    Declare Function GetLocaleInfo Lib "kernel32.dll" Alias "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer
    Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Private Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpData As Integer, ByVal cbData As Integer) As Integer
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Private Declare Function GetOpenClipboardWindow Lib "user32" Alias "GetOpenClipboardWindow" () As Integer
    Declare Function GetClipboardOwner Lib "user32" () As Integer

    Private Declare Function IsChild Lib "user32" (ByVal hWndParent As Integer, ByVal hwnd As Integer) As Integer
    Private Declare Function GetWindowModuleFileName Lib "user32.dll" Alias "GetWindowModuleFileNameA" (ByVal hwnd As Integer, ByVal pszFileName As String, ByVal cchFileNameMax As Integer) As Integer
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function GetParent Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function GetAncestor Lib "user32.dll" (ByVal hwnd As Integer, ByVal gaFlags As Integer) As Integer
    Private Declare Function OpenClipboard Lib "user32" (ByVal hwnd As Integer) As Integer
    <System.Security.SuppressUnmanagedCodeSecurity>
    Declare Function GetMessage Lib "user32" Alias "GetMessageA" (ByRef lpMsg As MSG, ByVal hwnd As IntPtr, ByVal wMsgFilterMin As UInteger, ByVal wMsgFilterMax As UInteger) As Integer
    ' Managed stand-in for user32 PeekMessage (no Win32 here): WinForms dispatches the thread's
    ' pending messages, so none is left to return.
    Function PeekMessage(ByRef lpMsg As MSG, ByVal hwnd As IntPtr, ByVal wMsgFilterMin As UInteger, ByVal wMsgFilterMax As UInteger, ByVal wRemoveMsg As UInteger) As Integer
        System.Windows.Forms.Application.DoEvents()
        Return 0
    End Function
    <System.Security.SuppressUnmanagedCodeSecurity>
    Declare Function TranslateMessage Lib "user32" (ByRef lpMsg As MSG) As Integer
    <System.Security.SuppressUnmanagedCodeSecurity>
    Declare Function DispatchMessage Lib "user32" Alias "DispatchMessageA" (ByRef lpMsg As MSG) As Integer

    Public ReadOnly Property AppPath As String
        Get
            Static appString As String
            If Len(appString) = 0 Then
                appString = System.Reflection.Assembly.GetExecutingAssembly.CodeBase
                appString = Replace(Replace(appString, "file:///", "", 1, -1, CompareMethod.Text), "/", "\")
                appString = IO.Path.GetDirectoryName(appString)
            End If
            Return appString
        End Get
    End Property

    ''' <summary>
    ''' Turns the text into bytes with BytesToString's single-byte code page, then encodes them as
    ''' Base64 with a CRLF after every 76 output characters. Convert.FromBase64String in
    ''' DecodeBase64 skips that whitespace.
    ''' </summary>
    Function EncodeBase64(ByVal str As String) As String
        On Error Resume Next
        EncodeBase64 = Convert.ToBase64String(StringToBytes(str), Base64FormattingOptions.InsertLineBreaks)
    End Function

    Function EncodeBase64(ByVal str() As Byte) As String
        On Error Resume Next
        EncodeBase64 = Convert.ToBase64String(str, Base64FormattingOptions.InsertLineBreaks)
    End Function
    Function DecodeBase64(ByVal str As String) As String
        On Error Resume Next
        DecodeBase64 = modShared.BytesToString(Convert.FromBase64String(str))
    End Function
    ''' <summary>
    ''' Code page 1252 maps each byte to exactly one character, so these two functions let binary
    ''' data travel as strings. Every string-typed compress, encode and convert helper here depends
    ''' on this pairing.
    ''' </summary>
    Function BytesToString(ByVal ba() As Byte) As String
        On Error Resume Next
        Dim tmp As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
        Return tmp.GetString(ba)
    End Function
    Function StringToBytes(ByVal str As String) As Byte()
        On Error Resume Next
        Dim tmp As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
        Return tmp.GetBytes(str)
    End Function
    ''' <summary>
    ''' Returns False instead of raising on any I/O error. In binarymode the bytes are decoded with
    ''' Encoding.Default, the system ANSI code page, which matches Write_File's binarymode rather
    ''' than BytesToString.
    ''' </summary>
    Public Function Read_File(ByRef fname As String, ByRef contents As String, Optional ByVal mode As enumfilemode = enumfilemode.binarymode) As Boolean
        Try
            If mode = enumfilemode.binarymode Then
                contents = System.Text.Encoding.Default.GetString(My.Computer.FileSystem.ReadAllBytes(fname))
            Else
                contents = My.Computer.FileSystem.ReadAllText(fname, System.Text.Encoding.UTF8)
            End If
            Return True
        Catch
            Return False
        End Try
    End Function
    Public Function Read_File_Shared(ByVal filename As String, ByRef contents As String) As Boolean
        Try
            ' FileShare.ReadWrite lets the file be read while another process still has it open
            ' for writing. The buffer is sized from FileLen, so a zero-length file gives an empty
            ' array, because Dim t(-1) has no elements.
            Dim fs As New System.IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            Dim fsize As Integer = FileLen(filename)
            Dim t(fsize - 1) As Byte
            fs.Read(t, 0, fsize)
            fs.Close()
            contents = BytesToString(t)
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same shared-read approach as the string overload, but the raw bytes are returned through the
    ''' ByRef array, which is resized to the file length.
    ''' </summary>
    Public Function Read_File_Shared(ByVal filename As String, ByRef contents() As Byte) As Boolean
        Try
            Dim fs As New System.IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            Dim fsize As Integer = FileLen(filename)
            ReDim contents(fsize - 1)
            fs.Read(contents, 0, fsize)
            fs.Close()
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Overwrites any existing file because append is False. binarymode encodes with
    ''' Encoding.Default, the inverse of Read_File's binarymode.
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
    ''' The output is a one-character-per-byte string from BytesToString. Pass it to
    ''' DecompressString with the same gzip flag.
    ''' </summary>
    Public Function CompressString(ByVal TheString As String, Optional ByVal gzip As Boolean = False, Optional ByVal compression As Integer = 15) As String
        On Error Resume Next
        Return BytesToString(CompressToBytes(TheString, gzip, compression))
    End Function
    Public Function CompressToBytes(ByVal TheString As String, Optional ByVal gzip As Boolean = False, Optional ByVal compression As Integer = 15) As Byte()
        Return CompressBytes(modShared.StringToBytes(TheString), gzip, compression)
    End Function
    ''' <summary>
    ''' With gzip the bytes go through a GZip stream; otherwise they go through a zlib output stream
    ''' built with a level, which deflates them. Closing the compressor flushes its final block into
    ''' ms before ToArray, which still reads a closed MemoryStream. Returns Nothing if compression
    ''' throws.
    ''' </summary>
    Public Function CompressBytes(ByVal TheString() As Byte, Optional ByVal gzip As Boolean = False, Optional ByVal compression As Integer = 9) As Byte()
        Try
            Dim ms As New MemoryStream
            If gzip Then
                Dim zs As System.IO.Compression.GZipStream = New System.IO.Compression.GZipStream(ms, System.IO.Compression.CompressionMode.Compress)
                zs.Write(TheString, 0, TheString.Length)
                zs.Close()
            Else
                Dim zs As New zlib.ZOutputStream(ms, 9)
                zs.Write(TheString, 0, TheString.Length)
                zs.Close()
            End If
            CompressBytes = ms.ToArray
        Catch
            CompressBytes = Nothing    'failed
        End Try
    End Function
    Public Function DecompressString(ByVal TheString As String, Optional ByVal gzip As Boolean = False) As String
        Return BytesToString(DecompressBytes(StringToBytes(TheString), gzip))
    End Function
    ''' <summary>
    ''' Has no error handling, so corrupt input raises to the caller. The gzip branch reads through
    ''' a decompressing GZipStream. The other branch writes the input into a zlib output stream
    ''' built without a level, which inflates into ms.
    ''' </summary>
    Public Function DecompressBytes(ByRef TheString() As Byte, Optional ByRef gzip As Boolean = False) As Byte()
        Dim ms As New MemoryStream
        If gzip Then
            Dim zs As System.IO.Compression.GZipStream = New System.IO.Compression.GZipStream(New MemoryStream(TheString), System.IO.Compression.CompressionMode.Decompress)
            zs.CopyTo(ms)
            zs.Close()
        Else
            Dim zs As New zlib.ZOutputStream(ms)
            zs.Write(TheString, 0, TheString.Length)
            zs.Close()
        End If
        DecompressBytes = ms.ToArray
    End Function
    ''' <summary>
    ''' Expects a string holding raw bytes, one per character as made by BytesToString, and decodes
    ''' those bytes with codepage.
    ''' </summary>
    Public Function UTF8ToUTF16(ByVal src As String, Optional ByVal codepage As Integer = CP_UTF8) As String
        On Error Resume Next
        Return UTF8ToUTF16(StringToBytes(src), codepage)
    End Function
    ''' <summary>
    ''' Decodes with the given code page and drops a leading U+FEFF or U+FFFF character. Example:
    ''' bytes EF BB BF 41 decode to U+FEFF followed by A, so i is 2 and Mid returns A. Empty input
    ''' returns an empty string before any decoding.
    ''' </summary>
    Public Function UTF8ToUTF16(ByVal src() As Byte, Optional ByVal codepage As Integer = CP_UTF8) As String
        On Error Resume Next
        If src.Length = 0 Then Return ""
        Dim i As Integer
        Dim dst As String = System.Text.Encoding.GetEncoding(codepage).GetString(src)
        Select Case AscW(Left(dst, 1))
            Case &HFEFF
                i = 2
            Case &HFFFF
                i = 2
            Case Else
                i = 1
        End Select
        Return Mid(dst, i, dst.Length - i + 1)
    End Function
    ''' <summary>
    ''' Inverse of UTF8ToUTF16: encodes the text with codepage and returns the bytes as a
    ''' one-character-per-byte string. GetBytes adds no byte order mark.
    ''' </summary>
    Public Function UTF16ToUTF8(ByVal src As String, Optional ByVal codepage As Integer = CP_UTF8) As String
        On Error Resume Next
        Return BytesToString(System.Text.Encoding.GetEncoding(codepage).GetBytes(src))
    End Function
    ''' <summary>
    ''' Looks up a translation for s in LanguageXML. Surrounding punctuation is kept around the
    ''' result, and ~~...~~ spans pass through untranslated. Example: s = "  Hi ~~x~~!  " gives a1 =
    ''' 3, a2 = 10, s2 = "Hi ~~x~~", then token x and key "Hi (1)". A found value "Salut (1)"
    ''' returns "  Salut x!  "; with no entry, the result is s with every ~~ removed.
    ''' </summary>
    Public Function XLate(ByRef s As String, Optional ByRef notrim As Boolean = False, Optional ByRef lang As String = "", Optional ByRef variation As Integer = 0, Optional LanguageXML As String = "") As String
        On Error Resume Next
        Dim i As Integer
        Dim j As Integer
        Dim p1 As Integer
        Dim p2 As Integer
        Dim t As String
        Dim a1 As Integer
        Dim a2 As Integer
        Dim s2 As String
        Dim tokens() As String = Nothing
        Dim tcount As Integer
        Dim done As Boolean
        If Len(s) = 0 Then GoTo exitfunction
        a1 = 1
        a2 = Len(s)
        ' a1 moves right to the first letter, digit or ~, and a2 moves left to the last letter,
        ' digit, ~, ?, . or ,. Characters outside that range stay out of the lookup key and are
        ' put back around the result. If s has none of these characters, s2 is empty and the
        ' exitfunction path is taken.
        If Not notrim Then
            Do Until a1 > Len(s)
                t = Mid(s, a1, 1)
                If (t >= "A" And t <= "Z") Or (t >= "a" And t <= "z") Or (t >= "0" And t <= "9") Or t = "~" Then Exit Do
                a1 += 1
            Loop
            Do While a2 > a1
                t = Mid(s, a2, 1)
                If (t >= "A" And t <= "Z") Or (t >= "a" And t <= "z") Or (t >= "0" And t <= "9") Or t = "?" Or t = "." Or t = "," Or t = "~" Then Exit Do
                a2 -= 1
            Loop
        End If
        s2 = Mid(s, a1, a2 - a1 + 1)
        If Len(s2) = 0 Then GoTo exitfunction
        tcount = 0
        ' Each pair of ~~ markers is cut out into tokens and replaced by a numbered placeholder
        ' (1), (2) and so on, so the key is the same whatever the marked text is. A lone ~~ with
        ' no partner stays in the key.
        Do While True
            p1 = InStr(1, s2, "~~")
            If p1 = 0 Then Exit Do
            p2 = InStr(p1 + 2, s2, "~~")
            If p2 = 0 Then Exit Do
            ReDim Preserve tokens(tcount)
            tokens(tcount) = Mid(s2, p1 + 2, p2 - p1 - 2)
            s2 = Left(s2, p1 - 1) + "(" + CStr(tcount + 1) + ")" + Mid(s2, p2 + 2)
            tcount += 1
        Loop
        XLate = ParseXML(s2, LanguageXML)
        If Len(XLate) <= 0 Then GoTo exitfunction
        XLate = Left(s, a1 - 1) + XLate + Mid(s, a2 + 1)
        ' Replaces only the first occurrence of each placeholder with its saved token, in token
        ' order.
        For i = 1 To tcount
            XLate = Replace(XLate, "(" + CStr(i) + ")", tokens(i - 1), 1, 1)
        Next i
        Exit Function

exitfunction:
        XLate = Replace(s, "~~", "")
    End Function
    ''' <summary>
    ''' GetLocaleInfo writes each value as text into the null-filled buffer. The code page is
    ''' decimal text, which Val reads up to the first null. The language id is hexadecimal text,
    ''' hence the &amp;h prefix. A zero result falls back to 28591 or &amp;H409.
    ''' </summary>
    Public Sub SetCodePage()
        On Error Resume Next
        Dim t As String = New String(vbNullChar, 50)
        modShared.GetLocaleInfo(modShared.GetThreadLocale(), LOCALE_IDEFAULTANSICODEPAGE, t, Len(t))
        modShared.CurrentCodePage = Val(t)
        If modShared.CurrentCodePage = 0 Then modShared.CurrentCodePage = 28591
        t = New String(vbNullChar, 50)
        modShared.GetLocaleInfo(modShared.GetThreadLocale(), LOCALE_ILANGUAGE, t, Len(t))
        modShared.CurrentLangId = CDec("&h" & t)
        If modShared.CurrentLangId = 0 Then modShared.CurrentLangId = &H409
    End Sub
    ''' <summary>
    ''' Passes the plain text through a hidden RichTextBox and reads back the control's RTF
    ''' rendering.
    ''' </summary>
    Public Function TextToRTF(ByVal src As String, Optional ByRef forcefont As String = "") As String
        Dim r As New System.Windows.Forms.RichTextBox
        r.Text = src
        TextToRTF = r.Rtf
        r.Dispose()

    End Function

    ''' <summary>
    ''' Loads RTF into a RichTextBox and returns its plain text, or an empty string if the control
    ''' rejects the RTF. Each {\header group opener is first rewritten to {\par, ignoring case.
    ''' </summary>
    Public Function RTFToText(ByVal src As String) As String
        Dim dst As String
        Dim r As New System.Windows.Forms.RichTextBox

        Try
            If InStr(1, src, "{\header", vbTextCompare) > 0 Then
                src = Replace(src, "{\header", "{\par", 1, -1, vbTextCompare)
            End If
            r.WordWrap = False
            r.Multiline = True
            r.Rtf = src
            ' The control's Text separates lines with LF, so each LF is widened to CRLF. Tabs and
            ' runs of four spaces also become line breaks, which puts tabular content one cell per
            ' line.
            dst = Replace(Replace(Replace(r.Text, vbLf, vbCrLf), vbTab, vbCrLf), "    ", vbCrLf)
            RTFToText = dst
        Catch
            RTFToText = ""
        Finally
            r.Clear()
            r.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Splits a recipient list on commas, semicolons and line breaks, with double quotes turned
    ''' into spaces, and returns the addresses joined by commas. For each piece containing @, the
    ''' scan goes left to a space, &lt;, (, [ or tab and right to a space, &gt;, ), ] or tab; for
    ''' Name &lt;...@...&gt; only the text inside the angle brackets remains. Pieces without @ are
    ''' kept, trimmed, only when parse_only_email is False. Any runtime error jumps to L0 and
    ''' returns what was built so far.
    ''' </summary>
    Public Function Seperate_Email(ByRef emails As String, Optional ByRef parse_only_email As Boolean = True) As String
        On Error GoTo L0
        Seperate_Email = ""
        Dim p1 As Integer
        Dim p2 As Integer
        Dim a1 As Integer
        Dim a2 As Integer
        Dim tokens() As String = Split(Replace(Replace(Replace(Replace(emails, ";", ","), vbCr, ","), vbLf, ","), """", " "), ",")
        Dim i As Integer
        Dim u As Integer = UBound(tokens)
        For i = 0 To u
            If Len(tokens(i)) <= 0 Then Continue For
            a2 = Len(tokens(i))
            p1 = InStr(1, tokens(i), "@")
            If p1 > 0 Then    'if the char is an @, looks like an email. strip it out
                p2 = p1
                ' If no delimiter is found, the left scan stops at position 1, so the address
                ' starts at the piece's first character. The right scan likewise stops at the last
                ' character.
                Do Until p2 = 1
                    p2 -= 1
                    Select Case Mid(tokens(i), p2, 1)
                        Case " ", "<", "(", "[", vbTab
                            p2 += 1
                            Exit Do
                    End Select
                Loop
                Do Until p1 >= a2
                    p1 += 1
                    Select Case Mid(tokens(i), p1, 1)
                        Case " ", ">", ")", "]", vbTab
                            p1 -= 1
                            Exit Do
                    End Select
                Loop
                ' Outer single quotes are stripped from each address before it is appended after a
                ' comma separator.
                Seperate_Email = IIf(Len(Seperate_Email) = 0, "", Seperate_Email & ",") & modShared.TrimChar(Mid(tokens(i), p2, p1 - p2 + 1), "'")
            Else
                If parse_only_email = False Then
                    Seperate_Email = IIf(Len(Seperate_Email) = 0, "", Seperate_Email & ",") & Trim(modShared.TrimChar(tokens(i), "'"))
                End If
            End If
        Next i
L0:
    End Function

    ''' <summary>
    ''' Removes every leading and trailing copy of trimchars. It is compared with one character at a
    ''' time, so only a one-character value can match.
    ''' </summary>
    Public Function TrimChar(ByVal expr As String, ByRef trimchars As String) As String
        On Error Resume Next
        While Left(expr, 1) = trimchars
            expr = Mid(expr, 2)
        End While

        ' Trim trailing trimchars.
        While Right(expr, 1) = trimchars
            expr = Left(expr, Len(expr) - 1)
        End While
        Return expr
    End Function
    ''' <summary>
    ''' Removes one trailing backslash if present. GetTempDir uses this, so its result has no
    ''' trailing separator.
    ''' </summary>
    Function CheckPath(ByRef PathName As String) As String
        On Error Resume Next
        If Right$(PathName, 1) = "\" Then
            CheckPath = Left$(PathName, Len(PathName) - 1)
        Else
            CheckPath = PathName
        End If

    End Function
    ''' <summary>
    ''' Returns the directory with a trailing backslash, the opposite convention from GetTempDir.
    ''' The API returns the number of characters copied, which is used to cut the unused nulls from
    ''' the 145-character buffer.
    ''' </summary>
    Public Function GetWindowsDir() As String
        On Error Resume Next
        Dim sBuffer As String
        sBuffer = New String(vbNullChar, 145)
        Dim bufsize As Integer = modShared.GetWindowsDirectory(sBuffer, 145)
        sBuffer = Left$(sBuffer, bufsize)
        If Right$(sBuffer, 1) <> "\" Then
            GetWindowsDir = sBuffer & "\"
        Else
            GetWindowsDir = sBuffer
        End If
    End Function
    Public Function GetTempDir() As String
        On Error Resume Next
        Return CheckPath(System.IO.Path.GetTempPath)
    End Function
    ''' <summary>
    ''' Shadows VB's MkDir and reports failure as False. CreateDirectory also creates missing parent
    ''' folders and succeeds when the folder already exists.
    ''' </summary>
    Public Function MkDir(ByVal directoryname As String) As Boolean
        Try
            System.IO.Directory.CreateDirectory(directoryname)
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' File.Delete does not raise when the file is absent, so that case returns True. A locked file
    ''' or an invalid path returns False.
    ''' </summary>
    Public Function Kill(ByVal pathname As String) As Boolean
        Try
            File.Delete(pathname)
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' OADate counts days, so multiplying by 100000 gives units of 0.864 seconds (86400 / 100000).
    ''' Example: an OADate of 1.5 yields 150000.
    ''' </summary>
    Public Function Timer_Ticks() As Object
        On Error Resume Next


        Return (Val(CStr(Now.ToOADate * 100000)))

    End Function
    ''' <summary>
    ''' Turns HTML into plain text in one pass. cspace is positive while inside a tag and suppresses
    ''' output. ctitle counts open TITLE, SCRIPT, STYLE and similar elements, whose contents are
    ''' dropped entirely. Block-level tags emit CRLF, &lt;/TD&gt; emits a space, table entities are
    ''' decoded outside tags, and the &lt; character itself is never copied. Example:
    ''' &lt;b&gt;x&lt;/b&gt; yields x. Any exception returns an empty string.
    ''' </summary>
    Public Function StripHTML(src As String, Optional ByVal blRemoveNBSP As Boolean = False) As String
        Dim c As UInteger
        Dim cspace As Integer
        Dim ctitle As Integer
        Dim i As Integer
        Static replacementstrings() As REPLACEIT = Nothing
        Dim dst As New System.Text.StringBuilder

        Try
            ' The entity table lives in a Static array and is filled only on the first call.
            If replacementstrings Is Nothing Then
                ReDim replacementstrings(HTML_REPLACEMENTS - 1)
                replacementstrings(0).name = "amp;"
                replacementstrings(0).replace = "&"
                replacementstrings(1).name = "quot;"
                replacementstrings(1).replace = """"
                replacementstrings(2).name = "nbsp;"
                replacementstrings(2).replace = " "
                replacementstrings(3).name = "szlig;"
                replacementstrings(3).replace = "beta"
                replacementstrings(4).name = "#173;"
                replacementstrings(4).replace = "-"
                replacementstrings(5).name = "#189;"
                replacementstrings(5).replace = "1/2"
                replacementstrings(6).name = "#163;"
                replacementstrings(6).replace = ChrW(163)
                replacementstrings(7).name = "acute;"
                replacementstrings(7).replace = ""
                replacementstrings(8).name = "grave;"
                replacementstrings(8).replace = ""
                replacementstrings(9).name = "uml;"
                replacementstrings(9).replace = ""
                replacementstrings(10).name = "tilde;"
                replacementstrings(10).replace = "~"
                replacementstrings(11).name = "slash;"
                replacementstrings(11).replace = "/"
                replacementstrings(12).name = "ring;"
                replacementstrings(12).replace = ""
                replacementstrings(13).name = "#9;"
                replacementstrings(13).replace = vbTab
            End If

            For p As Integer = 0 To Len(src) - 1
                If src(p) = "<"c Then
                    ' A < followed by a space does not raise cspace. The ctitle < 1 test stops
                    ' tags inside skipped elements from counting.
                    If ctitle < 1 AndAlso p + 1 < Len(src) AndAlso Not (src(p + 1) = " "c) Then
                        cspace += 1
                    End If
                    ' Each test compares a fixed length without regard to case, so it is a prefix
                    ' match: TITLE also matches <TITLEX and BR matches <BRx. The first test that
                    ' matches decides the action, so the order of the branches matters.
                    If String.Compare(src, p + 1, "TITLE", 0, 5, True) = 0 Then
                        ctitle += 1
                    ElseIf String.Compare(src, p + 1, "/TITLE", 0, 6, True) = 0 Then
                        ctitle -= 1
                    ElseIf String.Compare(src, p + 1, "XML", 0, 3, True) = 0 Then
                        ctitle += 1
                    ElseIf String.Compare(src, p + 1, "/XML", 0, 4, True) = 0 Then
                        ctitle -= 1
                    ElseIf String.Compare(src, p + 1, "SCRIPT", 0, 6, True) = 0 Then
                        ctitle += 1
                    ElseIf String.Compare(src, p + 1, "/SCRIPT", 0, 7, True) = 0 Then
                        ctitle -= 1
                    ElseIf String.Compare(src, p + 1, "NOSCRIPT", 0, 8, True) = 0 Then
                        ctitle += 1
                    ElseIf String.Compare(src, p + 1, "/NOSCRIPT", 0, 9, True) = 0 Then
                        ctitle -= 1
                    ElseIf String.Compare(src, p + 1, "NOFRAMES", 0, 8, True) = 0 Then
                        ctitle += 1
                    ElseIf String.Compare(src, p + 1, "/NOFRAMES", 0, 9, True) = 0 Then
                        ctitle -= 1
                    ElseIf String.Compare(src, p + 1, "COMMENT", 0, 7, True) = 0 Then
                        ctitle += 1
                    ElseIf String.Compare(src, p + 1, "/COMMENT", 0, 8, True) = 0 Then
                        ctitle -= 1
                    ElseIf String.Compare(src, p + 1, "IFRAME", 0, 6, True) = 0 Then
                        ctitle += 1
                    ElseIf String.Compare(src, p + 1, "/IFRAME", 0, 7, True) = 0 Then
                        ctitle -= 1
                    ElseIf String.Compare(src, p + 1, "STYLE", 0, 5, True) = 0 Then
                        ctitle += 1
                    ElseIf String.Compare(src, p + 1, "/STYLE", 0, 6, True) = 0 Then
                        ctitle -= 1
                    ElseIf String.Compare(src, p + 1, "APPLET", 0, 6, True) = 0 Then
                        ctitle += 1
                    ElseIf String.Compare(src, p + 1, "/APPLET", 0, 7, True) = 0 Then
                        ctitle -= 1
                    ElseIf String.Compare(src, p + 1, "OBJECT", 0, 6, True) = 0 Then
                        ctitle += 1
                    ElseIf String.Compare(src, p + 1, "/OBJECT", 0, 7, True) = 0 Then
                        ctitle -= 1
                    ElseIf String.Compare(src, p + 1, "/TD", 0, 3, True) = 0 Then
                        dst.Append(" "c)
                    ElseIf String.Compare(src, p + 1, "/TR", 0, 3, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "BR", 0, 2, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "ADDRESS", 0, 7, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "CENTER", 0, 6, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "BLOCKQUOTE", 0, 10, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "DD", 0, 2, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "DIR", 0, 3, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "DIV", 0, 3, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "DL", 0, 2, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "DT", 0, 2, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "FORM", 0, 4, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "HR", 0, 2, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "LI", 0, 2, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "LISTING", 0, 7, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "MENU", 0, 4, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "OL", 0, 2, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "P ", 0, 2, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "P>", 0, 2, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "/P>", 0, 3, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "PLAINTEXT", 0, 9, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "PRE", 0, 3, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "UL", 0, 2, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "XMP", 0, 3, True) = 0 Then
                        dst.Append(vbCrLf)
                    ElseIf String.Compare(src, p + 1, "/H", 0, 2, True) = 0 AndAlso p + 3 < Len(src) AndAlso (src(p + 3) >= "0"c) AndAlso Not (src(p + 3) > "9"c) Then
                        dst.Append(vbCrLf)
                    End If
                ElseIf ctitle > 0 Then
                    Continue For
                ElseIf src(p) = ">"c Then
                    If p > 0 AndAlso Not (src(p - 1) = " "c) Then
                        cspace = 0
                    End If
                Else
                    ' Entities are decoded only outside tags. When no table entry matches, the
                    ' loop ends with i = HTML_REPLACEMENTS, and the & is then copied like any
                    ' other character.
                    If src(p) = "&"c AndAlso (cspace = 0) AndAlso (ctitle = 0) Then
                        For i = 0 To 13
                            If String.Compare(src, p + 1, replacementstrings(i).name, 0, Len(replacementstrings(i).name), True) = 0 Then
                                dst.Append(replacementstrings(i).replace)
                                c += Len(replacementstrings(i).replace)
                                ' Moves p onto the ";" so Continue For resumes after the entity.
                                ' Example: at "&amp;x", p advances 4 and "x" is read next.
                                p += Len(replacementstrings(i).name)
                                Exit For
                            End If
                        Next i
                        If i < HTML_REPLACEMENTS Then Continue For
                    End If
                    If (cspace < 1) AndAlso (ctitle < 1) Then
                        ' LF is dropped and CR becomes a space. c > 0 means an entity has already
                        ' added text, so dst is non-empty before its last character is read; a
                        ' space is then added only if that character is not already a space.
                        If (src(p) <> vbCr) AndAlso (src(p) <> vbLf) Then
                            dst.Append(src(p))
                        ElseIf src(p) = vbCr Then
                            If c > 0 Then
                                If dst(dst.Length - 1) <> " " Then
                                    dst.Append(" "c)
                                End If
                            Else
                                dst.Append(" "c)
                            End If
                        End If
                    End If
                End If
            Next p
            If blRemoveNBSP Then
                ' Decoded text holds "&nbsp;" only where the source was double-encoded. Example:
                ' "&amp;nbsp;" becomes "&nbsp;" above and a space here.
                StripHTML = Replace(dst.ToString, "&nbsp;", " ")
                Exit Function
            End If
            StripHTML = dst.ToString
            Exit Function
        Catch
            StripHTML = ""
            Exit Function
        Finally
            dst = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Writes KeyVal as a 4-byte REG_DWORD value named SubKeyRef under KeyRoot\KeyName through the
    ''' ANSI registry API. The key is opened, not created, so it must already exist. Any nonzero
    ''' status from opening or setting returns False.
    ''' </summary>
    Public Function SetKeyValueLong(ByRef KeyRoot As Integer, ByRef KeyName As String, ByRef SubKeyRef As String, ByRef KeyVal As Integer) As Boolean
        Dim R As Integer
        Dim hKey As Integer
        Dim i As Integer
        Dim KeyValLng As Integer
        Dim KeyValType As Integer

        R = modShared.RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_SET_VALUE, hKey)
        If R Then
            SetKeyValueLong = False
        Else
            KeyValLng = 4
            KeyValType = REG_DWORD
            R = modShared.RegSetValueExLong(hKey, SubKeyRef, 0, KeyValType, KeyVal, KeyValLng)
            If R Then
                SetKeyValueLong = False
            Else
                SetKeyValueLong = True
            End If
        End If
        R = modShared.RegCloseKey(hKey)
    End Function
    ''' <summary>
    ''' The trailing space makes ParseXML accept opening tags that carry attributes, such as
    ''' &lt;name a="1"&gt;.
    ''' </summary>
    Public Function ParseXMLEx(ByVal fieldname As String, ByVal apstring As String, Optional ByVal UseIfMissing As String = "", Optional ByVal strattribute As String = "") As String
        Return ParseXML(fieldname + " ", apstring, UseIfMissing, strattribute)
    End Function
    ''' <summary>
    ''' Returns the text between the first matching opening and closing tags of fieldname, matched
    ''' without regard to case, or UseIfMissing when either tag is absent. When strattribute is set,
    ''' it returns that attribute's value from the first &lt;fieldname ...&gt; tag instead. This is
    ''' plain substring search, with no handling of nesting, entities or CDATA.
    ''' </summary>
    Public Function ParseXML(ByVal fieldname As String, ByVal apstring As String, Optional ByVal UseIfMissing As String = "", Optional ByVal strattribute As String = "") As String
        On Error Resume Next
        Dim lf As Integer
        Dim lc As Integer
        Dim t As String

        If Len(strattribute) = 0 Then
            If Right(fieldname, 1) = " " Then
                fieldname = Trim(fieldname)
                lf = 1
                ' Looks for <name followed by > or a space, skipping longer names such as <names.
                ' On a match, lf is set so that lf + Len(fieldname) + 2 points just past the tag's
                ' >. Example: in <a x='1'>v</a> with field a, the > is at 9, so lf = 9 - 1 - 1 = 7
                ' and the content starts at 10.
                Do Until lf = 0
                    lf = InStr(lf, apstring, "<" + fieldname, CompareMethod.Text)
                    If lf = 0 Then Exit Do
                    Select Case Mid(apstring, lf + Len(fieldname) + 1, 1)
                        Case ">", " "
                            lf = InStr(lf, apstring, ">", CompareMethod.Text) - Len(fieldname) - 1
                            Exit Do
                    End Select
                    lf += 1
                Loop
            Else
                lf = InStr(1, apstring, "<" + fieldname + ">", CompareMethod.Text)
            End If
            If lf = 0 Then GoTo usemissing
            ' Mid takes lc - lf - Len(fieldname) - 2 characters. Continuing the example: </a> at
            ' 11 gives 11 - 7 - 1 - 2 = 1 character, which is v.
            lc = InStr(lf, apstring, "</" + fieldname + ">", CompareMethod.Text)
            If lc = 0 Then GoTo usemissing
            ParseXML = Mid(apstring, lf + Len(fieldname) + 2, lc - lf - Len(fieldname) - 2)
        Else
            fieldname = Trim(fieldname)
            ' Only the first <fieldname tag followed by a space is examined, up to its first >.
            lf = InStr(1, apstring, "<" + fieldname + " ", CompareMethod.Text)
            If lf = 0 Then GoTo usemissing
            lc = InStr(lf + 1, apstring, ">", CompareMethod.Text)
            If lc = 0 Then GoTo usemissing
            t = Mid(apstring, lf, lc - lf + 1)
            ParseXML = Extract_Attribute(t, strattribute)
        End If

        Exit Function

usemissing:
        ParseXML = UseIfMissing


    End Function
    ''' <summary>
    ''' First takes the unquoted form, name= up to the next space or &gt;. If name=" is present, the
    ''' quoted value then replaces it. Example: for &lt;f id="7"&gt; the first pass gives "7" with
    ''' its quotes (S = 4, e = 10), and the second pass finds the closing quote at 9 and gives 7.
    ''' The first case-insensitive occurrence anywhere in the tag wins, and the result is an empty
    ''' string when neither form is found.
    ''' </summary>
    Private Function Extract_Attribute(ByVal element As String, ByVal attrib As String) As String
        Dim S As Integer
        Dim e As Integer
        Dim tobject As String = ""

        attrib = attrib + "="
        S = InStr(1, element, attrib, CompareMethod.Text)
        If S > 0 Then
            e = InStr(S + Len(attrib) + 1, element, " ", CompareMethod.Text)
            If e = 0 Then
                e = InStr(S + Len(attrib) + 1, element, ">", CompareMethod.Text)
            End If
        End If
        If S > 0 And e > 0 Then
            tobject = Mid(element, S + Len(attrib), e - S - Len(attrib))
        End If
        S = 0
        e = 0
        attrib = attrib + """"

        S = InStr(1, element, attrib, CompareMethod.Text)
        If S > 0 Then
            e = InStr(S + Len(attrib) + 1, element, """", CompareMethod.Text)
        End If
        If S > 0 And e > 0 Then
            tobject = Mid(element, S + Len(attrib), e - S - Len(attrib))
        End If
        Return tobject
    End Function
    ''' <summary>
    ''' URL-encodes the two identifiers into a fixed query string appended to baseurl. baseurl is
    ''' used as given, so a trailing slash on it produces a double slash.
    ''' </summary>
    Public Function BuildCandidateURL(ByVal baseurl As String, ByVal caid As String, ByVal pcrid As String) As String
        Return baseurl + "/editna.exe?i1=&i2=" + System.Web.HttpUtility.UrlEncode(caid) + "&i3=&i4=&i5=&i6=NEWACT&i7=&i8=&i9=&i10=&talvinor-id=" + System.Web.HttpUtility.UrlEncode(pcrid)
    End Function
    ''' <summary>
    ''' HttpUtility.UrlEncode turns spaces into + and percent-escapes other reserved characters.
    ''' </summary>
    Public Function Killspace(ByVal urlparam As String) As String
        Return System.Web.HttpUtility.UrlEncode(urlparam)
    End Function

    ''' <summary>
    ''' Default GUID text wrapped in braces, 38 characters in all.
    ''' </summary>
    Public Function GUIDGen() As String
        Return "{" & Guid.NewGuid().ToString() & "}"
    End Function

    Public Function HtmlEncode(ByVal words As String) As String
        Return System.Web.HttpUtility.HtmlEncode(words)
    End Function

    Public Function HtmlDecode(ByVal words As String) As String
        Return System.Web.HttpUtility.HtmlDecode(words)
    End Function

    ''' <summary>
    ''' Swaps the braces for square brackets, so GUIDGen output becomes [...] form.
    ''' </summary>
    Public Function EncodeGuid(ByVal g As String) As String
        Return Replace(Replace(g, "}", "]"), "{", "[")
    End Function

    ''' <summary>
    ''' Translates the text of a form or container and its child controls through XLate, using late
    ''' binding on Object. TextBox, ComboBox and MaskedTextBox are left untranslated. Panel and its
    ''' subclasses are descended recursively, and their own text is then translated as well. Each
    ''' control has its own Try, so one failure does not stop the rest.
    ''' </summary>
    Public Sub SetLanguage(ByVal langXML As String, ByRef xlateform As Object)
        Try
            If Len(langXML) = 0 Then Exit Sub
            Try
                Dim x As String
                With xlateform
                    x = XLate(.text, , , , langXML)
                End With
                ' An empty result leaves the existing text unchanged.
                If Len(x) > 0 Then xlateform.text = x

            Catch
            End Try
            For Each a In xlateform.Controls()
                Try
                    Dim dontset As Boolean = False
                    If TypeOf a Is System.Windows.Forms.TextBox Then dontset = True
                    If TypeOf a Is System.Windows.Forms.ComboBox Then dontset = True
                    If TypeOf a Is System.Windows.Forms.MaskedTextBox Then dontset = True
                    If TypeOf a Is System.Windows.Forms.Panel Then
                        SetLanguage(langXML, a)
                    End If

                    If dontset Then Continue For

                    Dim x As String
                    With a
                        x = XLate(.text, , , , langXML)
                    End With

                    If Len(x) > 0 Then a.text = x
                    ' Set after the text, so a control with no ToolTipText property, which raises
                    ' here under late binding, still keeps its translation.
                    a.ToolTipText = ""
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each top-level item's drop-down items are translated first through GetMenues, then the item
    ''' itself.
    ''' </summary>
    Public Sub XlateContextMenu(ByVal langXML As String, ByVal contextmenu As Object)
        Dim x As String
        For Each t As ToolStripItem In contextmenu.Items()
            GetMenues(langXML, t)
            x = XLate(t.Text, , , , langXML)
            If Len(x) > 0 Then t.Text = x
        Next
        Exit Sub
    End Sub
    ''' <summary>
    ''' Walks drop-down items depth-first; only ToolStripMenuItem is searched for children.
    ''' Current's own text is not changed here, because the callers translate it.
    ''' </summary>
    Public Sub GetMenues(ByVal langXML As String, ByVal Current As ToolStripItem)
        Dim x As String

        Try

            If TypeOf Current Is ToolStripMenuItem Then
                For Each o As ToolStripItem In CType(Current, ToolStripMenuItem).DropDownItems
                    GetMenues(langXML, o)
                    x = XLate(o.Text, , , , langXML)
                    If Len(x) > 0 Then o.Text = x
                Next
            End If


        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Quoted-printable encoding. Characters 33 to 60 and 62 to 126, except ".", are copied as they
    ''' are, as is any character above 255. Everything else, including space, =, ".", CR, LF and 128
    ''' to 255, becomes =XX in uppercase hex. Example: é (233) becomes =E9, and LF becomes =0A,
    ''' where the leading 0 comes from Right$("0" &amp; Hex(n), 2).
    ''' </summary>
    Public Function QPEncode(ByVal inbuf As String) As String
        Dim outbuf As New StringBuilder
        Dim n As Integer
        Dim pos As UInteger
        Dim llen As UInteger = 0
        If Len(inbuf) = 0 Then Return ""

        For pos = 1 To Len(inbuf)
            n = AscW(Mid$(inbuf, pos, 1))
            If (n <> 46) AndAlso (((n >= 33) AndAlso (n <= 60)) OrElse ((n >= 62) AndAlso (n <= 126)) OrElse (n > 255)) Then
                ' Soft line breaks keep each output line within 76 characters including the
                ' trailing =. A literal is added only while below column 75, and a three-character
                ' escape only while below 73.
                If (llen >= 75) Then
                    outbuf.Append("=" & vbCrLf)
                    llen = 0
                End If
                outbuf.Append(Mid$(inbuf, pos, 1))
                llen += 1
            Else
                If (llen >= 73) Then
                    outbuf.Append("=" & vbCrLf)
                    llen = 0
                End If
                outbuf.Append("=" & Right$("0" & Hex(n), 2))
                llen += 3
            End If
        Next pos
        QPEncode = outbuf.ToString
    End Function

    ''' <summary>
    ''' Returns the id of another process with the same name in the same session, or 0 when there is
    ''' none. With several, the last one enumerated wins. showui controls only the warning dialog.
    ''' </summary>
    Public Function CheckForExistingInstance(Optional showui As Boolean = True) As Integer
        CheckForExistingInstance = 0   ' first instance of process w/my process name
        Dim p() As System.Diagnostics.Process
        p = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        Dim q As Process = Process.GetCurrentProcess
        Dim sessid As Integer
        If p.Length > 1 Then
            Dim i As Integer
            For i = 0 To UBound(p)
                ' Not applies to the whole Id comparison, because = binds tighter than Not; And
                ' evaluates both sides.
                If Not p(i).Id = q.Id And p(i).SessionId = q.SessionId Then sessid = p(i).Id
            Next
            If sessid Then
                If showui Then
                    MessageBox.Show("Another Instance of this process is already running", "Multiple Instances Forbidden", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            CheckForExistingInstance = sessid
        Else

        End If
    End Function

    ''' <summary>
    ''' Pumps messages until none is reported, or until a dispatched message equals
    ''' wait_for_WM_message or WM_PAINT. PeekMessage in this module runs Application.DoEvents and
    ''' returns 0, so the pumping happens inside that call.
    ''' </summary>
    Public Sub DoEvents(Optional ByVal allow_all_threads As Boolean = True, Optional ByVal wait_for_WM_message As UInteger = 0)
        Dim m As MSG
        Do While PeekMessage(m, If(allow_all_threads, IntPtr.Zero, New IntPtr(-1)), 0, 0, PM_REMOVE)
            Dim uMsg As UInteger = m.message
            TranslateMessage(m)
            DispatchMessage(m)
            Select Case uMsg
                Case wait_for_WM_message, WM_PAINT
                    Exit Do
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Puts the current clipboard data back with copy set to True, so it stays on the clipboard
    ''' after the application that placed it exits. It returns early when some window has the
    ''' clipboard open or there is no owner. It acts only when the owner belongs to wordhwnd's
    ''' process, or to this process when wordhwnd is 0 or less.
    ''' </summary>
    Public Sub Store_Clipboard(ByVal wordhwnd As Integer)
        Dim thishwnd As IntPtr

        Dim hwnd As IntPtr
        Dim thisprocessid As Integer = Process.GetCurrentProcess().Id
        If runonce Then Exit Sub
        runonce = True
        Try
            If clipdirty Then
                Dim data As IDataObject = System.Windows.Forms.Clipboard.GetDataObject
                System.Windows.Forms.Clipboard.SetDataObject(holddatobj, True)
                Exit Sub
            End If
            hwnd = GetClipboardOwner()
            thishwnd = GetOpenClipboardWindow()
            If thishwnd.ToInt32 > 0 Then Exit Sub
            If hwnd = 0 Then Exit Sub
            Dim retainpid As Integer
            Dim clipprocessid As Integer
            Dim dowork As Boolean
            If wordhwnd > 0 Then
                retainpid = GetProcessIdFromHwnd(wordhwnd)
                clipprocessid = GetProcessIdFromHwnd(hwnd)
                If retainpid = clipprocessid Then dowork = True
            Else
                clipprocessid = GetProcessIdFromHwnd(hwnd)
                If clipprocessid = thisprocessid Then dowork = True
            End If
            If dowork Then
                Dim data As IDataObject = System.Windows.Forms.Clipboard.GetDataObject
                Clipboard.Clear()
                System.Windows.Forms.Clipboard.SetDataObject(data, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Val reads the leading number and ignores the rest, so 12abc gives 12 and non-numeric text
    ''' gives 0. The Double is then converted to Integer with banker's rounding, so 2.5 gives 2, and
    ''' values outside the Integer range raise.
    ''' </summary>
    Public Function SafeCint(sfval) As Integer
        Return Val(sfval)
    End Function
    ''' <summary>
    ''' Describes the process that owns parenthwnd as "pid == module path, main window handle,
    ''' module name" followed by CRLF. A zero handle, or any exception such as one raised while
    ''' reading another process's modules, gives an empty string.
    ''' </summary>
    Public Function GetClipboardLocker(ByVal parenthwnd As IntPtr) As String

        Dim a As IntPtr = parenthwnd
        Dim b As String = ""
        Dim pid As Integer
        Try
            If a <> IntPtr.Zero Then
                GetWindowThreadProcessId(a, pid)
                Dim p As System.Diagnostics.Process = Process.GetProcessById(pid)
                Dim bb As String = p.Id & " == " & p.Modules(0).FileName & " " & p.MainWindowHandle.ToString & " " & p.MainModule.ModuleName & vbCrLf & b
                Return bb
            Else
                Return String.Empty
            End If
        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Maps a window to the id of its owning process. GetProcessById raises ArgumentException if
    ''' that process has exited, and a zero handle returns 0.
    ''' </summary>
    Public Function GetProcessIdFromHwnd(ByVal hwnd As IntPtr) As Integer

        If hwnd <> IntPtr.Zero Then
            Dim foundid As Integer
            GetWindowThreadProcessId(hwnd, foundid)
            Dim p As Process = Process.GetProcessById(foundid)
            Dim pid As Integer = p.Id
            Return pid
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Creates a late-bound COM automation object from its ProgID and returns Nothing when creation
    ''' fails.
    ''' </summary>
    Public Function GetWordObject() As Object
        Try
            Return (CreateObject("word.application"))
        Catch
            Return (Nothing)
        End Try
    End Function

    ''' <summary>
    ''' The version comes from the assembly file's ProductVersion and the date and year from its
    ''' last-write time, so the text changes whenever the file is rewritten. If the file cannot be
    ''' read, a fixed fallback text is returned.
    ''' </summary>
    Public Function CopyrightNotice(ByVal productname As String) As String

        Try

            Dim asm As Reflection.Assembly
            asm = Assembly.GetExecutingAssembly
            Dim f As New IO.FileInfo(asm.Location)
            Dim dtmCompiled As DateTime = f.LastWriteTime
            Dim v As FileVersionInfo = FileVersionInfo.GetVersionInfo(asm.Location)
            Dim verinfo As String = v.ProductVersion

            Return (productname & " 32/64bit" & " " & _
            "Version " & verinfo & " " & dtmCompiled & " " & _
            "(c) 1996-" & DateAndTime.Year(dtmCompiled) & " SelleLor")
        Catch ex As Exception

            Return (productname & " 32/64bit" & " " & _
            "Version 9.0.0.0 1/1/2014 " & _
            "(c) 1996-2014 SelleLor")


        End Try

    End Function

    ''' <summary>
    ''' An empty name leaves the culture unchanged, and an unknown name raises an exception that is
    ''' swallowed. useUserOverride is False, so the culture uses its default settings rather than
    ''' the user's regional customisations.
    ''' </summary>
    Sub JavascriptSetThreadCulture(lang As String)
        Dim myCultureInfo As System.Globalization.CultureInfo = Nothing
        If Len(lang) = 0 Then Exit Sub
        Try
            SetThreadLocale(New System.Globalization.CultureInfo(lang, False))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A CultureInfo created with New is writable, which lets its date patterns be changed for LCID
    ''' &amp;H1009 before it becomes the thread's CurrentCulture. CurrentUICulture is not changed.
    ''' </summary>
    Private Sub SetThreadLocale(ByVal locale As CultureInfo)
        Dim locid As Integer = locale.LCID
        Select Case locid
            Case &H1009
                locale.DateTimeFormat.DateSeparator = "-"
                locale.DateTimeFormat.ShortDatePattern = "yyyy-MM-dd"
                locale.DateTimeFormat.LongDatePattern = "MMMM d, yyyy"
                locale.DateTimeFormat.MonthDayPattern = "d MMMM"
        End Select

        Thread.CurrentThread.CurrentCulture = locale

    End Sub

End Module
