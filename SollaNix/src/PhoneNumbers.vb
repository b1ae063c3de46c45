Class PhoneNumbers
    ''' <summary>
    ''' Numbers are equal when their digits match in order, so "+1 (555) 010" equals "1555010". Two
    ''' digit-free or empty inputs compare equal.
    ''' </summary>
    Public Shared Function Compare(ByVal num1 As String, ByVal num2 As String) As Boolean
        Dim b As Boolean = False

        Try
            Dim t1 As String = ""
            Dim t2 As String = ""
            Dim i As Integer

            For i = 0 To Len(num1) - 1
                If (num1(i) >= "0"c) And (num1(i) <= "9"c) Then t1 &= num1(i)
            Next
            For i = 0 To Len(num2) - 1
                If (num2(i) >= "0"c) And (num2(i) <= "9"c) Then t2 &= num2(i)
            Next

            If t1 = t2 Then b = True

        Catch ex As Exception
            Error_Logging.Log_Error("")
        End Try

        Return b
    End Function

End Class
