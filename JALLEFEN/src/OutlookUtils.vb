' Picks a thread culture from a language string and formats dates for that culture, while keeping
' SQL and script output in fixed forms. Parse_CGI_Language splits CGI_Language into a two-letter
' language and a sub-language. SetDateLocale turns those into an LCID, switches the thread
' culture, and stores the date order, separators and AM/PM designators in the module's globals.
' Format_Date reads those globals to reorder the date part of a format and swap separators. When
' SystemLocale is 0, Format_Date calls SetDateLocale itself and puts the saved culture back before
' it returns, so CGI_Language should already be parsed when it runs.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility

Module OutlookUtils

    ' ---- globals -------------------------------------
    Public sqldata As Short
    ''' <summary>
    ''' When it is "24", Format_Date strips the AM/PM, A/P and AMPM tokens from formats that are not
    ''' for SQL or script output.
    ''' </summary>
    Public Hour12_24 As String
    ''' <summary>
    ''' LCID of the culture saved by SetDateLocale before it switches the thread. A value of 0 tells
    ''' Format_Date that the locale values must be rebuilt, and Format_Date sets it back to 0 after
    ''' restoring the culture.
    ''' </summary>
    Public SystemLocale As Integer
    ''' <summary>
    ''' LCID built by SetDateLocale, with the primary language in the low 10 bits and the
    ''' sub-language above them.
    ''' </summary>
    Public ThreadLocale As Integer
    ''' <summary>
    ''' Holds the raw language string until Parse_CGI_Language cuts it to two characters.
    ''' SetDateLocale only matches lowercase codes against it.
    ''' </summary>
    Public CGI_Language As String
    Public CGI_SubLanguage As String
    Public Thread_Locale_Date_Separator As String
    Public System_Locale_Date_Separator As String
    Public Thread_Locale_Decimal_Separator As String
    Public Thread_Locale_AM As String
    Public Thread_Locale_PM As String
    ''' <summary>
    ''' One of "mdy", "dmy" or "ymd", taken from the thread culture's short date pattern. Any value
    ''' other than "mdy" makes Format_Date reorder the date part of fmt.
    ''' </summary>
    Public SQL_MDYOrder As String

    Public Const vbArray As Short = &H2000S
    Public Const vbBlob As Short = 65
    Public Const vbBoolean As Short = 11
    Public Const vbCurrency As Short = 6
    Public Const vbDataObject As Short = 13
    Public Const vbDate As Short = 7
    Public Const vbDouble As Short = 5
    Public Const vbNull As Short = 1
    Public Const vbSingle As Short = 4
    Public Const vbString As Short = 8
    Public Const vbVariant As Short = 12

    ''' <summary>
    ''' LCType codes that choose which culture property GetLocaleInfo returns; any other code yields
    ''' an empty string and a length of 1.
    ''' </summary>
    Private Const LOCALE_IDATE = &H21
    Private Const LOCALE_SDATE = &H1D
    Private Const LOCALE_SMONDECIMALSEP = &H16
    Private Const LOCALE_S1159 = &H28
    Private Const LOCALE_S2359 = &H29

    ' Managed stand-ins for kernel32's GetThreadLocale, SetThreadLocale and GetLocaleInfoW (no
    ' Win32 here): the thread locale is the thread's culture, named by its LCID.
    Public Function GetThreadLocale() As Integer
        Return Threading.Thread.CurrentThread.CurrentCulture.LCID
    End Function

    Public Function SetThreadLocale(ByVal Locale As Integer) As Integer
        Try
            ' The CultureInfo constructor throws for an LCID with no matching culture. The catch
            ' then returns 0 and leaves the thread culture as it was, so a later GetThreadLocale
            ' reports the previous culture.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(Locale)
            Return 1
        Catch
            Return 0
        End Try
    End Function

    ' Writes the value and a terminating null as UTF-16 into lpLCData when it is given, and returns
    ' the character count with the null.
    Private Function GetLocaleInfo(ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As Byte(), ByVal cchData As Integer) As Integer
        Dim c As New Globalization.CultureInfo(Locale)
        Dim info As String = ""
        Select Case LCType
            ' Position of the pattern's first character in "Mdy", less one. "M/d/yyyy" gives "0",
            ' "dd.MM.yyyy" gives "1" and "yyyy/MM/dd" gives "2"; a pattern starting with any other
            ' character gives "-1".
            Case LOCALE_IDATE : info = CStr(InStr("Mdy", Left(c.DateTimeFormat.ShortDatePattern, 1)) - 1)
            Case LOCALE_SDATE : info = c.DateTimeFormat.DateSeparator
            Case LOCALE_SMONDECIMALSEP : info = c.NumberFormat.CurrencyDecimalSeparator
            Case LOCALE_S1159 : info = c.DateTimeFormat.AMDesignator
            Case LOCALE_S2359 : info = c.DateTimeFormat.PMDesignator
        End Select
        ' The buffer is written only when cchData leaves room for the null; otherwise it keeps its
        ' earlier bytes, but the full length is still returned. With a 20-byte buffer and cchData
        ' 10, at most 9 characters plus the null fit.
        If lpLCData IsNot Nothing AndAlso cchData > info.Length Then System.Text.Encoding.Unicode.GetBytes(info & vbNullChar, 0, info.Length + 1, lpLCData, 0)
        Return info.Length + 1
    End Function

    ''' <summary>
    ''' Keeps only the first comma-separated entry, so "fr-ca,en" gives CGI_Language "fr" and
    ''' CGI_SubLanguage "ca". An empty value becomes "en" with no sub-language, and only the
    ''' sub-language is lowercased.
    ''' </summary>
    Public Sub Parse_CGI_Language()
        Dim x As Integer
        x = InStr(1, CGI_Language, ",")
        If x > 0 Then
            CGI_Language = Left(CGI_Language, x - 1)
        End If

        ' The sub-language starts at the fourth character, which assumes a two-letter code and one
        ' separator before it. A three-character value such as "en-" leaves the sub-language
        ' empty.
        If Len(CGI_Language) > 3 Then
            CGI_SubLanguage = LCase(Mid(CGI_Language, 4))
        Else
            CGI_SubLanguage = ""
        End If

        CGI_Language = Left(CGI_Language, 2)
        If Len(CGI_Language) = 0 Then
            CGI_Language = "en"
        End If

        Select Case CGI_Language
            Case "ja"
            Case "zh"
        End Select

    End Sub

    ''' <summary>
    ''' Sets the thread culture from CGI_Language and CGI_SubLanguage and stores the
    ''' culture-dependent values that Format_Date uses. Errors are skipped, so a failed step leaves
    ''' the earlier value in its global.
    ''' </summary>
    Public Sub SetDateLocale()
        On Error Resume Next
        Dim lLength As Integer
        Dim LcType As Integer
        Dim Locale As Integer
        Dim bytearray(19) As Byte
        Dim Sublanguagenumber As Integer = 1
        Static localsetme As Integer
        ' Records the culture in effect before the switch, so that Format_Date can restore it.
        If localsetme = 0 Then SystemLocale = GetThreadLocale()

        Select Case CGI_Language
            Case "fr"
                ThreadLocale = &HC
                Select Case CGI_SubLanguage
                    Case "ca"
                        Sublanguagenumber = &H3
                End Select
            Case "es"
                ThreadLocale = &HA
                Select Case CGI_SubLanguage
                    Case "mx"
                        Sublanguagenumber = &H2
                End Select
            Case "ru"
                ThreadLocale = &H19

            Case "nl"
                ThreadLocale = &H13

            Case "ja"
                ThreadLocale = &H11

            Case "de"
                ThreadLocale = &H7

            Case "zh"
                ThreadLocale = &H4

            Case "ko"
                ThreadLocale = &H12

            Case "it"
                ThreadLocale = &H10

            Case "id"
                ThreadLocale = &H21

            Case "ar"
                ThreadLocale = &H1
                Select Case CGI_SubLanguage
                    Case "ae"
                        Sublanguagenumber = &HE
                End Select
            ' Any language not listed above, including an uppercase code, is handled as English,
            ' with "au", "ie", "nz" and "gb" as sub-languages.
            Case Else
                ThreadLocale = &H9
                Select Case CGI_SubLanguage
                    Case "au"
                        Sublanguagenumber = &H3
                    Case "ie"
                        Sublanguagenumber = &H6
                    Case "nz"
                        Sublanguagenumber = &H5
                    Case "gb"
                        Sublanguagenumber = &H2
                End Select
        End Select
        ' Shifts the sub-language above the 10-bit primary language. "fr" with "ca" gives &HC Or
        ' (3 * 1024) = &HC0C, "de" with the default 1 gives &H407, and an unlisted language gives
        ' &H409, the value Format_Date tests for.
        ThreadLocale = ThreadLocale Or (Sublanguagenumber * CInt(2 ^ 10))

        SetThreadLocale(ThreadLocale)
        Locale = GetThreadLocale()
        lLength = 2
        LcType = LOCALE_IDATE
        ' Only the first byte of the UTF-16 little-endian result is read. For the digits "1" and
        ' "2" that byte equals AscW of the digit, while "0" and "-1" fall through to "mdy".
        GetLocaleInfo(Locale, LcType, bytearray, lLength)

        Select Case bytearray(0)
            Case AscW("1")
                SQL_MDYOrder = "dmy"
            Case AscW("2")
                SQL_MDYOrder = "ymd"
            Case Else
                SQL_MDYOrder = "mdy"
        End Select

        lLength = 2
        LcType = LOCALE_SDATE
        GetLocaleInfo(Locale, LcType, bytearray, lLength)
        ' A one-character separator takes 2 bytes, and cchData 2 leaves room for it and the null,
        ' so the same buffer is reused for the saved culture's separator next.
        Thread_Locale_Date_Separator = System.Text.Encoding.Unicode.GetString(bytearray, 0, 2)
        GetLocaleInfo(SystemLocale, LcType, bytearray, lLength)
        System_Locale_Date_Separator = System.Text.Encoding.Unicode.GetString(bytearray, 0, 2)

        LcType = LOCALE_SMONDECIMALSEP
        GetLocaleInfo(Locale, LcType, bytearray, lLength)
        Thread_Locale_Decimal_Separator = System.Text.Encoding.Unicode.GetString(bytearray, 0, 2)

        lLength = 10
        LcType = LOCALE_S1159
        LcType = GetLocaleInfo(Locale, LcType, bytearray, lLength)
        If LcType > 1 Then
            ' The returned length, stored in LcType, counts the null, so LcType - 1 characters are
            ' kept from the decoded 20-byte buffer. For example, "AM" returns 3 and 2 characters
            ' are kept; an empty designator returns 1 and the English default is used.
            Thread_Locale_AM = Left(System.Text.Encoding.Unicode.GetString(bytearray), LcType - 1)
        Else
            Thread_Locale_AM = "AM"
        End If

        LcType = LOCALE_S2359
        LcType = GetLocaleInfo(Locale, LcType, bytearray, lLength)
        If LcType > 1 Then
            Thread_Locale_PM = Left(System.Text.Encoding.Unicode.GetString(bytearray), LcType - 1)
        Else
            Thread_Locale_PM = "PM"
        End If
    End Sub

    '11-14-03 add Optional dte_is_formatted_as_mmddyyyy_string breaks the international cultural environment
    '          add Optional sql_adhoc_statement should snuff putting the date string into ODBC format if present
    Function Format_Date(ByVal dte As Object, ByVal fmt As String, _
                         Optional ByRef FirstDayOfWeek As FirstDayOfWeek = Microsoft.VisualBasic.FirstDayOfWeek.Sunday, _
                         Optional ByRef FirstWeekOfYear As FirstWeekOfYear = Microsoft.VisualBasic.FirstWeekOfYear.Jan1, _
                         Optional ByRef dte_is_formatted_as_mmddyyyy_string As Boolean = False, _
                         Optional ByRef sql_adhoc_statement As Boolean = False, _
                         Optional ByRef Usesqldata As Short = -1, _
                         Optional ByRef htmlencodewithbreaks As Boolean = False, _
                         Optional ByRef javascript_output As Boolean = False) As Object

        ' Formats dte with the VB6 codes in fmt under the selected culture. When the culture's
        ' date order is not month-day-year, the date part of fmt is rearranged first. Several
        ' options are ByRef.
        Dim ds As String = ""
        Dim ms As String = ""
        Dim ys As String = ""

        Dim Slash1_pos As Integer, Slash2_pos As Integer, s As Integer

        Dim firstslash As String = ""
        Dim secondslash As String = ""
        Dim chk_datesep As String
        Static ChangeToTime As Boolean
        ' A SystemLocale of 0 means the locale values are not loaded. The static ChangeToTime then
        ' makes this call restore the saved culture at the end and reset SystemLocale to 0, so the
        ' next call loads them again.
        If SystemLocale = 0 Then
            SetDateLocale()
            ChangeToTime = True
        End If

        Select Case SQL_MDYOrder
            Case "mdy"
            Case Else
                ' The first of "/", "-" or "." that is found is taken as the date separator. If it
                ' lies after position 6, the date is not treated as the start of fmt and no
                ' reordering is done.
                Slash1_pos = InStr(1, fmt, "/")
                If Slash1_pos > 0 Then
                    If Slash1_pos > 6 Then
                        GoTo skip_date_process
                    End If
                    firstslash = "/"
                    Slash2_pos = InStr(Slash1_pos + 1, fmt, "/")
                    If Slash2_pos > 0 Then
                        secondslash = "/"
                    End If
                Else
                    Slash1_pos = InStr(1, fmt, "-")
                    If Slash1_pos > 0 Then
                        If Slash1_pos > 6 Then
                            GoTo skip_date_process
                        End If
                        firstslash = "-"
                        Slash2_pos = InStr(Slash1_pos + 1, fmt, "-")
                        If Slash2_pos > 0 Then
                            secondslash = "-"
                        End If
                    Else
                        Slash1_pos = InStr(1, fmt, ".")
                        If Slash1_pos > 0 Then
                            If Slash1_pos > 6 Then
                                GoTo skip_date_process
                            End If
                            firstslash = "."
                            Slash2_pos = InStr(Slash1_pos + 1, fmt, ".")
                            If Slash2_pos > 0 Then
                                secondslash = "."
                            End If
                        End If
                    End If
                End If

                ' Splits the date into ms, ds and ys. ms is collected walking backwards from the
                ' first separator to a space or the start; ds lies between the separators; ys runs
                ' after the second separator up to a space. For "mm/dd/yyyy hh:nn" this gives
                ' "mm", "dd" and "yyyy".
                If Slash1_pos > 0 Then  'get parms
                    'get left side
                    s = Slash1_pos
                    Do Until s - 1 <= 0
                        chk_datesep = Mid(fmt, s - 1, 1)
                        If chk_datesep = " " Or chk_datesep = firstslash Then Exit Do
                        ms = ms & chk_datesep
                        s = s - 1
                    Loop

                    'get middle
                    If Slash2_pos > 0 Then
                        s = Slash1_pos
                        Do Until s + 1 > Len(fmt)
                            chk_datesep = Mid(fmt, s + 1, 1)
                            If chk_datesep = " " Or chk_datesep = secondslash Then Exit Do
                            ds = ds & chk_datesep
                            s = s + 1
                        Loop
                    End If

                    'get right side
                    s = s + 1
                    Do Until s + 1 > Len(fmt)
                        chk_datesep = Mid(fmt, s + 1, 1)
                        If chk_datesep = " " Then Exit Do
                        ys = ys & chk_datesep
                        s = s + 1
                    Loop
                End If

                ' At least two parts must look like date codes, or start with "1", before fmt is
                ' changed, so other text containing a separator is left alone. For example,
                ' "mm/dd/yyyy" scores 3.
                If _
                  IIf(UCase$(Left$(ms, 1)) = "M", 1, 0) + _
                  IIf(Left$(ms, 1) = "1", 1, 0) + _
                  IIf(UCase$(Left$(ds, 1)) = "D", 1, 0) + _
                  IIf(Left$(ds, 1) = "1", 1, 0) + _
                  IIf(UCase$(Left$(ys, 1)) = "Y", 1, 0) >= 2 Then
                    If Not javascript_output Then
                        Select Case SQL_MDYOrder
                            Case "dmy"
                                ' Replaces the whole date part, ignoring case. With "dmy",
                                ' "mm/dd/yyyy" becomes "dd/mm/yyyy"; with "ymd", it becomes
                                ' "yyyy/mm/dd".
                                fmt = Replace$(fmt, ms & firstslash & ds & secondslash & ys, ds & secondslash & ms & firstslash & ys, , , vbTextCompare)
                            Case "ymd"
                                fmt = Replace$(fmt, ms & firstslash & ds & secondslash & ys, ys & firstslash & ms & secondslash & ds, , , vbTextCompare)
                        End Select
                    Else
                        'make sure javascript date input passes validation
                        fmt = Replace$(fmt, ms & firstslash & ds & secondslash & ys, ys & firstslash & ms & secondslash & ds, , , vbTextCompare)
                    End If
                End If
        End Select

skip_date_process:
        ' Under a thread culture other than &H409, a Date value is first turned into text with the
        ' current culture, and the thread then formats under &H409. Afterwards it is switched back
        ' to ThreadLocale.
        If dte_is_formatted_as_mmddyyyy_string Then
            If ThreadLocale <> &H409 Then 'english (us)
                If VarType(dte) = VariantType.Date Then
                    dte = CStr(dte)
                End If
                SetThreadLocale(&H409)
            End If
        End If

        If sql_adhoc_statement Then
            ' Because Usesqldata is ByRef, a caller's variable passed in as -1 comes back holding
            ' sqldata.
            If Usesqldata = -1 Then
                Usesqldata = sqldata
            End If
            Select Case Usesqldata
                ' These values ignore fmt and both separator globals and produce one fixed
                ' year-month-day-time pattern.
                Case 3, 4
                    '04/26/2006 left this alone
                    Format_Date = Compatibility.VB6.Format(dte, "yyyy-mm-dd h:nn:ss", FirstDayOfWeek, FirstWeekOfYear)
                Case Else
                    ' Other SQL output is formatted with fmt, then the thread culture's date
                    ' separator is swapped for the separator of the culture saved before the
                    ' switch.
                    Format_Date = Replace$(Compatibility.VB6.Format(dte, fmt, FirstDayOfWeek, FirstWeekOfYear), Thread_Locale_Date_Separator, System_Locale_Date_Separator)
            End Select
        Else
            ' Script output always uses "/" as the date separator and English AM/PM. A culture
            ' designator that follows a space is replaced, ignoring case, by " AM" or " PM".
            If javascript_output Then
                '---------------------------------------------------------------
                'javascript in slash format anyway
                Format_Date = Replace$(Compatibility.VB6.Format(dte, fmt, FirstDayOfWeek, FirstWeekOfYear), Thread_Locale_Date_Separator, "/")
                Format_Date = Replace$(Replace$(Format_Date, " " & Thread_Locale_AM, " AM", , , vbTextCompare), " " & Thread_Locale_PM, " PM", , , vbTextCompare)
            Else
                ' With a 24-hour setting the AM/PM tokens are removed, and Trim drops the space
                ' left before them, so "h:nn AM/PM" becomes "h:nn".
                If Hour12_24 = "24" Then
                    '12-16-03 removes trailing space
                    fmt = Trim$(Replace$(Replace$(Replace$(fmt, "AM/PM", "", , , vbTextCompare), "A/P", "", , , vbTextCompare), "AMPM", "", , , vbTextCompare))
                End If
                '-----------------------------------------------------------------------------
                Format_Date = Replace$(Compatibility.VB6.Format(dte, fmt, FirstDayOfWeek, FirstWeekOfYear), System_Locale_Date_Separator, Thread_Locale_Date_Separator)
            End If
        End If

        If dte_is_formatted_as_mmddyyyy_string Then
            If ThreadLocale <> &H409 Then 'english (us)
                SetThreadLocale(ThreadLocale)
            End If
        End If

        ' Runs only in a call that loaded the locale values itself. It puts back the earlier
        ' culture and resets SystemLocale to 0, so the next Format_Date call rebuilds the values
        ' from CGI_Language.
        If ChangeToTime Then
            SetThreadLocale(SystemLocale)  ' set it back
            SystemLocale = 0
            ChangeToTime = False
        End If
    End Function

    ''' <summary>
    ''' Formats dte with the VB6 codes in fmt as US English writes it, whatever the visitor's locale:
    ''' the parts stay in the order fmt gives, with "/" and ":" separators and English AM/PM, so
    ''' Outlook filters and the server read it back the same way.
    ''' </summary>
    Function Format_Date_English(ByVal dte As Object, ByVal fmt As String) As String
        Dim current As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Return Compatibility.VB6.Format(dte, fmt)
        Finally
            ' Runs even when Format throws, so the caller's culture is put back in that case too.
            Threading.Thread.CurrentThread.CurrentCulture = current
        End Try
    End Function

End Module
