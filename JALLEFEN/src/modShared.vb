' Shared helpers for a Windows Forms program: text and file I/O in which each character stands for
' one byte through code page 1252, compression, Base64 and quoted-printable encoding, a
' tag-scanning XML reader, and translation of form, control and menu captions from a language XML
' string. StringToBytes and BytesToString do the byte-per-character conversion, so UTF16ToUTF8,
' Read_File's binary mode, CompressString, EncodeBase64 and QPEncode can hand text to one another
' in that form. XLate looks up phrases through ParseXML, and SetLanguage, XlateContextMenu and
' GetMenues walk UI trees calling XLate. Module-level fields such as runonce, clipdirty,
' holddatobj, CurrentCodePage and CurrentLangId are shared with callers and are read or filled by
' Store_Clipboard and SetCodePage.
Imports System.Drawing.Printing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Tab
Imports System.IO
Imports System.Globalization
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports System.Web

Public Module modShared
    ''' <summary>
    ''' Registry access-right bits for RegOpenKeyEx; SetKeyValueLong asks only for KEY_SET_VALUE.
    ''' </summary>
    Private Const READ_CONTROL As Integer = &H20000
    Private Const KEY_QUERY_VALUE As Integer = &H1
    Private Const KEY_SET_VALUE As Integer = &H2
    Private Const KEY_CREATE_SUB_KEY As Integer = &H4
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Private Const KEY_NOTIFY As Integer = &H10
    Private Const KEY_CREATE_LINK As Integer = &H20
    Private Const KEY_ALL_ACCESS As Double = (KEY_QUERY_VALUE + KEY_SET_VALUE + KEY_CREATE_SUB_KEY + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + KEY_CREATE_LINK + READ_CONTROL)
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Private Const ERROR_SUCCESS As Short = 0
    Private Const REG_SZ As Short = 1 ' Unicode nul terminated string
    Private Const REG_DWORD As Short = 4 ' 32-bit number

    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    Private m_clipboardtext As String
    Private Const PM_NOYIELD As Integer = &H2
    Private Const PM_REMOVE As Integer = &H1
    ''' <summary>
    ''' Number of rows StripHTML puts in its entity table; the table is both sized and scanned by
    ''' this count, so adding a row means raising it.
    ''' </summary>
    Private Const HTML_REPLACEMENTS As Integer = 14
    Public Declare Function GetThreadLocale Lib "kernel32.dll" () As Int32
    Public Declare Function GetLocaleInfo Lib "kernel32.dll" Alias "GetLocaleInfoA" (ByVal Locale As Int32, ByVal LCType As Int32, ByVal lpLCData As String, ByVal cchData As Int32) As Int32
    Private Const LOCALE_IDEFAULTANSICODEPAGE As Short = &H1004
    Private Const LOCALE_ILANGUAGE As Short = 1
    Private Const WM_PAINT As Integer = &HF
    Public Const CP_UTF8 As Integer = 65001
    ''' <summary>
    ''' Filled by SetCodePage from the thread locale, with 28591 and 1033 used when the lookup
    ''' yields zero.
    ''' </summary>
    Public CurrentCodePage As Integer
    Public CurrentLangId As Integer
    Public regcounter As Integer
    ''' <summary>
    ''' runonce makes Store_Clipboard act at most once, since nothing in this module clears it;
    ''' clipdirty and holddatobj select its other path, which puts holddatobj back on the clipboard.
    ''' </summary>
    Public runonce As Boolean
    Public clipdirty As Boolean
    Public holddatobj As System.Windows.Forms.IDataObject
    Public Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" _
       (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Private Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" _
       (ByVal hKey As Integer, _
        ByVal lpValueName As String, _
        ByVal Reserved As Integer, _
        ByVal dwType As Integer, ByRef lpData As Integer, ByVal cbData As Integer) As Integer
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Private Declare Function GetOpenClipboardWindow Lib "user32" () As Integer
    Public Declare Function GetClipboardOwner Lib "user32" () As Integer
    Private Declare Function IsChild Lib "user32" (ByVal hWndParent As Integer, ByVal hwnd As Integer) As Integer
    Private Declare Function GetWindowModuleFileName Lib "user32.dll" Alias "GetWindowModuleFileNameA" (ByVal hwnd As Integer, ByVal pszFileName As String, ByVal cchFileNameMax As Integer) As Integer
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function GetParent Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function GetAncestor Lib "user32.dll" (ByVal hwnd As Integer, ByVal gaFlags As Integer) As Integer
    Private Declare Function OpenClipboard Lib "user32" (ByVal hwnd As Integer) As Integer
    <System.Security.SuppressUnmanagedCodeSecurity> _
    Public Declare Function GetMessage Lib "user32" Alias "GetMessageA" (ByRef lpMsg As MSG, ByVal hwnd As IntPtr, ByVal wMsgFilterMin As UInt32, ByVal wMsgFilterMax As UInt32) As Integer
    <System.Security.SuppressUnmanagedCodeSecurity> _
    Public Declare Function PeekMessage Lib "user32" Alias "PeekMessageA" _
       (ByRef lpMsg As MSG, ByVal hwnd As IntPtr, ByVal wMsgFilterMin As UInt32, ByVal wMsgFilterMax As UInt32, ByVal wRemoveMsg As UInt32) As Integer
    <System.Security.SuppressUnmanagedCodeSecurity> _
    Public Declare Function TranslateMessage Lib "user32" (ByRef lpMsg As MSG) As Integer
    <System.Security.SuppressUnmanagedCodeSecurity> _
    Public Declare Function DispatchMessage Lib "user32" Alias "DispatchMessageA" (ByRef lpMsg As MSG) As Integer
    ''' <summary>
    ''' Mirrors the Win32 MSG layout field for field so PeekMessage can fill it by reference;
    ''' reordering or retyping a field would corrupt what DoEvents reads.
    ''' </summary>
    Public Structure MSG
        Public hwnd As IntPtr
        Public message As UInt32
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As UInt32
        Public pt As System.Drawing.Point
    End Structure

    Private m_AppPath As String
    Public ReadOnly Property AppPath() As String
        Get
            If Len(m_AppPath) = 0 Then
                m_AppPath = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
                m_AppPath = New Uri(m_AppPath).LocalPath
                m_AppPath = Path.GetDirectoryName(m_AppPath)
            End If
            AppPath = m_AppPath
        End Get
    End Property
    ''' <summary>
    ''' Each character becomes one byte through code page 1252 before encoding, so a
    ''' byte-per-character string from UTF16ToUTF8 or binary Read_File encodes its raw bytes.
    ''' InsertLineBreaks wraps the output every 76 characters, and under On Error Resume Next a
    ''' failure returns Nothing rather than throwing.
    ''' </summary>
    Public Function EncodeBase64(ByVal str As String) As String
        On Error Resume Next
        EncodeBase64 = Convert.ToBase64String(StringToBytes(str), Base64FormattingOptions.InsertLineBreaks)
    End Function
    Public Function EncodeBase64(ByVal str() As Byte) As String
        On Error Resume Next
        EncodeBase64 = Convert.ToBase64String(str, Base64FormattingOptions.InsertLineBreaks)
    End Function
    ''' <summary>
    ''' Inverse of the string EncodeBase64: decoded bytes map back one-to-one to characters through
    ''' code page 1252, and invalid Base64 returns Nothing.
    ''' </summary>
    Function DecodeBase64(ByVal str As String) As String
        On Error Resume Next
        DecodeBase64 = BytesToString(Convert.FromBase64String(str))
    End Function
    ''' <summary>
    ''' BytesToString and StringToBytes are the pair the byte-per-character paths rely on; both use
    ''' code page 1252 so one byte becomes one character and back.
    ''' </summary>
    Function BytesToString(ByVal ba() As Byte) As String
        On Error Resume Next
        Dim e As Encoding = Encoding.GetEncoding(1252)
        BytesToString = e.GetString(ba)
    End Function
    Function StringToBytes(ByVal str As String) As Byte()
        On Error Resume Next
        Dim e As Encoding = Encoding.GetEncoding(1252)
        StringToBytes = e.GetBytes(str)
        Return StringToBytes
    End Function
    Enum enumfilemode
        binarymode = 0
        unicodemode = 1
    End Enum
    ''' <summary>
    ''' Returns False instead of throwing on failure, with the text coming back through the ByRef
    ''' contents. Unicode mode decodes as UTF-8 instead of byte-per-character.
    ''' </summary>
    Function Read_File(ByRef fname As String, ByRef contents As String, Optional ByVal mode As enumfilemode = enumfilemode.binarymode) As Boolean
        Try
            If mode = enumfilemode.binarymode Then
                ' Binary mode decodes with code page 1252, one character per byte, as
                ' BytesToString does. Write_File's binary mode encodes with the same one.
                contents = BytesToString(My.Computer.FileSystem.ReadAllBytes(fname))
            Else
                contents = My.Computer.FileSystem.ReadAllText(fname, System.Text.Encoding.UTF8)
            End If
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Opens with FileShare.ReadWrite so a file another process holds open for writing can still be
    ''' read. The buffer is sized from FileLen at open time and filled by a single Read call; an
    ''' empty file gives length 0, a zero-length buffer and an empty string.
    ''' </summary>
    Function Read_File_Shared(ByVal filename As String, ByRef contents As String) As Boolean
        Try
            Using fs As FileStream = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim length As Integer = FileLen(filename)
            Dim buf(length - 1) As Byte

            fs.Read(buf, 0, length)
            contents = BytesToString(buf)
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same shared-read approach, but the caller's array is re-dimensioned to the file length and
    ''' receives raw bytes, skipping the code page 1252 mapping.
    ''' </summary>
    Function Read_File_Shared(ByVal filename As String, ByRef contents() As Byte) As Boolean
        Try
            Using fs As FileStream = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim length As Integer = FileLen(filename)

            ReDim contents(length - 1)
            fs.Read(contents, 0, length)
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Overwrites rather than appends. Binary mode writes each character as one byte through code
    ''' page 1252, so it round-trips what binary Read_File produced; Unicode mode writes UTF-8.
    ''' </summary>
    Function Write_File(ByRef fname As String, ByRef contents As String, Optional ByVal mode As enumfilemode = enumfilemode.binarymode) As Boolean
        Try
            If mode = enumfilemode.binarymode Then
                My.Computer.FileSystem.WriteAllBytes(fname, StringToBytes(contents), False)
            Else
                My.Computer.FileSystem.WriteAllText(fname, contents, False, System.Text.Encoding.UTF8)
            End If
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the compressed bytes as a byte-per-character string, the form DecompressString takes
    ''' back. Errors yield Nothing.
    ''' </summary>
    Function CompressString(ByVal TheString As String, Optional ByVal gzip As Boolean = False, Optional ByVal compression As Integer = 15) As String
        On Error Resume Next
        CompressString = BytesToString(CompressToBytes(TheString, gzip, compression))
    End Function

    Function CompressToBytes(ByVal TheString As String, Optional ByVal gzip As Boolean = False, Optional ByVal compression As Integer = 15) As Byte()
        CompressToBytes = CompressBytes(StringToBytes(TheString), gzip, compression)
    End Function
    ''' <summary>
    ''' Gzip mode uses the framework GZipStream; otherwise a zlib ZOutputStream writes a zlib stream
    ''' at level 9. Any exception returns Nothing.
    ''' </summary>
    Function CompressBytes(ByVal TheString() As Byte, Optional ByVal gzip As Boolean = False, Optional ByVal compression As Integer = 9) As Byte()
        Try
            Dim memoryStream As MemoryStream = New MemoryStream
            Dim compressStream As IO.Compression.GZipStream
            If gzip Then
                compressStream = New IO.Compression.GZipStream(memoryStream, IO.Compression.CompressionMode.Compress)
                compressStream.Write(TheString, 0, TheString.Length)
                ' Closing before ToArray flushes the final compressed block and the gzip trailer
                ' into memoryStream; reading the array first would return truncated data.
                compressStream.Close()
            Else
                'deflate
                Dim compressStream2 As zlib.ZOutputStream
                compressStream2 = New zlib.ZOutputStream(memoryStream, 9)
                compressStream2.Write(TheString, 0, TheString.Length)
                compressStream2.Close()
            End If
            CompressBytes = memoryStream.ToArray
        Catch
            CompressBytes = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Expects the byte-per-character form that CompressString returns: converts it to bytes,
    ''' inflates, and maps the result back through code page 1252.
    ''' </summary>
    Function DecompressString(ByVal TheString As String, Optional ByVal gzip As Boolean = False) As String
        Dim dataArray() As Byte = StringToBytes(TheString)
        DecompressString = BytesToString(DecompressBytes(dataArray, gzip))
    End Function
    ''' <summary>
    ''' Has no error handler, so corrupt or truncated input raises to the caller. The gzip flag must
    ''' match how the data was compressed.
    ''' </summary>
    Function DecompressBytes(ByRef TheString() As Byte, Optional ByRef gzip As Boolean = False) As Byte()
        Dim memoryStream As MemoryStream = New MemoryStream
        If gzip Then
            Dim decompStream As IO.Compression.GZipStream
            decompStream = New IO.Compression.GZipStream(New MemoryStream(TheString), IO.Compression.CompressionMode.Decompress)
            decompStream.CopyTo(memoryStream)
            decompStream.Close()
        Else
            Dim decompStream2 As zlib.ZOutputStream
            ' Built without a level, which in the zlib library makes the stream inflate whatever
            ' is written into it, the counterpart of the leveled stream in CompressBytes.
            decompStream2 = New zlib.ZOutputStream(memoryStream)
            decompStream2.Write(TheString, 0, TheString.Length)
            decompStream2.Close()
        End If
        DecompressBytes = memoryStream.ToArray
        Return DecompressBytes
    End Function
    ''' <summary>
    ''' Takes a byte-per-character string, such as binary Read_File output, turns it back into bytes
    ''' and decodes them with the given code page.
    ''' </summary>
    Function UTF8ToUTF16(ByVal src As String, Optional ByVal codepage As Integer = CP_UTF8) As String
        On Error Resume Next
        UTF8ToUTF16 = UTF8ToUTF16(StringToBytes(src), codepage)
    End Function
    Function UTF8ToUTF16(ByVal src() As Byte, Optional ByVal codepage As Integer = CP_UTF8) As String
        On Error Resume Next
        Dim trimsel As Integer
        Dim firstchar As String
        If src.Length = 0 Then
            UTF8ToUTF16 = ""
            Exit Function
        End If
        ' The whole buffer is decoded once to inspect its first character, and a leading U+FEFF or
        ' U+FFFF is dropped. For bytes EF BB BF 41 the text is U+FEFF then A, trimsel is 2, and
        ' Mid returns 2 - 2 + 1 = 1 character, A.
        firstchar = System.Text.Encoding.GetEncoding(codepage).GetString(src)
        'remove byte order mark if present
        Select Case AscW(Left(firstchar, 1))
            Case 65279
                trimsel = 2
            Case 65535
                trimsel = 2
            Case Else
                trimsel = 1
        End Select
        UTF8ToUTF16 = Mid(System.Text.Encoding.GetEncoding(codepage).GetString(src), trimsel, firstchar.Length - trimsel + 1)
    End Function
    ''' <summary>
    ''' Encodes to the code page, UTF-8 by default, and returns the bytes as a byte-per-character
    ''' string ready for Write_File's binary mode, EncodeBase64 or QPEncode. Under UTF-8 an accented
    ''' letter such as é yields two characters, one per byte.
    ''' </summary>
    Function UTF16ToUTF8(ByVal src As String, Optional ByVal codepage As Integer = CP_UTF8) As String
        On Error Resume Next
        UTF16ToUTF8 = BytesToString(System.Text.Encoding.GetEncoding(codepage).GetBytes(src))
    End Function

    ''' <summary>
    ''' Translates a phrase by using it as a tag name in LanguageXML. Leading and trailing
    ''' characters outside the allowed sets are kept out of the lookup key and put back around the
    ''' translation. Each ~~value~~ pair becomes a numbered placeholder such as (1) before lookup,
    ''' and its value is substituted into the translation afterward.
    ''' </summary>
    Function XLate(ByRef s As String, Optional ByRef notrim As Boolean = False, Optional ByRef lang As String = "", Optional ByRef variation As Integer = 0, Optional ByVal LanguageXML As String = "") As String
        On Error Resume Next
        Dim msgtext As String
        Dim K As Integer, R As Integer
        Dim Q As Integer, ch As String, st As Integer
        Dim length As Integer
        Dim pn1() As String
        Dim numparams As Integer
        If Len(s) = 0 Then
            GoTo noxlate
        End If
        st = 1
        length = Len(s)
        If notrim = False Then
            Do Until st > Len(s)
                ch = Mid(s, st, 1)
                ' The start scan accepts ~ so a phrase that opens with a ~~value~~ keeps its
                ' marker in the key.
                If (ch >= "A" And ch <= "Z") Or (ch >= "a" And ch <= "z") Or (ch >= "0" And ch <= "9") Or (ch = "~") Then
                    Exit Do
                End If
                st = st + 1
            Loop
            ' The end scan also accepts ?, . and , so sentence punctuation stays in the key and
            ' must appear in the XML tag name as well.
            Do Until length <= st
                ch = Mid(s, length, 1)
                If (ch >= "A" And ch <= "Z") Or (ch >= "a" And ch <= "z") Or (ch >= "0" And ch <= "9") Or (ch = "?") Or (ch = ".") Or (ch = ",") Or (ch = "~") Then
                    Exit Do
                End If
                length = length - 1
            Loop
        End If
        ch = Mid(s, st, length - st + 1)
        If Len(ch) = 0 Then
            GoTo noxlate
        End If
        numparams = 0
        ' For s = "  Hello ~~Bob~~!", st is 3 and length is 15, so ch is "Hello ~~Bob~~". This
        ' loop stores Bob as pn1(0) and leaves ch as "Hello (1)", the key looked up below.
        Do
            'extract parameters
            K = InStr(1, ch, "~~")
            If K = 0 Then Exit Do
            'find matching end ~~
            Q = InStr(K + 2, ch, "~~")
            ' An unmatched ~~ ends extraction and stays in the lookup key.
            If Q = 0 Then Exit Do
            ReDim Preserve pn1(numparams)
            pn1(numparams) = Mid(ch, K + 2, Q - K - 2)
            ch = Left(ch, K - 1) & "(" & numparams + 1 & ")" & Mid(ch, Q + 2)
            numparams = numparams + 1
        Loop
        ' ParseXML gets the key without a trailing space, so it matches only a bare <key>...</key>
        ' element; an empty result counts as not found.
        msgtext = ParseXML(ch, LanguageXML)
        If Len(msgtext) > 0 Then GoTo xlfound
noxlate:
        ' Fallback returns the original text, not the trimmed key, with the ~~ markers stripped;
        ' in the example that is "  Hello Bob!".
        msgtext = Replace(s, "~~", "")
        XLate = msgtext
        Exit Function
xlfound:
        ' Continuing the example, a translation "Hallo (1)" becomes "  Hallo (1)!" with the two
        ' leading spaces and "!" restored, then "  Hallo Bob!". Only the first occurrence of each
        ' placeholder is replaced.
        msgtext = Left(s, st - 1) & msgtext & Mid(s, length + 1)
        'Replace all parameterized text
        For R = 1 To numparams
            msgtext = Replace(msgtext, "(" & R & ")", pn1(R - 1), 1, 1)
        Next
        XLate = msgtext
    End Function
    ''' <summary>
    ''' The buffer is pre-filled with nulls for the API to write into, and Val reads only the
    ''' leading digits of the code page. The language ID comes back as hex digits, so it is parsed
    ''' with an &amp;h prefix: 0409 becomes 1033. Errors are skipped, and zero results fall back to
    ''' the defaults.
    ''' </summary>
    Public Sub SetCodePage()
        On Error Resume Next
        Dim i As String
        i = New String(Chr(0), 50)
        GetLocaleInfo(GetThreadLocale(), LOCALE_IDEFAULTANSICODEPAGE, i, Len(i))
        CurrentCodePage = Val(i)
        If CurrentCodePage = 0 Then CurrentCodePage = 28591
        i = New String(Chr(0), 50)
        GetLocaleInfo(GetThreadLocale(), LOCALE_ILANGUAGE, i, Len(i))
        CurrentLangId = Convert.ToInt32(CDec("&h" & i))
        If CurrentLangId = 0 Then CurrentLangId = 1033
    End Sub
    ''' <summary>
    ''' A hidden RichTextBox generates the RTF markup for the plain text and is disposed straight
    ''' after.
    ''' </summary>
    Function TextToRTF(ByVal src As String, Optional ByRef forcefont As String = "") As String
        Dim ob As New System.Windows.Forms.RichTextBox
        ob.Text = src
        TextToRTF = ob.Rtf
        ob.Dispose()
    End Function
    ''' <summary>
    ''' Loads RTF into a hidden RichTextBox and reads back its plain text. A load error returns an
    ''' empty string, and the control is cleared and disposed in Finally either way.
    ''' </summary>
    Function RTFToText(ByVal src As String) As String
        Dim rich As New System.Windows.Forms.RichTextBox
        Try
            'rplace non-compliant header with paragraph
            If InStr(1, src, "{\header", CompareMethod.Text) > 0 Then
                src = Replace(src, "{\header", "{\par", 1, -1, CompareMethod.Text)
            End If
            ' Line feeds, tabs and runs of four spaces all become CRLF, so text with a tab between
            ' two words comes out as two lines.
            rich.WordWrap = False
            rich.Multiline = True
            rich.Rtf = src
            RTFToText = Replace(Replace(Replace(rich.Text, vbLf, vbCrLf), vbTab, vbCrLf), "    ", vbCrLf) 'retains some formatting
        Catch
            RTFToText = ""
        Finally
            rich.Clear()
            rich.Dispose()
        End Try
    End Function
    Function Seperate_Email(ByRef emails As String, Optional ByRef parse_only_email As Boolean = True) As String
        On Error GoTo ExitPoint
        Dim currentchar As String
        Dim emailpos As Integer
        Dim recip As String
        Dim beglist As Integer
        Dim endlist As Integer
        Dim endmax As Integer
        recip = ""
        Dim emailHolder() As String = Split(Replace(Replace(Replace(Replace(emails, ";", ","), vbCr, ","), vbLf, ","), """", " "), ",")
        For n = 0 To UBound(emailHolder)
            If Len(emailHolder(n)) > 0 Then
                endmax = Len(emailHolder(n))
                emailpos = InStr(1, emailHolder(n), "@")
                If emailpos > 0 Then
                    beglist = emailpos
                    endlist = beglist
                    ' Walks left from the @; if it reaches position 1 without a delimiter, the
                    ' piece's first character is included.
                    Do While beglist > 1
                        beglist = beglist - 1
                        currentchar = Mid(emailHolder(n), beglist, 1)
                        If currentchar = " " OrElse currentchar = "<" OrElse currentchar = "(" OrElse currentchar = "[" OrElse currentchar = vbTab Then
                            beglist = beglist + 1
                            Exit Do
                        End If
                    Loop
                    Do While endlist < endmax
                        endlist = endlist + 1
                        currentchar = Mid(emailHolder(n), endlist, 1)
                        If currentchar = " " OrElse currentchar = ">" OrElse currentchar = ")" OrElse currentchar = "]" OrElse currentchar = vbTab Then
                            endlist = endlist - 1
                            Exit Do
                        End If
                    Loop
                    ' Single quotes wrapping the address are stripped, and IIf adds the comma only
                    ' after the first entry.
                    recip = IIf(Len(recip) = 0, "", recip & ",") & TrimChar(Mid(emailHolder(n), beglist, endlist - beglist + 1), "'")
                Else
                    ' Pieces without an @ are kept, trimmed, only when parse_only_email is False.
                    If parse_only_email = False Then
                        recip = IIf(Len(recip) = 0, "", recip & ",") & Trim(TrimChar(emailHolder(n), "'"))
                    End If
                End If
            End If
        Next
ExitPoint:
        Seperate_Email = recip
    End Function

    ''' <summary>
    ''' Strips repeated copies of trimchars from both ends. Each test compares one character with
    ''' it, so it works for a one-character argument: "''a'" with ' gives a.
    ''' </summary>
    Function TrimChar(ByVal expr As String, ByRef trimchars As String) As String
        On Error Resume Next
        Do While Left(expr, 1) = trimchars
            expr = Mid(expr, 2)
        Loop
        Do While Right(expr, 1) = trimchars
            expr = Left(expr, Len(expr) - 1)
        Loop
        TrimChar = expr
    End Function
    ''' <summary>
    ''' Drops one trailing backslash, so "C:\Temp\" becomes "C:\Temp"; GetTempDir returns paths in
    ''' this form.
    ''' </summary>
    Function CheckPath(ByRef PathName As String) As String
        On Error Resume Next
        If Right(PathName, 1) = "\" Then
            CheckPath = Left(PathName, Len(PathName) - 1)
        Else
            CheckPath = PathName
        End If
    End Function
    ''' <summary>
    ''' Unlike GetTempDir, the result always ends in a backslash. The API returns the copied length,
    ''' which cuts the null padding off the 145-character buffer.
    ''' </summary>
    Function GetWindowsDir() As String
        On Error Resume Next
        Dim sWinNtRootBuffer As String
        Dim nLen As Integer
        sWinNtRootBuffer = New String(Chr(0), 16 * 9 + 1)
        nLen = GetWindowsDirectory(sWinNtRootBuffer, 16 * 9 + 1)
        sWinNtRootBuffer = Left(sWinNtRootBuffer, nLen)
        If Right(sWinNtRootBuffer, 1) <> "\" Then GetWindowsDir = sWinNtRootBuffer & "\" Else GetWindowsDir = sWinNtRootBuffer
    End Function

    Function GetTempDir() As String
        On Error Resume Next
        GetTempDir = CheckPath(System.IO.Path.GetTempPath)
    End Function
    ''' <summary>
    ''' Returns a Boolean instead of raising. An existing directory counts as success, and missing
    ''' parent directories are created as well.
    ''' </summary>
    Function MkDir(ByVal directoryname As String) As Boolean
        Try
            System.IO.Directory.CreateDirectory(directoryname)
            MkDir = True
        Catch
            MkDir = False
        End Try
    End Function
    ''' <summary>
    ''' File.Delete does not raise for a missing file, so a nonexistent path returns True; failures
    ''' such as a locked file return False.
    ''' </summary>
    Function Kill(ByVal pathname As String) As Boolean
        Try
            System.IO.File.Delete(pathname)
            Kill = True
        Catch
            Kill = False
        End Try
    End Function
    ''' <summary>
    ''' Returns the current time as an OLE Automation date scaled by 100000, so one unit is 86400 /
    ''' 100000 = 0.864 seconds, and the difference between two calls measures elapsed time in those
    ''' units. No return type is declared, so callers receive an Object.
    ''' </summary>
    Public Function Timer_Ticks()
        On Error Resume Next
        Timer_Ticks = Val(CStr(Now.ToOADate * 100000))
    End Function
    ''' <summary>
    ''' One entity-table row: name is the text after &amp; including the ;, and replace is what it
    ''' turns into.
    ''' </summary>
    Private Structure REPLACEIT
        Dim name As String
        Dim replace As String
    End Structure
    ''' <summary>
    ''' Turns HTML into plain text in one pass. InTag counts an open markup tag, and TitleTag counts
    ''' nesting of blocks whose contents are dropped entirely, such as title, script and style.
    ''' Block-level tags add a line break, a closing table cell adds a space, and known entities are
    ''' decoded outside tags. Any exception yields an empty string.
    ''' </summary>
    Public Function StripHTML(ByVal src As String, Optional ByVal blRemoveNBSP As Boolean = False) As String
        Dim ch As Char
        Dim sb As System.Text.StringBuilder
        Dim length As UInt32 = 0
        Dim InTag As Integer = 0
        Dim TitleTag As Integer = 0
        Dim num As Integer
        ' Static, so the entity table is built on the first call and reused by later ones.
        Static replacements() As REPLACEIT
        sb = New System.Text.StringBuilder()
        Try

            If replacements Is Nothing Then
                ReDim replacements(HTML_REPLACEMENTS - 1)
                replacements(0).name = "amp;"
                replacements(0).replace = "&"
                replacements(1).name = "quot;"
                replacements(1).replace = """"
                replacements(2).name = "nbsp;"
                replacements(2).replace = " "
                replacements(3).name = "szlig;"
                replacements(3).replace = "beta"
                replacements(4).name = "#173;"
                replacements(4).replace = "-"
                replacements(5).name = "#189;"
                replacements(5).replace = "1/2"
                replacements(6).name = "#163;"
                replacements(6).replace = ChrW(163)
                replacements(7).name = "acute;"
                replacements(7).replace = ""
                replacements(8).name = "grave;"
                replacements(8).replace = ""
                replacements(9).name = "uml;"
                replacements(9).replace = ""
                replacements(10).name = "tilde;"
                replacements(10).replace = "~"
                replacements(11).name = "slash;"
                replacements(11).replace = "/"
                replacements(12).name = "ring;"
                replacements(12).replace = ""
                replacements(13).name = "#9;"
                replacements(13).replace = vbTab
            End If

            For x = 0 To Len(src) - 1
                ch = src(x)
                ' A < is never copied to the output, even when followed by a space. Only a <
                ' followed by something other than a space opens a tag, and not inside a
                ' suppressed block.
                If ch = "<"c Then
                    If TitleTag < 1 Then
                        If x + 1 < Len(src) AndAlso src(x + 1) <> " "c Then
                            InTag = InTag + 1
                        End If
                    End If
                    ' Tag names are matched as case-insensitive prefixes of the text after <, so
                    ' <SCRIPT type=...> and <script> both count. Each opening tag raises TitleTag
                    ' and its closing tag lowers it.
                    If String.Compare(src, x + 1, "TITLE", 0, 5, True) = 0 Then
                        TitleTag = TitleTag + 1
                    ElseIf String.Compare(src, x + 1, "/TITLE", 0, 6, True) = 0 Then
                        TitleTag = TitleTag - 1
                    ElseIf String.Compare(src, x + 1, "XML", 0, 3, True) = 0 Then
                        TitleTag = TitleTag + 1
                    ElseIf String.Compare(src, x + 1, "/XML", 0, 4, True) = 0 Then
                        TitleTag = TitleTag - 1
                    ElseIf String.Compare(src, x + 1, "SCRIPT", 0, 6, True) = 0 Then
                        TitleTag = TitleTag + 1
                    ElseIf String.Compare(src, x + 1, "/SCRIPT", 0, 7, True) = 0 Then
                        TitleTag = TitleTag - 1
                    ElseIf String.Compare(src, x + 1, "NOSCRIPT", 0, 8, True) = 0 Then
                        TitleTag = TitleTag + 1
                    ElseIf String.Compare(src, x + 1, "/NOSCRIPT", 0, 9, True) = 0 Then
                        TitleTag = TitleTag - 1
                    ElseIf String.Compare(src, x + 1, "NOFRAMES", 0, 8, True) = 0 Then
                        TitleTag = TitleTag + 1
                    ElseIf String.Compare(src, x + 1, "/NOFRAMES", 0, 9, True) = 0 Then
                        TitleTag = TitleTag - 1
                    ElseIf String.Compare(src, x + 1, "COMMENT", 0, 7, True) = 0 Then
                        TitleTag = TitleTag + 1
                    ElseIf String.Compare(src, x + 1, "/COMMENT", 0, 8, True) = 0 Then
                        TitleTag = TitleTag - 1
                    ElseIf String.Compare(src, x + 1, "IFRAME", 0, 6, True) = 0 Then
                        TitleTag = TitleTag + 1
                    ElseIf String.Compare(src, x + 1, "/IFRAME", 0, 7, True) = 0 Then
                        TitleTag = TitleTag - 1
                    ElseIf String.Compare(src, x + 1, "STYLE", 0, 5, True) = 0 Then
                        TitleTag = TitleTag + 1
                    ElseIf String.Compare(src, x + 1, "/STYLE", 0, 6, True) = 0 Then
                        TitleTag = TitleTag - 1
                    ElseIf String.Compare(src, x + 1, "APPLET", 0, 6, True) = 0 Then
                        TitleTag = TitleTag + 1
                    ElseIf String.Compare(src, x + 1, "/APPLET", 0, 7, True) = 0 Then
                        TitleTag = TitleTag - 1
                    ElseIf String.Compare(src, x + 1, "OBJECT", 0, 6, True) = 0 Then
                        TitleTag = TitleTag + 1
                    ElseIf String.Compare(src, x + 1, "/OBJECT", 0, 7, True) = 0 Then
                        TitleTag = TitleTag - 1
                    ElseIf String.Compare(src, x + 1, "/TD", 0, 3, True) = 0 Then
                        sb.Append(" "c)
                    ElseIf String.Compare(src, x + 1, "/TR", 0, 3, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "BR", 0, 2, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "ADDRESS", 0, 7, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "CENTER", 0, 6, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "BLOCKQUOTE", 0, 10, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "DD", 0, 2, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "DIR", 0, 3, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "DIV", 0, 3, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "DL", 0, 2, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "DT", 0, 2, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "FORM", 0, 4, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "HR", 0, 2, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "LI", 0, 2, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "LISTING", 0, 7, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "MENU", 0, 4, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "OL", 0, 2, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "P ", 0, 2, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "P>", 0, 2, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "/P>", 0, 3, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "PLAINTEXT", 0, 9, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "PRE", 0, 3, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "UL", 0, 2, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "XMP", 0, 3, True) = 0 Then
                        sb.Append(vbCrLf)
                    ElseIf String.Compare(src, x + 1, "/H", 0, 2, True) = 0 AndAlso x + 3 < Len(src) AndAlso src(x + 3) >= "0"c AndAlso src(x + 3) <= "9"c Then
                        sb.Append(vbCrLf)
                    End If
                ElseIf TitleTag <= 0 Then
                    ' A > ends the tag unless it follows a space. Inside a suppressed block this
                    ' branch is not reached, so after <SCRIPT...> InTag stays 1 until the > of the
                    ' closing tag.
                    If ch = ">"c Then
                        If x > 0 AndAlso src(x - 1) <> " "c Then
                            InTag = 0
                        End If
                    Else
                        ' Entities are compared with the table case-insensitively; an unrecognised
                        ' one such as &eacute; falls through and is copied as ordinary text.
                        If ch = "&"c AndAlso InTag = 0 AndAlso TitleTag = 0 Then
                            For num = 0 To HTML_REPLACEMENTS - 1
                                If String.Compare(src, x + 1, replacements(num).name, 0, Len(replacements(num).name), True) = 0 Then
                                    sb.Append(replacements(num).replace)
                                    length = length + Len(replacements(num).replace)
                                    ' Skips the entity name, and the loop's own step then moves
                                    ' past the ';'. For "&amp;" at x = 10, x becomes 14 (the ';')
                                    ' and the next pass reads 15.
                                    x = x + Len(replacements(num).name)
                                    Exit For
                                End If
                            Next
                            ' Exit For leaves num at the matching row, while a full loop leaves it
                            ' at HTML_REPLACEMENTS, meaning no entity matched.
                            If num < HTML_REPLACEMENTS Then
                                Continue For
                            End If
                        End If
                        If InTag < 1 AndAlso TitleTag < 1 Then
                            ' A CR becomes one space, skipped if the output already ends in a
                            ' space, and LF is dropped, so a CRLF pair yields a single space.
                            ' length counts only entity output; while it is 0 the space is added
                            ' without inspecting the last output character.
                            If ch <> vbCr AndAlso ch <> vbLf Then
                                sb.Append(ch)
                            ElseIf ch = vbCr Then
                                If length > 0 Then
                                    If sb(sb.Length - 1) <> " "c Then sb.Append(" "c)
                                Else
                                    sb.Append(" "c)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' Catches "&nbsp;" produced by the pass itself. For example, the source "&amp;nbsp;"
            ' decodes to "&nbsp;" and then becomes a space here. This Replace is case-sensitive.
            If blRemoveNBSP = True Then
                StripHTML = Replace(sb.ToString(), "&nbsp;", " ")
            Else
                StripHTML = sb.ToString()
            End If
            Return StripHTML
        Catch
            StripHTML = ""
            Return StripHTML
        Finally
            sb = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Writes a REG_DWORD value under KeyRoot\KeyName, opening the key with set-value rights only;
    ''' RegOpenKeyEx does not create the key, so it must already exist. Returns True only when both
    ''' the open and the write succeed.
    ''' </summary>
    Function SetKeyValueLong(ByRef KeyRoot As Integer, ByRef KeyName As String, ByRef SubKeyRef As String, ByRef KeyVal As Integer) As Boolean
        Dim i As Integer
        Dim hKey As Integer
        Dim lValueType As Integer
        Dim lDataBufferSize As Integer
        If RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_SET_VALUE, hKey) = ERROR_SUCCESS Then
            lValueType = REG_DWORD
            lDataBufferSize = 4
            i = RegSetValueExLong(hKey, SubKeyRef, 0, lValueType, KeyVal, lDataBufferSize)
            If i = ERROR_SUCCESS Then
                SetKeyValueLong = True
                RegCloseKey(hKey)
                Exit Function
            End If
        End If
        SetKeyValueLong = False
        RegCloseKey(hKey)
    End Function
    ''' <summary>
    ''' The trailing space steers ParseXML into its branch that accepts attributes on the opening
    ''' tag, such as &lt;item id="3"&gt;.
    ''' </summary>
    Public Function ParseXMLEx(ByVal fieldname As String, ByVal apstring As String, Optional ByVal UseIfMissing As String = "", Optional ByVal strattribute As String = "") As String
        'Used to bypass optimization bug in ParseXML routine
        ParseXMLEx = ParseXML(fieldname & " ", apstring, UseIfMissing, strattribute)
    End Function
    ''' <summary>
    ''' Returns the text between &lt;fieldname&gt; and &lt;/fieldname&gt;, matching
    ''' case-insensitively, or UseIfMissing when either tag is absent. A fieldname ending in a space
    ''' also accepts attributes on the opening tag. When strattribute is set, that attribute's value
    ''' on the first &lt;fieldname ...&gt; tag is returned instead.
    ''' </summary>
    Public Function ParseXML(ByVal fieldname As String, ByVal apstring As String, Optional ByVal UseIfMissing As String = "", Optional ByVal strattribute As String = "") As String
        On Error Resume Next
        Dim location1 As Integer, location2 As Integer
        If Len(strattribute) = 0 Then 'return between XML tags
            If Right(fieldname, 1) = " " Then
                fieldname = Trim(fieldname)
                location1 = 1
                Do While True
                    ' Skips longer names that share the prefix: when seeking a, a tag <ab> fails
                    ' the next-character test, and the search resumes one position on.
                    location1 = InStr(location1, apstring, "<" & fieldname, CompareMethod.Text)
                    If location1 = 0 Then Exit Do
                    Select Case Mid(apstring, location1 + Len(fieldname) + 1, 1)
                        Case ">", " "
                            ' location1 is moved so the shared Mid below starts just after the >.
                            ' For <a x="1">hi</a> with fieldname "a ", the > is at 9, location1
                            ' becomes 7, the close tag is at 12, and Mid returns hi from position
                            ' 10 with length 12 - 7 - 1 - 2 = 2.
                            location1 = InStr(location1, apstring, ">", CompareMethod.Text) - Len(fieldname) - 1
                            Exit Do
                    End Select
                    location1 = location1 + 1
                Loop
            Else
                location1 = InStr(1, apstring, "<" & fieldname & ">", CompareMethod.Text)
            End If
            If location1 = 0 Then GoTo notfound
            ' The closing tag is searched from the opening tag onward, so nested elements of the
            ' same name end at the first close.
            location2 = InStr(location1, apstring, "</" & fieldname & ">", CompareMethod.Text)
            If location2 = 0 Then GoTo notfound
            ParseXML = Mid(apstring, location1 + Len(fieldname) + 2, location2 - location1 - Len(fieldname) - 2)
        Else
            fieldname = Trim(fieldname)
            ' The attribute branch needs a space after the name, then cuts the element through its
            ' first > and hands it to Extract_Attribute.
            location1 = InStr(1, apstring, "<" & fieldname & " ", CompareMethod.Text)
            If location1 = 0 Then GoTo notfound
            location2 = InStr(location1 + 1, apstring, ">", CompareMethod.Text)
            If location2 = 0 Then GoTo notfound
            ParseXML = Extract_Attribute(Mid(apstring, location1, location2 - location1 + 1), strattribute)
        End If
        Exit Function
notfound:
        ParseXML = UseIfMissing
    End Function
    ''' <summary>
    ''' Returns attrib's value in a single tag string, or an empty string. An unquoted match runs to
    ''' the next space or &gt;, and a quoted match then overrides it up to the closing quote. For
    ''' &lt;img src="a.png" w=5&gt;, w gives 5, while src first gives "a.png" with quotes, replaced
    ''' by a.png from the quoted pass. The name is found case-insensitively as plain text, so it can
    ''' match inside a longer attribute name.
    ''' </summary>
    Private Function Extract_Attribute(ByVal element As String, ByVal attrib As String) As String
        Dim X As Integer, EndX As Integer
        Extract_Attribute = ""
        attrib = attrib & "="
        X = InStr(1, element, attrib, 1) 'start looking
        If X > 0 Then
            ' The search begins one character past the =, so the value has at least one character.
            EndX = InStr(X + Len(attrib) + 1, element, " ", 1)
            If EndX = 0 Then EndX = InStr(X + Len(attrib) + 1, element, ">", 1)
        End If
        If X > 0 And EndX > 0 Then
            Extract_Attribute = Mid(element, X + Len(attrib), EndX - X - Len(attrib))
        End If
        X = 0
        EndX = 0
        attrib = attrib & Chr(34)
        X = InStr(1, element, attrib, 1)
        If X > 0 Then EndX = InStr(X + Len(attrib) + 1, element, Chr(34), 1)
        If X > 0 And EndX > 0 Then Extract_Attribute = Mid(element, X + Len(attrib), EndX - X - Len(attrib))
    End Function
    ''' <summary>
    ''' Builds a request URL from fixed parameters plus two URL-encoded identifiers, so spaces or
    ''' &amp;, = and ? in them do not break the query string.
    ''' </summary>
    Public Function BuildCandidateURL(ByVal baseurl As String, ByVal caid As String, ByVal pcrid As String) As String
        Return baseurl & "/editna.exe?i1=&i2=" & HttpUtility.UrlEncode(caid) & "&i3=&i4=&i5=&i6=NEWACT&i7=&i8=&i9=&i10=&talvinor-id=" & HttpUtility.UrlEncode(pcrid)
    End Function
    ''' <summary>
    ''' UrlEncode turns spaces into + and escapes reserved characters, so "a b&amp;c" becomes
    ''' "a+b%26c".
    ''' </summary>
    Public Function Killspace(ByVal urlparam As String) As String
        Return HttpUtility.UrlEncode(urlparam)
    End Function
    ''' <summary>
    ''' Wraps a new GUID's 36-character hyphenated form in braces, the form EncodeGuid converts.
    ''' </summary>
    Public Function GUIDGen() As String
        GUIDGen = "{" & Guid.NewGuid.ToString & "}"
    End Function
    Public Function HtmlEncode(ByVal words As String) As String
        HtmlEncode = HttpUtility.HtmlEncode(words)
    End Function
    Public Function HtmlDecode(ByVal words As String) As String
        HtmlDecode = HttpUtility.HtmlDecode(words)
    End Function
    ''' <summary>
    ''' Braces become square brackets, so the braced GUID from GUIDGen comes out in square
    ''' brackets.
    ''' </summary>
    Public Function EncodeGuid(ByVal g As String) As String
        EncodeGuid = Replace(Replace(g, "}", "]"), "{", "[")
    End Function
    ''' <summary>
    ''' Translates a form's caption and then its child controls through XLate, leaving TextBox,
    ''' ComboBox and MaskedTextBox text untouched. Panels are recursed into, and their own caption
    ''' is translated too. Everything is late-bound, and each control has its own Try so one failure
    ''' does not stop the rest; an empty langXML does nothing.
    ''' </summary>
    Public Sub SetLanguage(ByVal langXML As String, ByRef xlateform As Object)
        Dim ctl, translated As String
        Dim acontrol As Object
        Dim ctlok As Boolean
        Dim ch, lang As String
        Dim notrim As Boolean
        Dim variation As Integer
        Try
            If Len(langXML) = 0 Then Exit Sub
            Try
                With xlateform
                    ch = .text
                    notrim = False
                    lang = ""
                    variation = 0
                    translated = XLate(ch, notrim, lang, variation, langXML)
                    .text = ch
                    ctl = translated
                    ' XLate returns the untranslated text when no entry exists, so the caption is
                    ' rewritten with the same text minus any ~~ markers; only an empty result
                    ' leaves it alone.
                    If (Len(ctl) > 0) Then xlateform.text = ctl
                End With
            Catch
            End Try
            For Each acontrol In xlateform.Controls
                Try
                    ctlok = False
                    If TypeOf acontrol Is TextBox Then ctlok = True
                    If TypeOf acontrol Is ComboBox Then ctlok = True
                    If TypeOf acontrol Is MaskedTextBox Then ctlok = True
                    If TypeOf acontrol Is Panel Then SetLanguage(langXML, acontrol)
                    If ctlok = False Then
                        With acontrol
                            ch = .text
                            notrim = False
                            lang = ""
                            variation = 0
                            translated = XLate(ch, notrim, lang, variation, langXML)
                            .text = ch
                            ctl = translated
                            If (Len(ctl) > 0) Then acontrol.text = ctl
                            ' Late-bound: on a control without ToolTipText this throws after the
                            ' text is already set, and the per-control Catch absorbs it.
                            acontrol.ToolTipText = ""
                        End With
                    End If
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Translates each item of a menu or strip, reached late-bound through its Items collection.
    ''' GetMenues handles the nested drop-downs first, then the top-level text is translated.
    ''' </summary>
    Public Sub XlateContextMenu(ByVal langXML As String, ByVal contextmenu As Object)
        Dim ctl, translated As String
        Dim acontrol As System.Windows.Forms.ToolStripItem
        For Each acontrol In contextmenu.Items
            Call GetMenues(langXML, acontrol)
            With acontrol
                translated = XLate(.Text, False, "", 0, langXML)
            End With
            ctl = translated
            If (Len(ctl) > 0) Then acontrol.Text = ctl
        Next
    End Sub
    ''' <summary>
    ''' Depth-first recursion: each drop-down child is translated after its own sub-items. Items
    ''' that are not ToolStripMenuItem have no drop-down and are left to the caller, and an
    ''' exception ends the walk silently.
    ''' </summary>
    Public Sub GetMenues(ByVal langXML As String, ByVal Current As System.Windows.Forms.ToolStripItem)
        Dim ctl, translated As String
        Try
            If TypeOf Current Is System.Windows.Forms.ToolStripMenuItem Then
                For Each subitem As System.Windows.Forms.ToolStripItem In DirectCast(Current, System.Windows.Forms.ToolStripMenuItem).DropDownItems
                    GetMenues(langXML, subitem)
                    With subitem
                        translated = XLate(.Text, False, "", 0, langXML)
                    End With
                    ctl = translated
                    If (Len(ctl) > 0) Then subitem.Text = ctl
                Next
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Encodes byte-per-character text, such as UTF16ToUTF8 output, in quoted-printable style.
    ''' Printable ASCII stays literal except = and the period, which are escaped; space, control
    ''' characters and codes 127 to 255 become =XX, so a space gives =20 and = gives =3D. Characters
    ''' above 255 are copied literally.
    ''' </summary>
    Function QPEncode(ByVal inbuf As String) As String
        Dim qpret As New System.Text.StringBuilder
        If Len(inbuf) = 0 Then
            QPEncode = ""
            Exit Function
        End If
        Dim linepos As UInt32
        Dim cnt As UInt32
        Dim ch As Integer
        linepos = 0
        For cnt = 1 To Len(inbuf)
            ch = AscW(Mid(inbuf, cnt, 1))
            If ch <> 46 AndAlso (ch >= 33 AndAlso ch <= 60 OrElse ch >= 62 AndAlso ch <= 126 OrElse ch > 255) Then
                ' Soft line breaks keep each line at most 76 characters including the trailing =:
                ' a literal fills positions up to 75, and an escape moves to the next line when
                ' fewer than three positions remain.
                If linepos >= 75 Then
                    qpret.Append("=" & vbCrLf)
                    linepos = 0
                End If
                qpret.Append(Mid(inbuf, cnt, 1))
                linepos = linepos + 1
            Else
                If linepos >= 73 Then
                    qpret.Append("=" & vbCrLf)
                    linepos = 0
                End If
                ' Hex gives no leading zero, so "0" is prefixed and the last two digits kept: a
                ' tab (9) becomes =09.
                qpret.Append("=" & Right("0" & Hex(ch), 2))
                linepos = linepos + 3
            End If
        Next
        QPEncode = qpret.ToString
    End Function
    ''' <summary>
    ''' Looks for another process with this process's name in the same session and returns its ID,
    ''' or 0. The list includes the current process, so at least two entries are needed and the own
    ''' ID is skipped; with several matches the last one found is returned. The message box does not
    ''' change the result.
    ''' </summary>
    Function CheckForExistingInstance(Optional ByVal showui As Boolean = True) As Integer
        Dim Instances As Process()
        Dim reply As DialogResult
        Dim currprocess As Process
        Dim instance As Integer
        CheckForExistingInstance = 0
        Instances = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        currprocess = Process.GetCurrentProcess()
        If Instances.Length > 1 Then
            For n = 0 To UBound(Instances)
                If Instances(n).Id <> currprocess.Id And Instances(n).SessionId = currprocess.SessionId Then
                    instance = Instances(n).Id
                End If
            Next
            If instance <> 0 Then
                If showui = True Then
                    reply = MessageBox.Show("Another Instance of this process is already running", "Multiple Instances Forbidden", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
            CheckForExistingInstance = instance
        End If
    End Function
    ''' <summary>
    ''' Pumps messages already waiting in this thread's queue and returns once it is empty. With
    ''' allow_all_threads True, messages for any window of the thread are taken; otherwise the -1
    ''' handle limits PeekMessage to messages posted with no window. It also stops right after
    ''' dispatching a WM_PAINT or the wait_for_WM_message code, and with the default 0 a message of
    ''' code 0 ends it too.
    ''' </summary>
    Public Sub DoEvents(Optional ByVal allow_all_threads As Boolean = True, Optional ByVal wait_for_WM_message As UInt32 = 0&)
        'Either Wait for all threads or Some Thread
        Dim aMsg As MSG
        While PeekMessage(aMsg, If(allow_all_threads = True, IntPtr.Zero, New IntPtr(-1)), 0&, 0&, PM_REMOVE)
            Dim current_message As UInt32 = aMsg.message
            TranslateMessage(aMsg)
            DispatchMessage(aMsg)
            Select Case current_message
                Case wait_for_WM_message
                    Exit While
                Case WM_PAINT
                    Exit While
                Case Else
            End Select
        End While
    End Sub
    ''' <summary>
    ''' Re-places clipboard data with copy True so it stays after the window that put it there is
    ''' gone. When clipdirty is set, holddatobj is put back. Otherwise it gives up if a window has
    ''' the clipboard open or there is no owner, then compares the owner's process with wordhwnd's
    ''' process, or with this process when wordhwnd is 0. All exceptions are swallowed.
    ''' </summary>
    Public Sub Store_Clipboard(ByVal wordhwnd As Integer)
        Dim clipholder As IntPtr
        Dim holdclipem As IntPtr
        Dim myprocessid As Integer = Process.GetCurrentProcess.Id
        Dim wordprocessid As Integer
        Dim destroyword As Boolean
        ' runonce is set before any work and never cleared here, so a second call does nothing
        ' even if the first one returned early.
        If runonce = True Then
            Exit Sub
        Else
            runonce = True
        End If
        Try
            If clipdirty = True Then
                System.Windows.Forms.Clipboard.GetDataObject()
                System.Windows.Forms.Clipboard.SetDataObject(holddatobj, True)
                Exit Sub
            End If
            clipholder = GetClipboardOwner()
            holdclipem = GetOpenClipboardWindow()
            If holdclipem.ToInt32 > 0 Then
                Exit Sub
            End If
            If clipholder = 0 Then
                Exit Sub
            End If
            If wordhwnd > 0 Then
                Dim wordverify As Integer
                wordverify = GetProcessIdFromHwnd(wordhwnd)
                Debug.Print("wordprocess is " & wordverify)
                wordprocessid = GetProcessIdFromHwnd(clipholder)
                If wordverify = wordprocessid Then
                    destroyword = True
                End If
            Else
                wordprocessid = GetProcessIdFromHwnd(clipholder)
                If wordprocessid = myprocessid Then
                    destroyword = True 'remove wordprosessor ownership of clipboard
                End If
            End If
            If destroyword = True Then
                Dim clipdata As System.Windows.Forms.IDataObject = System.Windows.Forms.Clipboard.GetDataObject
                ' The data object is fetched before Clear so its contents can be put straight
                ' back.
                System.Windows.Forms.Clipboard.Clear()
                System.Windows.Forms.Clipboard.SetDataObject(clipdata, True)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Val reads leading digits and stops at the first non-numeric character, so "42abc" gives 42
    ''' and "abc" gives 0; the Double is then converted to Integer, which rounds any fraction.
    ''' </summary>
    Public Function SafeCint(ByVal sfval As Object) As Integer
        SafeCint = Val(sfval)
    End Function

    ''' <summary>
    ''' Describes the process that owns a window: its ID, first module path, main window handle and
    ''' module name, then CRLF and caption, which stays empty. A zero handle or any exception gives
    ''' an empty string.
    ''' </summary>
    Public Function GetClipboardLocker(ByVal parenthwnd As IntPtr) As String
        'returns a string containing "process id == window type == window text"
        Dim processid As Integer
        Dim hsearch As IntPtr = parenthwnd
        Dim processinstance As Process
        Dim caption As String = ""
        Try
            If hsearch <> IntPtr.Zero Then
                GetWindowThreadProcessId(hsearch, processid)
                processinstance = Process.GetProcessById(processid)
            Else
                Return String.Empty
            End If
            Return processinstance.Id & " == " & processinstance.Modules(0).FileName & " " & processinstance.MainWindowHandle.ToString & " " & processinstance.MainModule.ModuleName & Chr(13) & Chr(10) & caption
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Looks up the window's process ID and confirms it through GetProcessById, which raises if
    ''' that process no longer exists; the exception reaches the caller, and Store_Clipboard catches
    ''' it. A zero handle returns 0.
    ''' </summary>
    Public Function GetProcessIdFromHwnd(ByVal hwnd As IntPtr) As Integer
        Dim processid As Integer 'process.Id
        If hwnd <> IntPtr.Zero Then
            GetWindowThreadProcessId(hwnd, processid)
            GetProcessIdFromHwnd = Process.GetProcessById(processid).Id
        Else
            GetProcessIdFromHwnd = 0
        End If
    End Function

    ''' <summary>
    ''' Late-bound COM creation by ProgID; returns Nothing when the class is not registered or
    ''' cannot start.
    ''' </summary>
    Function GetWordObject() As Object
        Try
            GetWordObject = CreateObject("word.application")
        Catch
            GetWordObject = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds a notice from the assembly file's ProductVersion and last write time, ending the year
    ''' range with that time's year. If the file or its version cannot be read, a fixed notice is
    ''' returned instead.
    ''' </summary>
    Public Function CopyrightNotice(ByVal productname As String) As String
        Try
            Dim assy As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
            Dim fi As IO.FileInfo = New IO.FileInfo(assy.Location)
            Dim createtime As Date = fi.LastWriteTime
            Dim productversion As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(assy.Location).ProductVersion
            Return productname & " 32/64bit Version " & productversion & " " & createtime & " (c) 1996-" & Year(createtime) & " " & "SelleLor"
        Catch
            Return productname & " 32/64bit" & " Version 9.0.0.0 1/1/2014" & " (c) 1996-2014 " & "SelleLor"
        End Try
    End Function

    ''' <summary>
    ''' Sets the current thread's formatting culture from a culture name. Empty names are ignored,
    ''' names the framework does not recognise are swallowed, and the UI culture is left unchanged.
    ''' </summary>
    Public Sub JavascriptSetThreadCulture(ByVal lang As String)
        If Len(lang) = 0 Then
        Else
            Try
                SetThreadLocale(New System.Globalization.CultureInfo(lang, False))
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The culture is built with user overrides off and is writable, so for the one LCID tested
    ''' here the date separator and patterns can be replaced with a year-month-day short date before
    ''' it becomes the thread culture.
    ''' </summary>
    Private Sub SetThreadLocale(ByVal locale As CultureInfo)
        Dim lcid As Integer = locale.LCID
        If lcid = 4105 Then
            locale.DateTimeFormat.DateSeparator = "-"
            locale.DateTimeFormat.ShortDatePattern = "yyyy-MM-dd"
            locale.DateTimeFormat.LongDatePattern = "MMMM d, yyyy"
            locale.DateTimeFormat.MonthDayPattern = "d MMMM"
        End If
        Thread.CurrentThread.CurrentCulture = locale
    End Sub

End Module
