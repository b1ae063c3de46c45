' Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (the VB6 compatibility library is not to
' be had here): only the members the project calls. Format keeps VB6's meanings of its date
' codes (m month, n minute, AM/PM) and hands numbers to the runtime's Format.
Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "", Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday, Optional ByVal WeekOfYear As FirstWeekOfYear = FirstWeekOfYear.Jan1) As String
            If Expression Is Nothing OrElse IsDBNull(Expression) Then Return ""
            If Style = "" Then Return CStr(Expression)
            If TypeOf Expression Is Date OrElse (TypeOf Expression Is String AndAlso Not IsNumeric(Expression) AndAlso IsDate(Expression)) Then
                Return CDate(Expression).ToString(DateStyle(Style))
            End If
            Return Strings.Format(Expression, Style)
        End Function

        ' Turns a VB6 date style into a .NET custom date format.
        Private Function DateStyle(ByVal style As String) As String
            Dim sb As New Text.StringBuilder
            Dim i As Integer = 0, afterHour As Boolean = False
            While i < style.Length
                Dim c As Char = style(i)
                Dim run As Integer = 1
                While i + run < style.Length AndAlso Char.ToLower(style(i + run)) = Char.ToLower(c) AndAlso Char.IsLetter(c)
                    run += 1
                End While
                Select Case Char.ToLower(c)
                    Case "y"c : sb.Append(If(run >= 3, "yyyy", "yy")) : afterHour = False
                    Case "m"c
                        If afterHour AndAlso run <= 2 Then
                            sb.Append(New String("m"c, run))
                        Else
                            sb.Append(New String("M"c, Math.Min(run, 4)))
                        End If
                        afterHour = False
                    Case "d"c : sb.Append(New String("d"c, Math.Min(run, 4))) : afterHour = False
                    Case "h"c : sb.Append(New String(If(style.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0, "h"c, "H"c), Math.Min(run, 2))) : afterHour = True
                    Case "n"c : sb.Append(New String("m"c, Math.Min(run, 2)))
                    Case "s"c : sb.Append(New String("s"c, Math.Min(run, 2)))
                    Case "a"c
                        If String.Compare(style, i, "AM/PM", 0, 5, True) = 0 Then
                            sb.Append("tt") : run = 5
                        Else
                            sb.Append("\" & c)
                        End If
                    Case "/"c, ":"c, " "c, "-"c, ","c, "."c, "_"c
                        sb.Append(c)
                    Case Else
                        sb.Append("\" & c)
                End Select
                i += run
            End While
            Return sb.ToString()
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / 15
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / 15
        End Function

        Public Function CopyArray(ByVal Src As Array) As Array
            If Src Is Nothing Then Return Nothing
            Return CType(Src.Clone(), Array)
        End Function
    End Module
End Namespace
