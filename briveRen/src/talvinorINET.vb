Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Threading

''' <summary>
''' HTTP client in the manner of the Inet control: Execute starts the request in the background,
''' StillExecuting is True until the whole response has arrived, and GetChunk hands it out piece
''' by piece until it returns an empty chunk. Request bodies and string chunks carry one byte per
''' character (code page 1252), as the callers pre-encode them.
''' </summary>
Public Class talvinorINET

    Public Enum eRETURN_TYPES
        eSTRING = 0
        BINARY = 1
        BYTES = 2
        eUTF8 = 3
    End Enum

    Private Shared ReadOnly Latin As Encoding = Encoding.GetEncoding(1252)
    Private worker As Thread
    Private request As HttpWebRequest
    Private response() As Byte = New Byte() {}
    Private readpos As Integer
    Private utf8 As Decoder = Encoding.UTF8.GetDecoder()
    Private m_executing As Boolean

    Public RequestTimeout As Integer = 60
    Public AllowProxy As Boolean
    Public ContentLength As Integer
    Public ResponseCode As Integer

    Public ReadOnly Property StillExecuting As Boolean
        Get
            Return m_executing
        End Get
    End Property

    Public Sub Execute(ByVal url As String, Optional ByVal verb As String = "GET", Optional ByVal data As String = Nothing, Optional ByVal headers As String = "")
        Cancel()
        m_executing = True
        worker = New Thread(Sub() Run(url, verb, data, headers))
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub Run(ByVal url As String, ByVal verb As String, ByVal data As String, ByVal headers As String)
        Try
            request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = UCase(verb)
            request.Timeout = RequestTimeout * 1000
            request.ReadWriteTimeout = RequestTimeout * 1000
            If Not AllowProxy Then request.Proxy = Nothing
            For Each line As String In Split(headers & "", vbLf)
                Dim p As Integer = InStr(line, ":")
                If p < 2 Then Continue For
                Dim name As String = Trim(Left(line, p - 1)), value As String = Trim(Replace(Mid(line, p + 1), vbCr, ""))
                Select Case LCase(name)
                    Case "content-type" : request.ContentType = value
                    Case "user-agent" : request.UserAgent = value
                    Case "referer" : request.Referer = value
                    Case "accept" : request.Accept = value
                    Case Else : request.Headers(name) = value
                End Select
            Next
            If request.Method <> "GET" AndAlso data IsNot Nothing Then
                If request.ContentType Is Nothing Then request.ContentType = "application/x-www-form-urlencoded"
                Dim body() As Byte = Latin.GetBytes(data)
                request.ContentLength = body.Length
                Using s As Stream = request.GetRequestStream()
                    s.Write(body, 0, body.Length)
                End Using
            End If
            Dim resp As HttpWebResponse
            Try
                resp = CType(request.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                resp = CType(ex.Response, HttpWebResponse)
            End Try
            Using resp
                ResponseCode = resp.StatusCode
                ContentLength = CInt(Math.Max(resp.ContentLength, 0))
                Dim ms As New MemoryStream
                resp.GetResponseStream().CopyTo(ms)
                response = ms.ToArray()
            End Using
        Catch
            response = New Byte() {}
        Finally
            m_executing = False
        End Try
    End Sub

    Public Function GetChunk(Optional ByVal size As Integer = 1024, Optional ByVal datatype As eRETURN_TYPES = eRETURN_TYPES.eSTRING) As Object
        Dim n As Integer = Math.Max(0, Math.Min(size, response.Length - readpos))
        Dim chunk(n - 1) As Byte
        Array.Copy(response, readpos, chunk, 0, n)
        readpos += n
        Select Case datatype
            Case eRETURN_TYPES.BINARY, eRETURN_TYPES.BYTES
                Return chunk
            Case eRETURN_TYPES.eUTF8
                Dim chars(utf8.GetCharCount(chunk, 0, n, n = 0) - 1) As Char
                utf8.GetChars(chunk, 0, n, chars, 0, n = 0)
                Return New String(chars)
            Case Else
                Return Latin.GetString(chunk)
        End Select
    End Function

    Public Sub Cancel()
        Try
            If request IsNot Nothing Then request.Abort()
            If worker IsNot Nothing Then worker.Join(1000)
        Catch
        End Try
        request = Nothing
        worker = Nothing
        response = New Byte() {}
        readpos = 0
        utf8 = Encoding.UTF8.GetDecoder()
        ContentLength = 0
        m_executing = False
    End Sub
End Class
