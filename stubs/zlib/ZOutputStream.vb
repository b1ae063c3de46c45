' Stand-in for zlib.net's ZOutputStream: only the members the project calls. Built with a level it
' deflates what is written into a zlib stream (RFC 1950); built without one it inflates a zlib
' stream. The deflate work is handed to System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Public Class ZOutputStream
    Inherits Stream

    Private ReadOnly out_stream As Stream
    Private ReadOnly level As Integer
    Private ReadOnly buffer As New MemoryStream
    Private closed As Boolean

    Public Sub New(ByVal output As Stream)
        Me.New(output, -1)
    End Sub

    Public Sub New(ByVal output As Stream, ByVal level As Integer)
        out_stream = output
        Me.level = level
    End Sub

    Public Overrides Sub Write(ByVal data() As Byte, ByVal offset As Integer, ByVal count As Integer)
        buffer.Write(data, offset, count)
    End Sub

    Public Overrides Sub Close()
        If closed Then Return
        closed = True
        Dim data() As Byte = buffer.ToArray()
        If level >= 0 Then
            out_stream.WriteByte(&H78)
            out_stream.WriteByte(If(level >= 7, &HDA, If(level <= 1, &H1, &H9C)))
            Using ds As New DeflateStream(out_stream, If(level <= 1, CompressionLevel.Fastest, CompressionLevel.Optimal), True)
                ds.Write(data, 0, data.Length)
            End Using
            Dim a As UInteger = Adler32(data)
            out_stream.Write(New Byte() {CByte(a >> 24), CByte((a >> 16) And 255), CByte((a >> 8) And 255), CByte(a And 255)}, 0, 4)
        Else
            If data.Length < 6 OrElse (data(0) And 15) <> 8 OrElse ((CInt(data(0)) << 8) Or data(1)) Mod 31 <> 0 Then Throw New IOException("incorrect header check")
            Dim plain As New MemoryStream
            Using ds As New DeflateStream(New MemoryStream(data, 2, data.Length - 2), CompressionMode.Decompress)
                ds.CopyTo(plain)
            End Using
            Dim t As Integer = data.Length - 4
            Dim expected As UInteger = (CUInt(data(t)) << 24) Or (CUInt(data(t + 1)) << 16) Or (CUInt(data(t + 2)) << 8) Or data(t + 3)
            If Adler32(plain.ToArray()) <> expected Then Throw New IOException("incorrect data check")
            plain.WriteTo(out_stream)
        End If
        out_stream.Close()
    End Sub

    Private Shared Function Adler32(ByVal data() As Byte) As UInteger
        Dim a As UInteger = 1, b As UInteger = 0
        For Each x As Byte In data
            a = (a + x) Mod 65521UI
            b = (b + a) Mod 65521UI
        Next
        Return (b << 16) Or a
    End Function

    Public Overrides ReadOnly Property CanRead As Boolean = False
    Public Overrides ReadOnly Property CanSeek As Boolean = False
    Public Overrides ReadOnly Property CanWrite As Boolean
        Get
            Return Not closed
        End Get
    End Property
    Public Overrides ReadOnly Property Length As Long
        Get
            Throw New NotSupportedException()
        End Get
    End Property
    Public Overrides Property Position As Long
        Get
            Throw New NotSupportedException()
        End Get
        Set(value As Long)
            Throw New NotSupportedException()
        End Set
    End Property
    Public Overrides Sub Flush()
    End Sub
    Public Overrides Function Read(ByVal data() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Throw New NotSupportedException()
    End Function
    Public Overrides Function Seek(ByVal offset As Long, ByVal origin As SeekOrigin) As Long
        Throw New NotSupportedException()
    End Function
    Public Overrides Sub SetLength(ByVal value As Long)
        Throw New NotSupportedException()
    End Sub
End Class
