' Exposes a COM-visible helper class that holds shared session state in public fields and offers a
' few utility calls. XLate trims a string to its core text and pulls out "~~...~~" segments as
' numbered placeholders. It then looks that core up through ParseXML against languagexml and
' rebuilds the result around the original prefix, suffix and segments. SetKeyValueLong writes a
' 32-bit value under an existing registry key through the ANSI advapi32 calls declared here.
' SetCodePage fills currentcodepage and currentlangid from the thread locale, and XLate reads
' languagexml, so these fields must be set before the calls that use them.
Option Explicit On


<System.Runtime.InteropServices.ProgId("OCXHelper_NET.OCXHelper")> Public Class OCXHelper

    Public droptext As String

    Public Function Timer_Ticks() As Object
        On Error Resume Next
        ' Val turns the shared tick value into a number; with On Error Resume Next, a failure
        ' leaves the Object result as Nothing.
        Timer_Ticks = Val(modShared.Timer_Ticks())
    End Function

    Private Declare Function RTFToText_ll Lib "pcrrtxtc.dll" Alias "RTFToText" (ByVal src As String, ByVal dst As Integer, ByRef bytes As Integer) As Integer

    Private Const READ_CONTROL As Integer = &H20000
    Private Const KEY_QUERY_VALUE As Integer = &H1
    Private Const KEY_SET_VALUE As Integer = &H2
    Private Const KEY_CREATE_SUB_KEY As Integer = &H4
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Private Const KEY_NOTIFY As Integer = &H10
    Private Const KEY_CREATE_LINK As Integer = &H20
    ''' <summary>
    ''' Sums the individual access bits; SetKeyValueLong itself requests only KEY_SET_VALUE.
    ''' </summary>
    Private Const KEY_ALL_ACCESS As Double = KEY_QUERY_VALUE + KEY_SET_VALUE + _
                                 KEY_CREATE_SUB_KEY + _
                                 KEY_ENUMERATE_SUB_KEYS + _
                                 KEY_NOTIFY + KEY_CREATE_LINK + _
                                  READ_CONTROL
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Private Const ERROR_SUCCESS As Short = 0
    Private Const REG_SZ As Short = 1 ' Unicode nul terminated string
    Private Const REG_DWORD As Short = 4 ' 32-bit number
    Private Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" _
     (ByVal hKey As Integer, ByVal lpValueName As String, _
      ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpData As Integer, ByVal cbData As Integer) As Integer
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" _
        (ByVal hKey As Integer, _
        ByVal lpSubKey As String, _
        ByVal ulOptions As Integer, _
        ByVal samDesired As Integer, _
        ByRef phkResult As Integer) _
        As Integer

    Private Declare Function RegCloseKey Lib "advapi32.dll" ( _
    ByVal hKey As Integer) _
        As Integer

    ''' <summary>
    ''' Opens KeyName under KeyRoot for writing and stores KeyVal as a REG_DWORD under the value
    ''' name SubKeyRef. It returns True only when both the open and the write report ERROR_SUCCESS,
    ''' and it closes the key handle on every path.
    ''' </summary>
    Public Function SetKeyValueLong(ByRef KeyRoot As Integer, ByRef KeyName As String, ByRef SubKeyRef As String, ByRef KeyVal As Integer) As Boolean
        Dim i As Integer                                           'Loop Counter
        Dim rc As Integer                                         'Return Code
        Dim hKey As Integer                                       'Handle To An Open Registry Key
        Dim hDepth As Integer
        Dim KeyValType As Integer                                 'Data Type Of A Registry Key
        Dim KeyValSize As Integer                                 'Size Of Registry Key Variable
        '------------------------------------------------------------
        ' Open RegKey Under KeyRoot {HKEY_LOCAL_MACHINE...}
        '------------------------------------------------------------
        rc = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_SET_VALUE, hKey) 'Open Registry Key

        If (rc <> ERROR_SUCCESS) Then
            SetKeyValueLong = False
            rc = RegCloseKey(hKey) 'Close Registry Key
            Exit Function
        End If

        ' A REG_DWORD is always written as exactly 4 bytes taken from KeyVal.
        KeyValSize = 4                                            '4 bytes
        KeyValType = REG_DWORD                                    'Data Type For SetupValue Key
        rc = RegSetValueExLong(hKey, SubKeyRef, 0, KeyValType, KeyVal, KeyValSize) 'Set Key Value

        If (rc <> ERROR_SUCCESS) Then
            SetKeyValueLong = False
            rc = RegCloseKey(hKey) 'Close Registry Key
            Exit Function
        End If

        SetKeyValueLong = True

        rc = RegCloseKey(hKey)                                    'Close Registry Key
    End Function

    ''' <summary>
    ''' Unless notrim is set, leading characters are skipped until a letter, digit or "~". Trailing
    ''' characters are dropped until a letter, digit, "~", "?", "." or ",". For "  Hello ~~Bob~~!  "
    ''' the core is "Hello ~~Bob~~" and it becomes "Hello (1)". If the lookup returns "Bonjour (1)",
    ''' the result is "  Bonjour Bob!  ". If the lookup is empty, the input comes back with "~~"
    ''' removed: "  Hello Bob!  ". The lang and variation arguments are not read here.
    ''' </summary>
    Public Function XLate(ByRef s As String, Optional ByRef notrim As Boolean = False, Optional ByRef lang As String = "", Optional ByRef variation As Integer = 0) As String
        Dim s2 As String
        Dim i As Integer
        Dim j As Integer
        Dim p As Integer
        Dim key As String
        Dim ss() As String
        If Len(s) Then
            Dim start As Integer = 1, _end As Integer = Len(s)
            If Not notrim Then
                While start <= Len(s)
                    key = Mid(s, start, 1)
                    If (key >= "A" And key <= "Z") Or (key >= "a" And key <= "z") Or (key >= "0" And key <= "9") Or key = "~" Then Exit While
                    start = start + 1
                End While
                ' Stops at start, so a string with only one kept character still yields a
                ' one-character key.
                While _end > start
                    key = Mid(s, _end, 1)
                    If (key >= "A" And key <= "Z") Or (key >= "a" And key <= "z") Or (key >= "0" And key <= "9") Or key = "?" Or key = "." Or key = "," Or key = "~" Then Exit While
                    _end = _end - 1
                End While
            End If
            key = Mid(s, start, _end - start + 1)
            If Len(key) Then
                Dim nss As Integer = 0
                While True
                    ' Each pass replaces the first complete "~~...~~" pair with "(n)", counting
                    ' from 1, and stores the inner text in ss. An unpaired "~~" ends the loop and
                    ' stays in the key.
                    i = InStr(1, key, "~~")
                    If i = 0 Then Exit While
                    j = InStr(i + 2, key, "~~")
                    If j = 0 Then Exit While
                    ReDim Preserve ss(nss)
                    ss(nss) = Mid(key, i + 2, j - i - 2)
                    key = Left(key, i - 1) & "(" & nss + 1 & ")" & Mid(key, j + 2)
                    nss = nss + 1
                End While
                s2 = ParseXML(key, languagexml, "", "")
                If Len(s2) > 0 Then
                    ' The translated core is placed back between the untouched leading and
                    ' trailing characters of the original s.
                    s2 = Left(s, start - 1) & s2 & Mid(s, _end + 1)
                    For i = 1 To nss
                        ' Replace with count 1 swaps only the first "(i)", so each stored segment
                        ' fills exactly one placeholder in order.
                        s2 = Replace(s2, "(" & i & ")", ss(i - 1), 1, 1)
                    Next
                    GoTo Ok
                End If
            End If
        End If
        ' Reached for an empty input, an empty core or an empty lookup result.
        s2 = Replace(s, "~~", "")
Ok:
        XLate = s2
    End Function

    Public noclipboard As Boolean, base64document As String
    Public apstring As String
    Public outlookurl As String, outlookuser As String, outlookdatabase As String, outlookdial As String
    Public almcount As Integer, taskcount As Integer
    Public logouturl As String
    Public foregroundwindow As Integer


    Public defaultmarginleft As Integer
    Public defaultmarginright As Integer
    Public defaultmargintop As Integer
    Public defaultmarginbottom As Integer


    Public forcemargins As Integer
    Public currentmarginleft As Integer
    Public currentmarginright As Integer
    Public currentmargintop As Integer
    Public currentmarginbottom As Integer

    Public showtoolbars As Integer
    Public headeron As Integer
    Public currentview As Integer
    Public cancelled As Boolean
    Public errordoc As String
    Public languagexml As String
    Public currentcodepage As Integer
    Public currentlangid As Integer
    Public CGI_Language As String
    Public CGI_SubLanguage As String

    Const LOCALE_IDEFAULTANSICODEPAGE = &H1004
    Const LOCALE_ILANGUAGE = &H1

    ''' <summary>
    ''' Both locale values are requested into 50-character buffers pre-filled with nulls.
    ''' </summary>
    Public Sub SetCodePage()
        On Error Resume Next
        Dim s As String
        s = New String(vbNullChar, 50)
        GetLocaleInfo(modShared.GetThreadLocale(), LOCALE_IDEFAULTANSICODEPAGE, s, Len(s))
        ' Val reads the leading digits of the code page text; when nothing is readable the result
        ' is 0, which falls back to 28591.
        currentcodepage = Val(s)
        If currentcodepage = 0 Then currentcodepage = 28591
        s = New String(vbNullChar, 50)
        GetLocaleInfo(modShared.GetThreadLocale(), LOCALE_ILANGUAGE, s, Len(s))
        ' The language value comes back as hex digits, so prefixing "&h" makes "0409" convert to
        ' 1033; a zero result also falls back to 1033.
        currentlangid = "&h" & s
        If currentlangid = 0 Then currentlangid = 1033

    End Sub

    ''' <summary>
    ''' Holds one task record, with every field kept as text except TaskDate.
    ''' </summary>
    Public Structure Task
        Dim Id As String 'user_id
        Dim TaskDate As Date2
        Dim Time1 As String
        Dim Time2 As String
        Dim Duration As String
        Dim Subject As String
        Dim Memo As String
        Dim TaskCode As String '=taskcode
        Dim JumpId As String
        Dim Action As String
        Dim Rolltype As String
        Dim Rollname As String
        Dim Rolldata As String
        Dim Linkdata As String
    End Structure
End Class
