''' <summary>
''' Pulls values out of XML-like text by substring search, not a parser. ParseXMLEx appends a space
''' to the tag name so that ParseXML returns an element's inner text. When an attribute name is
''' given, ParseXML instead cuts out the element's opening tag and Extract_Attribute reads the value
''' from it. Any miss or runtime error yields UseIfMissing.
''' </summary>
Module SimpleXML

  Public Function ParseXMLEx(ByVal fieldname As String, ByVal apstring As String, Optional ByVal UseIfMissing As String = "", Optional ByVal strattribute As String = "") As String

    Return ParseXML(fieldname & " ", apstring, UseIfMissing, strattribute)

  End Function

  Private Function ParseXML(ByVal fieldname As String, ByVal apstring As String, Optional ByVal UseIfMissing As String = "", Optional ByVal strattribute As String = "") As String
    Dim c1 As Integer
    Dim c2 As Integer

    On Error GoTo noparse

    If strattribute = "" Then

      If Right(fieldname, 1) = " " Then
        fieldname = Trim$(fieldname)
      Else
        GoTo nospace
      End If
      c1 = 1
      Do While True
        c1 = InStr(c1, apstring, "<" & fieldname, vbTextCompare)
        If c1 Then
          Select Case Mid(apstring, c1 + Len(fieldname) + 1, 1)
            Case ">", " "
              ' Shifts c1 so that c1 + Len(fieldname) + 1 lands on the tag's first '>', which lets
              ' foundstart handle tags with or without attributes. For "<a x=1>hi</a>" and "a",
              ' '>' is at 7, c1 becomes 5, the closing tag is at 10, and the result is Mid(8, 2) =
              ' "hi".
              c1 = InStr(c1, apstring, ">", vbTextCompare) - Len(fieldname) - 1
              GoTo foundstart
            Case Else
              c1 += 1
          End Select
        Else
          GoTo noparse
        End If
      Loop

    Else
      GoTo nospace
    End If

foundstart:
    c2 = InStr(c1, apstring, "</" & fieldname & ">", vbTextCompare)
    If c2 = 0 Then GoTo noparse
    ParseXML = Mid$(apstring, c1 + Len(fieldname) + 2, c2 - c1 - Len(fieldname) - 2)
    Exit Function

nospace:

    fieldname = Trim$(fieldname)
    c1 = InStr(1, apstring, "<" & fieldname & " ", vbTextCompare)
    If c1 = 0 Then GoTo noparse
    c2 = InStr(c1 + 1, apstring, ">", vbTextCompare)
    If c2 = 0 Then GoTo noparse
    ParseXML = Extract_Attribute(Mid$(apstring, c1, c2 - c1 + 1), strattribute)
    Exit Function

noparse:
    ParseXML = UseIfMissing

  End Function

  Private Function Extract_Attribute(ByVal element As String, ByVal attrib As String) As String

    Dim c1 As Integer
    Dim c2 As Integer
    Dim s As String = ""

    attrib = attrib & "="
    c1 = InStr(1, element, attrib, vbTextCompare)
    If c1 > 0 Then
      c2 = InStr(c1 + Len(attrib) + 1, element, " ", vbTextCompare)
      If c2 = 0 Then c2 = InStr(c1 + Len(attrib) + 1, element, ">", vbTextCompare)
    End If
    If c1 > 0 And c2 > 0 Then s = Mid$(element, c1 + Len(attrib), c2 - c1 - Len(attrib))
    c1 = 0
    c2 = 0
    attrib = attrib & """"
    c1 = InStr(1, element, attrib, vbTextCompare)
    If c1 > 0 Then c2 = InStr(c1 + Len(attrib), element, """", vbBinaryCompare)
    ' The quoted form overrides the first pass: for id="x y" the space search gives "x, while this
    ' pass gives x y.
    If c1 > 0 And c2 > 0 Then s = Mid$(element, c1 + Len(attrib), c2 - c1 - Len(attrib))
    Extract_Attribute = s

  End Function


End Module
