Imports System.Net

''' <summary>
''' A small HTTP client for the server's REST calls: Open sends data to url and returns the reply
''' text. With return_error_body, a reply with an error status still yields its body (REST errors
''' carry an &lt;error&gt; element); otherwise an error status gives "".
''' </summary>
Public Class cUrl
    Public Enum enumRequestMethod
        GET_method
        POST_form_method
        POST_raw_xml_method
    End Enum

    Public Function Open(url As String, data As String, headers As String, method As enumRequestMethod, return_error_body As Boolean) As String
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        For Each header In Split(headers, vbCrLf)
            If InStr(header, ":") > 0 Then request.Headers.Add(header)
        Next
        If method <> enumRequestMethod.GET_method Then
            request.Method = "POST"
            request.ContentType = If(method = enumRequestMethod.POST_raw_xml_method, "text/xml; charset=utf-8", "application/x-www-form-urlencoded")
            Dim body() As Byte = Text.Encoding.UTF8.GetBytes(data)
            Using s = request.GetRequestStream()
                s.Write(body, 0, body.Length)
            End Using
        End If
        Try
            Using response = request.GetResponse(), reader As New IO.StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd()
            End Using
        Catch ex As WebException When ex.Response IsNot Nothing
            If Not return_error_body Then Return ""
            Using reader As New IO.StreamReader(ex.Response.GetResponseStream())
                Return reader.ReadToEnd()
            End Using
        End Try
    End Function
End Class
