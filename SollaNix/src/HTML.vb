Module HTML
    Structure REPLACEIT         '   Used to replace special characters in the HTML structure
        Dim name As String
        Dim replace As String
    End Structure
    ''' <summary>
    ''' Must equal the number of entries filled below. The lookup loop uses it as its bound and
    ''' treats j = HTML_REPLACEMENTS as no match.
    ''' </summary>
    Private Const HTML_REPLACEMENTS As Integer = 14
    ''' <summary>
    ''' Single pass over src that drops tag text, skips the contents of TITLE, SCRIPT, STYLE and
    ''' similar elements, turns block tags into line breaks and decodes a fixed list of entities.
    ''' </summary>
    Public Function StripHTML(ByVal src As String, Optional ByVal blRemoveNBSP As Boolean = False) As String
        ' c is non-zero while inside a tag. ignore counts open skipped elements, so nested ones
        ' need matching closes.
        Dim i, c, ignore As Integer
        Dim iNumChars As UInt32
        ' Static, so the table is built on the first call and shared by later calls. Names omit
        ' the leading "&" and include the ";".
        Static html() As REPLACEIT
        Dim clean As New Text.StringBuilder

        iNumChars = 0
        c = 0
        ignore = 0
        If html Is Nothing Then
            ReDim html(HTML_REPLACEMENTS - 1)

            html(0).name = "amp;"
            html(0).replace = "&"

            html(1).name = "quot;"
            html(1).replace = """"

            html(2).name = "nbsp;"
            html(2).replace = " "

            html(3).name = "szlig;"
            html(3).replace = "beta"

            html(4).name = "#173;"
            html(4).replace = "-"

            html(5).name = "#189;"
            html(5).replace = "1/2"

            html(6).name = "#163;"
            html(6).replace = ChrW(163)

            html(7).name = "acute;"
            html(7).replace = ""

            html(8).name = "grave;"
            html(8).replace = ""

            html(9).name = "uml;"
            html(9).replace = ""

            html(10).name = "tilde;"
            html(10).replace = "~"

            html(11).name = "slash;"
            html(11).replace = "/"

            html(12).name = "ring;"
            html(12).replace = ""

            html(13).name = "#9;"
            html(13).replace = vbTab
        End If

        ' Len returns 0 for Nothing, so a Nothing or empty src gives an empty string.
        For i = 0 To Len(src) - 1
            If src(i) = "<"c Then
                If ignore < 1 Then
                    If i + 1 < Len(src) AndAlso src(i + 1) <> " "c Then
                        c += 1
                    End If
                End If
                ' Matches are case-insensitive prefix checks on the text right after "<", and the
                ' first matching branch wins.
                If String.Compare(src, i + 1, "TITLE", 0, 5, True) = 0 Then
                    ignore += 1
                ElseIf (String.Compare(src, i + 1, "/TITLE", 0, 6, True) = 0) Then
                    ignore -= 1
                ElseIf (String.Compare(src, i + 1, "XML", 0, 3, True) = 0) Then
                    ignore += 1
                ElseIf (String.Compare(src, i + 1, "/XML", 0, 4, True) = 0) Then
                    ignore -= 1
                ElseIf (String.Compare(src, i + 1, "SCRIPT", 0, 6, True) = 0) Then
                    ignore += 1
                ElseIf (String.Compare(src, i + 1, "/SCRIPT", 0, 7, True) = 0) Then
                    ignore -= 1
                ElseIf (String.Compare(src, i + 1, "NOSCRIPT", 0, 8, True) = 0) Then
                    ignore += 1
                ElseIf (String.Compare(src, i + 1, "/NOSCRIPT", 0, 9, True) = 0) Then
                    ignore -= 1
                ElseIf (String.Compare(src, i + 1, "NOFRAMES", 0, 8, True) = 0) Then
                    ignore += 1
                ElseIf (String.Compare(src, i + 1, "/NOFRAMES", 0, 9, True) = 0) Then
                    ignore -= 1
                ElseIf (String.Compare(src, i + 1, "COMMENT", 0, 7, True) = 0) Then
                    ignore += 1
                ElseIf (String.Compare(src, i + 1, "/COMMENT", 0, 8, True) = 0) Then
                    ignore -= 1
                ElseIf (String.Compare(src, i + 1, "IFRAME", 0, 6, True) = 0) Then
                    ignore += 1
                ElseIf (String.Compare(src, i + 1, "/IFRAME", 0, 7, True) = 0) Then
                    ignore -= 1
                ElseIf (String.Compare(src, i + 1, "STYLE", 0, 5, True) = 0) Then
                    ignore += 1
                ElseIf (String.Compare(src, i + 1, "/STYLE", 0, 6, True) = 0) Then
                    ignore -= 1
                ElseIf (String.Compare(src, i + 1, "APPLET", 0, 6, True) = 0) Then
                    ignore += 1
                ElseIf (String.Compare(src, i + 1, "/APPLET", 0, 7, True) = 0) Then
                    ignore -= 1
                ElseIf (String.Compare(src, i + 1, "OBJECT", 0, 6, True) = 0) Then
                    ignore += 1
                ElseIf (String.Compare(src, i + 1, "/OBJECT", 0, 7, True) = 0) Then
                    ignore -= 1
                ElseIf (String.Compare(src, i + 1, "/TD", 0, 3, True) = 0) Then       ' give a space for table cell end
                    clean.Append(" "c)
                ElseIf (String.Compare(src, i + 1, "/TR", 0, 3, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "BR", 0, 2, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "ADDRESS", 0, 7, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "CENTER", 0, 6, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "BLOCKQUOTE", 0, 10, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "DD", 0, 2, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "DIR", 0, 3, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "DIV", 0, 3, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "DL", 0, 2, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "DT", 0, 2, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "FORM", 0, 4, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "HR", 0, 2, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "LI", 0, 2, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "LISTING", 0, 7, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "MENU", 0, 4, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "OL", 0, 2, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "P ", 0, 2, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "P>", 0, 2, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "/P>", 0, 3, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "PLAINTEXT", 0, 9, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "PRE", 0, 3, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "UL", 0, 2, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "XMP", 0, 3, True) = 0) Then
                    clean.Append(vbCrLf)
                ElseIf (String.Compare(src, i + 1, "/H", 0, 2, True) = 0) Then
                    ' Only /H followed by a digit, such as </H2>, gives a line break.
                    If (i + 3 < Len(src) AndAlso src(i + 3) >= "0"c AndAlso src(i + 3) <= "9"c) Then
                        clean.Append(vbCrLf)
                    End If
                End If
            Else
                If ignore > 0 Then
                    ' Do nothing while ignoring stuff
                ElseIf (src(i) = ">"c) Then
                    If (i > 0) Then
                        If src(i - 1) <> " "c Then      ' a single white space after >
                            c = 0
                        End If
                    End If
                Else
                    ' Decoded only outside tags. On a match, i moves onto the ";" and Next steps
                    ' past it, so for "&amp;" i advances 4. An unknown entity leaves the "&" to be
                    ' copied as text.
                    If (src(i) = "&"c AndAlso c = 0 AndAlso ignore = 0) Then
                        Dim j As Integer
                        For j = 0 To HTML_REPLACEMENTS - 1
                            If (String.Compare(src, i + 1, html(j).name, 0, Len(html(j).name), True) = 0) Then
                                clean.Append(html(j).replace)
                                ' Counts only characters added by entity replacements. While it is
                                ' above 0, clean is not empty, so reading its last character below
                                ' stays in range.
                                iNumChars += Len(html(j).replace)
                                i = i + Len(html(j).name)
                                Exit For
                            End If
                        Next j
                        If (j < HTML_REPLACEMENTS) Then
                            Continue For
                        End If
                    End If
                    If (c < 1 AndAlso ignore < 1) Then
                        ' CR becomes one space and LF is dropped, so "a" CR LF "b" gives "a b".
                        If (src(i) <> vbCr AndAlso src(i) <> vbLf) Then
                            clean.Append(src(i))
                        Else
                            If src(i) = vbCr Then
                                If iNumChars > 0 Then
                                    If clean(clean.Length - 1) <> " " Then
                                        clean.Append(" "c)
                                    End If

                                Else
                                    clean.Append(" "c)

                                End If
                            End If


                        End If
                    End If
                End If
            End If
        Next

        If blRemoveNBSP Then
            Return Replace(clean.ToString, "&nbsp;", " ")
        Else
            Return clean.ToString
        End If
    End Function

End Module
