' Translates English UI strings into a target language and supplies org-mode wording for entity
' labels. Set_Language parses a language string into XLateForce, CGI_Language, CGI_SubLanguage and
' two flags, and XLate reads XLateForce to choose its target. On its first call XLate opens
' xlate.mdb, caches ordered search/replace pairs, and keeps the connection in XLateDB for TALVINOR
' lookups keyed by a CRC of the text. GetCom, GetPos and GetPlace read the connection's org mode
' only when the target is English.
Imports briveRen

Module XLation

    Public NeedWordBreaker As Boolean = False
    Public NeedUnicodeDB As Boolean = False
    Public XLateDB As Object = Nothing
    ''' <summary>
    ''' When this is "en" and no other lang is passed, XLate returns its input with only the ~~
    ''' markers handled.
    ''' </summary>
    Public XLateForce As String = "en"
    Public CGI_Language As String = "en"
    Public CGI_SubLanguage As String = "us"

    Public Function XLate(ByVal s As String,
                          Optional ByVal notrim As Boolean = False,
                          Optional ByVal lang As String = "",
                          Optional ByVal variation As Integer = 0,
                          Optional ByVal leaveMarkers As Boolean = False) As String

        ' ==============================================================================================================================
        ' This function translates a string from English to foreign  languages.  First a trim is executed to preserve the leading
        ' and trailing spaces, punctuation, $, etc.  Next the string is searched in the translation database to find an EXACT match
        ' of the trimmed string.  If the result is not in the translation database, a string of search/replace pairs are applied
        ' to the trimmed string.
        ' ==============================================================================================================================

        On Error GoTo xlate_error

        'Static local variables ==========================================================================================================
        Static rst As New ADODB.Recordset
        ' 0 until the database has been tried, 1 once it is open, 2 after a failed open; with 2,
        ' every later call returns the input unchanged.
        Static state As Integer
        ' Count of pairs held in match, which stores them flat: the search text at an even index
        ' and its replacement at the next odd index.
        Static rc As Integer
        Static match() As String

        'Variable declarations ======================================================================================================
        Dim qc As String
        Dim i As Integer, j As Integer
        Dim c1 As Integer, c2 As Integer
        Dim ch As String
        Dim q As Integer

        Dim param() As String, param_cnt As Integer, qs As Integer

        'Handle literals that were not marked for translation and strings are empty ===================================================
        If s = "" Or IsNumeric(s) Then GoTo nochange
        If XLateForce = "en" And (lang = "" Or lang = "en") Then GoTo nochange

        ' A non-empty lang only changes which TALVINOR column is read; the cached pairs stay those
        ' loaded for XLateForce at the first call, and Set_Language does not reload them.
        If lang = "" Then lang = XLateForce

        XLate = ""
        c1 = 1
        c2 = Len(s)
        Select Case state
            Case 0

                'Load replace db================================================================================================================
                XLateDB = New ADODB.Connection
                XLateDB.ConnectionTimeout = 30
                XLateDB.CommandTimeout = 180

                'Open the database
                On Error Resume Next
                XLateDB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & installpath & "\xlate.mdb"
                XLateDB.Open()
                If Err.Number = 0 Then

                    ' Rows come in descending Precedence and the fallback applies them in this
                    ' order, so a higher-precedence pair rewrites the text before lower ones see
                    ' it.
                    rst.Open("SELECT Search,Replace FROM REPLACE WHERE lang='" & XLateForce.FixWord & "' ORDER BY Precedence DESC", XLateDB, 3, 1, -1)

                    If Not rst.EOF Then
                        j = 0
                        Do While Not rst.EOF
                            ReDim Preserve match(j + 1) 'save search term
                            match(j) = CStr(openNull(rst.Fields(0), "", False))
                            match(j + 1) = CStr(openNull(rst.Fields(1), "", False)) 'replace value in array
                            j += 2
                            rc += 1 'increase match count
                            rst.MoveNext()
                            Throttle.Loop_Throttle(Throttle.THROTTLE_ENUM.THROTTLE_LOW)
                        Loop
                    End If
                    rst.Close()

                    Err.Clear()
                    ' This query returns no rows and only checks that the TALVINOR table can be opened.
                    ' If it fails, the connection is closed and reopened.
                    rst.Open("SELECT * FROM TALVINOR WHERE 0=1", XLateDB, 3, 1, -1)
                    If Err.Number Then
                        XLateDB.Close()
                        XLateDB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & installpath & "\xlate.mdb"
                        XLateDB.Open()
                    Else
                        rst.Close()
                    End If
                Else
                    ' If the first open failed, one more open is tried without loading pairs, so
                    ' on success rc stays 0 and only TALVINOR lookups translate.
                    XLateDB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & installpath & "\xlate.mdb"
                    XLateDB.Open()

                End If
                On Error GoTo xlate_error
                If XLateDB.State = ADODB.ObjectStateEnum.adStateOpen Then
                    state = 1
                Else
                    state = 2
                    GoTo nochange
                End If
            Case 2

                GoTo nochange

        End Select

        If Not notrim Then

            ' Leading characters other than letters, digits and ~ are kept out of the lookup key,
            ' and so are trailing ones, except that ? . , stay in the key. For "  Save: " c1 = 3
            ' and c2 = 6, so qc = "Save" and ": " is reattached afterwards.
            Do While c1 <= Len(s)
                ch = Mid(s, c1, 1)
                If ch >= "A" And ch <= "Z" Or ch >= "a" And ch <= "z" Or ch >= "0" And ch <= "9" Or ch = "~" Then Exit Do
                c1 += 1
            Loop

            Do While c2 > c1
                ch = Mid(s, c2, 1)
                If ch >= "A" And ch <= "Z" Or ch >= "a" And ch <= "z" Or ch >= "0" And ch <= "9" Or ch = "?" Or ch = "." Or ch = "," Or ch = "~" Then Exit Do
                c2 -= 1
            Loop

        End If

        qc = Mid(s, c1, c2 - c1 + 1)

        ' If s holds only skipped characters, c1 ends past c2 and qc is empty.
        If qc = "" Then GoTo nochange

        param_cnt = 0
        ' Each ~~value~~ pair becomes a numbered placeholder, so the lookup key does not depend on
        ' the values. "Hi ~~Bob~~, ~~3~~ new" becomes "Hi (1), (2) new" with param = {"Bob", "3"}.
        ' An unpaired ~~ ends the scan and stays in the key.
        While True
            q = InStr(1, qc, "~~", vbBinaryCompare)
            If q = 0 Then Exit While
            qs = InStr(q + 2, qc, "~~", vbBinaryCompare)
            If qs = 0 Then
                Exit While
            Else
                ReDim Preserve param(param_cnt)
                param(param_cnt) = Mid(qc, q + 2, qs - q - 2)
                qc = Left(qc, q - 1) & "(" & CStr(param_cnt + 1) & ")" & Mid(qc, qs + 2)
                param_cnt += 1
            End If
        End While
        Dim crc = GenerateCRC32(qc)

        ' lang is placed in the SQL as a column name, so it must name a language column of
        ' TALVINOR. The CRC is taken from the placeholder text, and variation selects among rows
        ' with the same CRC.
        rst.Open("SELECT en," & lang & ",CRC,variation,[" & lang & "-status],[module] FROM TALVINOR WHERE CRC=" & crc & " AND variation=" & variation, XLateDB, 2, 3, -1)
        Dim lrc As Integer
        If Not rst.EOF Then
            XLate = CStr(openNull(rst.Fields(1), "", False))
            If Len(XLate) > 0 Then
                If Asc(Left(XLate, 1)) Then
                    lrc = CInt(Val(openNull(rst.Fields(4), "", False)))
                End If
            End If
        End If
        rst.Close()

