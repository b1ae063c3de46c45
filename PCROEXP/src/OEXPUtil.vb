''' <summary>
''' Builds one stored resume string: "||", the uppercased code, "||", the Base64 of the compressed
''' RTF, "#!#!#!", then the trimmed plain text.
''' </summary>
Module OEXPUtil
    Public Function Save_Resume(ByRef resumecode As String, ByRef resumertf As String, ByRef resumetext As String) As String
        On Error Resume Next
        Save_Resume = vbNullString
        Save_Resume = "||" & UCase$(resumecode) & "||" & EncodeBase64(CompressString(resumertf, False, 15)) & "#!#!#!" & Trim$(resumetext)
    End Function

End Module
