Imports System.Text.RegularExpressions

''' <summary>
''' Patterns may be written "/body/flags", where i means IgnoreCase, s means Singleline and g means
''' all matches. Multiline is always on.
''' </summary>
Class RegExp


    ''' <summary>
    ''' split string with regexp. Returns the parts
    ''' </summary>
    Public Function RegSplit(ByVal text As String, ByVal pattern As String, Optional ByVal Limit As Integer = -1) As String()
        Dim options As RegexOptions = RegexOptions.Multiline
        Dim allmatches As Boolean = check_pattern(pattern, options)
        Dim re As New Regex(pattern, options)

        ' Limit -1 means no limit; any other value caps the number of parts. The g flag has no
        ' effect here.
        If Limit = -1 Then Return re.Split(text) Else Return re.Split(text, Limit)


    End Function

    ''' <summary>
    ''' Search string for pattern starting at offset. Return location (-1=Not found); vars is populated with sub-captures
    ''' </summary>
    ''' <param name="vars">Array to populate with sub-captures (optional)</param>
    ''' <returns>Location of match, -1 if no match found</returns>
    Public Function RegMatch(ByVal start_offset As Integer, ByVal text As String, ByVal pattern As String, Optional ByRef vars As String() = Nothing) As Integer
        Dim options As RegexOptions = RegexOptions.Multiline

        Dim allmatches As Boolean = check_pattern(pattern, options)
        Dim re As New Regex(pattern, options)
        Dim reMatch As Match = re.Match(text, start_offset)
        If reMatch.Success = False Then Return -1
        'place all captures in var array
        ReDim vars(reMatch.Groups.Count - 1)
        For idx As Integer = 0 To reMatch.Groups.Count - 1
            vars(idx) = reMatch.Groups(idx).Value
        Next

        Return reMatch.Index

    End Function

    Public Function RegReplace(ByVal text As String, ByVal regsearch As String, ByVal replace As String) As String
        ' Empty text returns "" before the pattern is compiled.
        If Len(text) = 0 Then Return ""

        Dim options As RegexOptions = RegexOptions.Multiline
        Dim allmatches As Boolean = check_pattern(regsearch, options)

        Dim re As New Regex(regsearch, options)
        ' Without g, only the first match is replaced.
        If allmatches = True Then
            Return re.Replace(text, replace)
        Else
            Return re.Replace(text, replace, 1)
        End If

    End Function
    ''' <summary>
    ''' true = search for all matches
    ''' </summary>
    Private Function check_pattern(ByRef pattern As String, ByRef options As RegexOptions) As Boolean
        ' Patterns not starting with "/" pass through unchanged. Other letters in the flags are
        ' ignored.
        If Left(pattern, 1) = "/" Then
            Dim loc = InStrRev(pattern, "/")
            If loc > 1 Then
                Dim args As String = Mid(pattern, loc + 1)
                pattern = Mid(pattern, 2, loc - 2)
                If args.Contains("i") Then options = options Or RegexOptions.IgnoreCase
                If args.Contains("s") Then options = options Or RegexOptions.Singleline
                If args.Contains("g") Then Return True

            End If
        End If

        Return False

    End Function
End Class