noxlate:
        ' Reached when no row matched and also, through xlate_error, after any runtime error. The
        ' key text, with every pair replaced in turn, becomes the result even if no pair applied.
        If XLate = "" Then
            'see if there are any replacement substrings to apply
            XLate = qc
            For i = 1 To rc * 2 Step 2 'skip to every odd numbered entry in the array
                XLate = Replace(XLate, match(i - 1), match(i)) 'replace everything word by word
            Next
        End If
        If XLate <> "" Then
            ' Puts the trimmed ends back, then fills the first "(n)" with each parameter in order;
            ' with leaveMarkers set, each value is rewrapped in ~~ so it stays marked.
            XLate = Left(s, c1 - 1) & XLate & Mid(s, c2 + 1)
            For i = 1 To param_cnt
                If Not leaveMarkers Then
                    XLate = Replace(XLate, "(" & CStr(i) & ")", param(i - 1), 1, 1, vbBinaryCompare)
                Else
                    XLate = Replace(XLate, "(" & CStr(i) & ")", "~~" & param(i - 1) & "~~", 1, 1, vbBinaryCompare)
                End If
            Next
            Exit Function
        End If
nochange:
        If Not leaveMarkers Then
            XLate = Replace(s, "~~", "", 1, -1, vbBinaryCompare)
        Else
            XLate = s
        End If
        Exit Function
