''' <summary>
''' Extracts e-mail addresses from free text by finding each "@" and scanning outward to separator
''' characters, then joins what it finds with a chosen separator. Seperate_Email is the entry point.
''' In keepname mode it passes each "Name &lt;addr&gt;" piece through Alias_Quotes so the display
''' name is quoted. In clean mode it passes each bare address through cleanMail, which pads
''' punctuation with spaces and calls Seperate_Email again, with clean left False, to isolate the
''' first address. All state is local to each call.
''' </summary>
Module Email_Addresses
    Public Function Seperate_Email(ByVal emails As String, _
                                   Optional ByVal splitchar As String = ",", _
                                   Optional ByVal keepname As Boolean = False, _
                                   Optional ByVal firstemailonly As Boolean = False, _
                                   Optional ByVal clean As Boolean = False) As String
        Dim i As Integer
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim r As String = ""

        Try
            If keepname = True Then
                ' Line breaks and quotes become spaces, so they act as separators and a kept
                ' display name never starts with a quote.
                emails = Replace(emails, vbCr, " ")
                emails = Replace(emails, vbLf, " ")
                emails = Replace(emails, "'", " ")
                emails = Replace(emails, """", " ")
            End If

            '
            ' cleanup errors
            '
            While InStr(1, emails, "  ") > 0
                ' The loop is needed because one Replace pass turns three spaces into two; it runs
                ' whether or not keepname is set.
                emails = Replace(emails, "  ", " ")
            End While

            ' z is the last character position, and none of the scans below moves past it.
            z = Len(emails)
            i = 1
            ' x holds the current "@" position; InStr gives zero when none is left, and While
            ' treats zero as False.
            x = InStr(i, emails, "@")
            While x
                ' y starts at the "@" and ends as the last character of the address, while x ends
                ' as the first.
                y = x
                If keepname = True Then
                    '
                    ' start
                    '
                    x = i
                    ' With keepname the start is the first non-separator after the previous
                    ' address, so a display name before "<" is kept.
                    Do While x < z
                        Select Case Mid(emails, x, 1)
                            Case " ", ",", vbCr, vbLf, ";", Chr(9), Chr(11)
                                x = x + 1
                            Case Else
                                Exit Do
                        End Select
                    Loop
                Else
                    '
                    ' start Scan backwards
                    '
                    Do While x > 1
                        ' Without keepname the start is the character after the nearest separator
                        ' or "<" before the "@".
                        x = x - 1
                        Select Case Mid(emails, x, 1)
                            Case " ", ",", "<", vbCr, vbLf, ";", Chr(9), Chr(11)
                                x = x + 1
                                Exit Do
                        End Select
                    Loop
                End If

                '
                ' end
                '
                Do While y < z
                    ' The end stops before a separator; ">" is dropped unless keepname is set.
                    ' With no terminator the address runs to the last character.
                    y = y + 1
                    Select Case Mid(emails, y, 1)
                        Case " ", ",", vbCr, vbLf, ";", Chr(9), Chr(11)  '# TAB is 9
                            y = y - 1
                            Exit Do
                        Case Chr(62)
                            If Not keepname Then y = y - 1
                            Exit Do
                    End Select
                Loop

                ' Every branch below takes Mid(emails, x, y - x + 1), the inclusive span between
                ' the two scans.
                If keepname = True Then
                    If Len(r) = 0 Then
                        r = Alias_Quotes(Mid(emails, x, y - x + 1))
                    Else
                        r = r & splitchar & Alias_Quotes(Mid(emails, x, y - x + 1))
                    End If
                    If firstemailonly Then Exit While
                Else
                    '
                    ' append to string
                    '
                    If clean Then
                        ' An empty result from cleanMail, such as for a piece that starts with
                        ' "@", is dropped instead of leaving an empty entry between separators.
                        Dim tmp As String = cleanMail(Mid(emails, x, y - x + 1).Trim("'"))
                        If tmp <> "" Then
                            If (Len(r) = 0) Then
                                r = tmp
                            Else
                                r = r & splitchar & tmp
                            End If
                            ' In clean mode only a non-empty cleaned address counts as the first
                            ' one.
                            If firstemailonly Then Exit While
                        End If
                    Else
                        If Len(r) = 0 Then
                            ' In plain mode the slice is kept as it is, apart from surrounding
                            ' single quotes.
                            r = Mid(emails, x, y - x + 1).Trim("'")
                        Else
                            r = r & splitchar & Mid(emails, x, y - x + 1).Trim("'")
                        End If
                        If firstemailonly Then Exit While
                    End If
                End If
                ' The next search starts after this address, so each "@" is used once.
                i = y + 1
                x = InStr(i, emails, "@")

            End While

        Catch ex As Exception
            ' r is kept, so the Return below still gives the addresses gathered before the error.
            Call Log_Error("")
        End Try
        Return r

    End Function
    Private Function Alias_Quotes(ByVal Addr As String) As String
        Dim i As Integer
        Dim j As Integer
        Dim new_addr As String = ""
        If (Left(Addr, 1) <> """") Then
            i = InStr(1, Addr, "<")
            If (i > 1) Then
                j = i
                While j > 0
                    Select Case Mid(Addr, j - 1, 1)
                        Case " ", vbTab
                            j = j - 1
                        Case Else
                            Exit While
                    End Select
                End While
                If (j > 0) Then
                    ' Left(Addr, j - 1) is the name without trailing blanks; Mid(Addr, i) keeps
                    ' "<" and everything after it.
                    new_addr = """" & Left(Addr, j - 1) & """ " & Mid(Addr, i)
                End If
            End If
        End If
        If (new_addr = "") Then
            Alias_Quotes = Addr
        Else
            Alias_Quotes = new_addr
        End If
    End Function
    Private Function cleanMail(ByVal eml As String) As String
        '
        ' clean email
        '
        If InStr(1, eml, "<") > 0 Then
            eml = Replace(eml, "<", " < ")
        End If
        If InStr(1, eml, "=") > 0 Then
            eml = Replace(eml, "=", " = ")
        End If
        If InStr(1, eml, ">") > 0 Then
            ' ">" is replaced rather than padded, so it never appears in the result.
            eml = Replace(eml, ">", "  ")
        End If
        If InStr(1, eml, "(") > 0 Then
            eml = Replace(eml, "(", " ( ")
        End If
        If InStr(1, eml, ")") > 0 Then
            eml = Replace(eml, ")", " ) ")
        End If
        If InStr(1, eml, "/") > 0 Then
            eml = Replace(eml, "/", " / ")
        End If
        If InStr(1, eml, "\") > 0 Then
            eml = Replace(eml, "\", " \ ")
        End If
        If InStr(1, eml, ":") > 0 Then
            eml = Replace(eml, ":", " : ")
        End If
        If InStr(1, eml, "&") > 0 Then
            eml = Replace(eml, "&", " & ")
        End If
        If InStr(1, eml, vbCr) > 0 Then
            eml = Replace(eml, vbCr, " ")
        End If
        If InStr(1, eml, vbLf) > 0 Then
            eml = Replace(eml, vbLf, " ")
        End If
        If InStr(1, eml, """") > 0 Then
            eml = Replace(eml, """", " ")
        End If
        If InStr(1, eml, "]") > 0 Then eml = Replace(eml, "]", " ] ")
        If InStr(1, eml, "[") > 0 Then eml = Replace(eml, "[", " [ ")

        '
        ' clean mail only gets first email
        '
        eml = Seperate_Email(eml, , False, True)

        ''
        '' issue with ".com" & "... com" being suffix - remove numbers at end (not email)
        ''
        Dim j As Integer = InStrRev(eml, ".")
        If j > 0 Then

            For i = j To Len(eml)
                Select Case Mid(eml, i, 1)
                    Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                        Mid(eml, i, 1) = " "
                End Select
            Next
        End If
        '
        ' bad check
        '
        If Left(eml, 1) = "-" Then eml = Mid(eml, 2)
        If Left(eml, 1) = "_" Then eml = Mid(eml, 2)
        ' A leading "@" means there is no local part, so nothing is returned.
        If Left(eml, 1) = "@" Then eml = ""

        ' Spaces can come only from the digit step, since the nested Seperate_Email ends each
        ' address at a space; removing them closes those gaps.
        cleanMail = Replace(eml, " ", "")

    End Function
End Module
