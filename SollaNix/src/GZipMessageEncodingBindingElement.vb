Imports System.IO
Imports System.IO.Compression
Imports System.ServiceModel.Channels
Imports System.Xml

''' <summary>
''' The message encoding of the SOAP binding (GetWebServiceBinding): the envelope the inner
''' encoder (SOAP 1.1 text) writes is sent gzipped, and every reply is gunzipped before the inner
''' encoder reads it. The content type on the wire is application/x-gzip.
''' </summary>
Public Class GZipMessageEncodingBindingElement
    Inherits MessageEncodingBindingElement

    Private ReadOnly inner As MessageEncodingBindingElement

    Public Sub New(inner As MessageEncodingBindingElement)
        Me.inner = inner
    End Sub

    Public Overrides Property MessageVersion As MessageVersion
        Get
            Return inner.MessageVersion
        End Get
        Set(value As MessageVersion)
            inner.MessageVersion = value
        End Set
    End Property

    Public Overrides Function Clone() As BindingElement
        Return New GZipMessageEncodingBindingElement(CType(inner.Clone(), MessageEncodingBindingElement))
    End Function

    Public Overrides Function CreateMessageEncoderFactory() As MessageEncoderFactory
        Return New GZipEncoderFactory(inner.CreateMessageEncoderFactory().Encoder)
    End Function

    ' The reader quotas set on the inner element are the ones that apply.
    Public Overrides Function GetProperty(Of T As Class)(context As BindingContext) As T
        If GetType(T) Is GetType(XmlDictionaryReaderQuotas) Then Return inner.GetProperty(Of T)(context)
        Return MyBase.GetProperty(Of T)(context)
    End Function

    ' The transport looks for the encoding among the binding parameters.
    Public Overrides Function BuildChannelFactory(Of TChannel)(context As BindingContext) As IChannelFactory(Of TChannel)
        context.BindingParameters.Add(Me)
        Return context.BuildInnerChannelFactory(Of TChannel)()
    End Function

    Private Class GZipEncoderFactory
        Inherits MessageEncoderFactory

        Private ReadOnly gzip As GZipEncoder

        Public Sub New(innerEncoder As MessageEncoder)
            gzip = New GZipEncoder(innerEncoder)
        End Sub

        Public Overrides ReadOnly Property Encoder As MessageEncoder
            Get
                Return gzip
            End Get
        End Property

        Public Overrides ReadOnly Property MessageVersion As MessageVersion
            Get
                Return gzip.MessageVersion
            End Get
        End Property
    End Class

    Private Class GZipEncoder
        Inherits MessageEncoder

        Private ReadOnly inner As MessageEncoder

        Public Sub New(inner As MessageEncoder)
            Me.inner = inner
        End Sub

        Public Overrides ReadOnly Property ContentType As String
            Get
                Return "application/x-gzip"
            End Get
        End Property

        Public Overrides ReadOnly Property MediaType As String
            Get
                Return "application/x-gzip"
            End Get
        End Property

        Public Overrides ReadOnly Property MessageVersion As MessageVersion
            Get
                Return inner.MessageVersion
            End Get
        End Property

        Public Overrides Function ReadMessage(buffer As ArraySegment(Of Byte), bufferManager As BufferManager, contentType As String) As Message
            Return ReadMessage(New MemoryStream(buffer.Array, buffer.Offset, buffer.Count), Integer.MaxValue, contentType)
        End Function

        Public Overrides Function ReadMessage(stream As Stream, maxSizeOfHeaders As Integer, contentType As String) As Message
            Dim plain As New MemoryStream
            Using gz As New GZipStream(stream, CompressionMode.Decompress, True)
                gz.CopyTo(plain)
            End Using
            plain.Position = 0
            Return inner.ReadMessage(plain, maxSizeOfHeaders, inner.ContentType)
        End Function

        Public Overrides Function WriteMessage(message As Message, maxMessageSize As Integer, bufferManager As BufferManager, messageOffset As Integer) As ArraySegment(Of Byte)
            Dim packed As New MemoryStream
            WriteMessage(message, packed)
            Dim data() As Byte = packed.ToArray()
            Dim buffer() As Byte = bufferManager.TakeBuffer(messageOffset + data.Length)
            System.Buffer.BlockCopy(data, 0, buffer, messageOffset, data.Length)
            Return New ArraySegment(Of Byte)(buffer, messageOffset, data.Length)
        End Function

        Public Overrides Sub WriteMessage(message As Message, stream As Stream)
            Using gz As New GZipStream(stream, CompressionMode.Compress, True)
                inner.WriteMessage(message, gz)
            End Using
            stream.Flush()
        End Sub
    End Class

End Class