xlate_error:
        ' From here, errors in the fallback are ignored and whatever XLate holds is returned.
        On Error Resume Next
        Resume noxlate
    End Function

    ''' <summary>
    ''' For "pt-br,en", XLateForce takes the first two characters ("pt"). The part before the first
    ''' comma gives CGI_SubLanguage from its fourth character ("br") and CGI_Language from its first
    ''' two. An empty CGI_Language becomes "en", and only ja and zh set both flags.
    ''' </summary>
    Public Sub Set_Language(ByVal lang As String)

        CGI_Language = lang
        XLateForce = CGI_Language.Left(2)
        Dim i As Long = InStr(1, CGI_Language, ",", vbBinaryCompare)
        If i > 0 Then CGI_Language = CGI_Language.Left(i - 1)
        If Len(CGI_Language) > 3 Then CGI_SubLanguage = Mid$(CGI_Language, 4) Else CGI_SubLanguage = ""
        CGI_Language = CGI_Language.Left(2)
        If CGI_Language = "" Then CGI_Language = "en"

        Select Case CGI_Language
            Case "ja", "zh" 'Japanese,Chinese (Need special word breaker)
                NeedWordBreaker = True
                NeedUnicodeDB = True
            Case Else 'Western languages
                NeedWordBreaker = False
                NeedUnicodeDB = False
        End Select
    End Sub

    ''' <summary>
    ''' Returns singular when plural is 0 and plural otherwise. A non-English target leaves t empty,
    ''' which always gives Company or Companies, and a failed config lookup under On Error Resume
    ''' Next falls to that same default.
    ''' </summary>
    Public Function GetCom(Optional ByVal plural As Long = 0) As String

        On Error Resume Next

        Dim t As String
        If XLateForce = "en" Then t = connection_config(current_connection_offset)(eTALVINORState.PCRSTATE_ORG_MODE) Else t = "" 'new entities
        If plural = 0 Then
            Select Case t
                Case "HR"
                    GetCom = "Organization"
                Case "DEPT"
                    GetCom = "Department"
                Case Else
                    GetCom = "Company"
            End Select
        Else
            Select Case t
                Case "HR"
                    GetCom = "Organizations"
                Case "DEPT"
                    GetCom = "Departments"
                Case Else
                    GetCom = "Companies"
            End Select
        End If

    End Function
    ''' <summary>
    ''' plural selects the form: 0 for singular, 1 for plural, -1 for the upper-case abbreviation.
    ''' HR and DEPT use Requisition, SALES uses Product, and other modes or a non-English target use
    ''' Position.
    ''' </summary>
    Public Function GetPos(Optional ByVal plural As Long = 0) As String

        On Error Resume Next

        Dim t As String
        If XLateForce = "en" Then t = connection_config(current_connection_offset)(eTALVINORState.PCRSTATE_ORG_MODE) Else t = ""
        Select Case plural
            Case 0
                Select Case t
                    Case "HR", "DEPT"
                        GetPos = "Requisition"
                    Case "SALES"
                        GetPos = "Product"
                    Case Else
                        GetPos = "Position"
                End Select
            Case 1
                Select Case t
                    Case "HR", "DEPT"
                        GetPos = "Requisitions"
                    Case "SALES"
                        GetPos = "Products"
                    Case Else
                        GetPos = "Positions"
                End Select
            Case -1
                Select Case t
                    Case "HR", "DEPT"
                        GetPos = "REQ"
                    Case "SALES"
                        GetPos = "PROD"
                    Case Else
                        GetPos = "POS"
                End Select
            Case 2
        End Select

    End Function
    ''' <summary>
    ''' plural picks a word form rather than a count: 0 for the verb, 1 for the plural noun, 2 for
    ''' the singular noun, 3 for the past tense. HR and DEPT use Hire wording and other modes use
    ''' Place wording.
    ''' </summary>
    Public Function GetPlace(Optional ByVal plural As Long = 0) As String

        On Error Resume Next

        Dim t As String
        If XLateForce = "en" Then t = connection_config(current_connection_offset)(eTALVINORState.PCRSTATE_ORG_MODE) Else t = ""
        Select Case plural
            Case 0
                Select Case t
                    Case "HR", "DEPT"
                        GetPlace = "Hire"
                    Case Else
                        GetPlace = "Place"
                End Select
            Case 1
                Select Case t
                    Case "HR", "DEPT"
                        GetPlace = "Hires"
                    Case Else
                        GetPlace = "Placements"
                End Select
            Case 2
                Select Case t
                    Case "HR", "DEPT"
                        GetPlace = "Hire"
                    Case Else
                        GetPlace = "Placement"
                End Select
            Case 3
                Select Case t
                    Case "HR", "DEPT"
                        GetPlace = "Hired"
                    Case Else
                        GetPlace = "Placed"
                End Select
        End Select

    End Function

End Module
