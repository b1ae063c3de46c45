Imports System.Xml

Namespace Global
    ''' <summary>
    ''' One message between the controller and the helper program, and the argument of every
    ''' control's Dispatch_Message. Serialize_Data_XML writes it as XML in which each argument
    ''' keeps its type, so numbers and text come back as they were sent (a handle as its number).
    ''' </summary>
    Public Class SerialObject
        Public h_eventid As String
        Public h_action As String
        Public h_isProperty As Boolean
        Public h_replyto As IntPtr
        Public h_waitforconfirmation As Boolean
        Public data_arg1 As Object
        Public data_arg2 As Object
        Public data_arg3 As Object
        Public data_arg4 As Object
        Public data_arg5 As Object
        Public data_return As Object
        Public StillExecuting As Boolean
        Public ErrorNumber As Integer
        Public ErrorDesc As String

        Public Function Serialize_Data_XML() As String
            Dim doc As New XmlDocument
            Dim root As XmlElement = doc.CreateElement("SerialObject")
            doc.AppendChild(root)
            Dim values() As Object = {h_eventid, h_action, h_isProperty, h_replyto.ToInt64, h_waitforconfirmation, data_arg1, data_arg2, data_arg3, data_arg4, data_arg5, data_return, StillExecuting, ErrorNumber, ErrorDesc}
            For i As Integer = 0 To Names.Length - 1
                Dim el As XmlElement = doc.CreateElement(Names(i))
                Dim v As Object = values(i)
                If v Is Nothing OrElse IsDBNull(v) Then
                    el.SetAttribute("null", "1")
                ElseIf TypeOf v Is Byte() Then
                    el.SetAttribute("type", "Byte[]")
                    el.InnerText = Convert.ToBase64String(CType(v, Byte()))
                ElseIf TypeOf v Is IntPtr Then
                    ' A handle arrives as its number, which the receiving control reads with CLng.
                    el.SetAttribute("type", "Int64")
                    el.InnerText = CType(v, IntPtr).ToInt64.ToString(Globalization.CultureInfo.InvariantCulture)
                ElseIf TypeOf v Is Date Then
                    el.SetAttribute("type", "DateTime")
                    el.InnerText = CDate(v).ToString("o")
                Else
                    el.SetAttribute("type", If(Type.GetTypeCode(v.GetType()) = TypeCode.Object, "String", v.GetType().Name))
                    el.InnerText = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
                End If
                root.AppendChild(el)
            Next
            ' Characters past ASCII go as character references, so the text has one byte a
            ' character in any code page and its length is its size.
            Dim xml As String = root.OuterXml, sb As New Text.StringBuilder
            For i As Integer = 0 To xml.Length - 1
                If AscW(xml(i)) < 128 Then
                    sb.Append(xml(i))
                ElseIf Char.IsHighSurrogate(xml(i)) AndAlso i + 1 < xml.Length Then
                    sb.Append("&#" & Char.ConvertToUtf32(xml(i), xml(i + 1)) & ";")
                    i += 1
                Else
                    sb.Append("&#" & AscW(xml(i)) & ";")
                End If
            Next
            Return sb.ToString()
        End Function

        Public Sub Deserialize_Data_XML(ByVal xml As String)
            Dim doc As New XmlDocument
            doc.LoadXml(xml)
            Dim values(Names.Length - 1) As Object
            For i As Integer = 0 To Names.Length - 1
                Dim el As XmlElement = CType(doc.DocumentElement.SelectSingleNode(Names(i)), XmlElement)
                If el Is Nothing OrElse el.GetAttribute("null") = "1" Then Continue For
                Select Case el.GetAttribute("type")
                    Case "Byte[]" : values(i) = Convert.FromBase64String(el.InnerText)
                    Case "DateTime" : values(i) = Date.Parse(el.InnerText, Nothing, Globalization.DateTimeStyles.RoundtripKind)
                    Case "String", "" : values(i) = el.InnerText
                    Case Else : values(i) = Convert.ChangeType(el.InnerText, Type.GetType("System." & el.GetAttribute("type")), Globalization.CultureInfo.InvariantCulture)
                End Select
            Next
            h_eventid = values(0) : h_action = values(1) : h_isProperty = CBool(If(values(2), False))
            h_replyto = New IntPtr(CLng(If(values(3), 0L))) : h_waitforconfirmation = CBool(If(values(4), False))
            data_arg1 = values(5) : data_arg2 = values(6) : data_arg3 = values(7) : data_arg4 = values(8) : data_arg5 = values(9)
            data_return = values(10) : StillExecuting = CBool(If(values(11), False))
            ErrorNumber = CInt(If(values(12), 0)) : ErrorDesc = values(13)
        End Sub

        Private Shared ReadOnly Names() As String = {"h_eventid", "h_action", "h_isProperty", "h_replyto", "h_waitforconfirmation", "data_arg1", "data_arg2", "data_arg3", "data_arg4", "data_arg5", "data_return", "StillExecuting", "ErrorNumber", "ErrorDesc"}
    End Class
End Namespace
