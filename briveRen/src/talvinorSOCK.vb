Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports System.Text

''' <summary>
''' Exposed to COM with fixed GUIDs, so COM clients bind to these IDs. Changing them breaks existing
''' registrations.
''' </summary>
<ComClass(talvinorSOCK.ClassId, talvinorSOCK.InterfaceId, talvinorSOCK.EventsId)> _
Public Class talvinorSOCK
	Implements IDisposable

    Public Const ClassId As String = "026fd6de-7edb-4ddb-8a8c-e68eb8c7b266"
    Public Const InterfaceId As String = "026fd6de-7edb-4ddb-8a8c-e68eb8c7b264"
    Public Const EventsId As String = "026fd6de-7edb-4ddb-8a8c-e68eb8c7b265"

	Dim thisTCPClient As Socket
	Dim TCPStream As Stream
	Dim sslStream As SslStream
	Dim ar As IAsyncResult
	Dim server As String
	Dim Port As Integer
	''' <summary>
	''' Connection state: 0 idle or closed, 7 connected, 9 failed.
	''' </summary>
	Dim m_state As Integer
	Dim isSSL As Boolean
	Dim isTLS As Boolean
	Dim readbuf As Byte()
	Dim readbuf_counter As Integer
	Dim timeout_seconds As Integer
	Dim lastError As Exception

    Public Function GetLastError() As Exception
        Return lastError
    End Function

	Public Sub New()
		Me.thisTCPClient = Nothing
		Me.TCPStream = Nothing
		Me.sslStream = Nothing
		Me.ar = Nothing
		Me.server = Nothing
		Me.Port = 0
		Me.m_state = 0
		Me.isSSL = False
		Me.isTLS = False
		Me.readbuf_counter = 0
		Me.timeout_seconds = 30
		Me.lastError = Nothing
	End Sub

	Private Function ValidateServerCertificate( _
	  ByVal sender As Object, _
	  ByVal certificate As X509Certificate, _
	  ByVal chain As X509Chain, _
	  ByVal sslPolicyErrors As SslPolicyErrors) _
	  As Boolean
		' Accepts the server certificate only when there are no chain or name errors.
		Return sslPolicyErrors = SslPolicyErrors.None
	End Function

	''' <summary>
	''' Runs on a pool thread. It stores the byte count for getData and clears the pending read. Any
	''' failure leaves 0 bytes and state 9. Zero bytes means the server closed the connection, which
	''' is then closed here too (state 0).
	''' </summary>
	Private Sub ReadCallback(ByVal iar As IAsyncResult)
		Try
			Dim count As Integer = Me.TCPStream.EndRead(iar)
			iar.AsyncWaitHandle.Close()
			Me.ar = Nothing
			' Set once ar is cleared: getData may start the next read as soon as this is above 0.
			Me.readbuf_counter = count
			If count = 0 Then Me.closeConnection()
		Catch ex As Exception
			Me.ar = Nothing
			Me.lastError = ex
			Me.readbuf_counter = 0
			Me.m_state = 9
		End Try
	End Sub

	Public Property Timeout As Integer
		Get
			Return Me.timeout_seconds
		End Get
		Set(ByVal Value As Integer)
			Me.timeout_seconds = Value
			If Me.thisTCPClient IsNot Nothing Then
				' Seconds to milliseconds, e.g. 30 becomes 30000. Stream timeouts only change at
				' the next startRead.
				Me.thisTCPClient.ReceiveTimeout = Value * 1000
				Me.thisTCPClient.SendTimeout = Value * 1000
			End If
		End Set
	End Property

	Public Sub Connect(ByVal server As String, ByVal Port As String, Optional ByVal ssl As Boolean = False)
		' Reconnecting is allowed only from idle or failed.
		If Me.state <> 0 AndAlso Me.state <> 9 Then
			Err.Raise(40020, Nothing, "Invalid operation at current state")
		End If
		Me.server = server
		Me.Port = Convert.ToInt32(Port)

		Try
			Me.thisTCPClient = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
			Me.thisTCPClient.NoDelay = True
			Me.thisTCPClient.ReceiveTimeout = Me.timeout_seconds * 1000
			Me.thisTCPClient.SendTimeout = Me.timeout_seconds * 1000
			Me.thisTCPClient.LingerState.LingerTime = 0
			Me.thisTCPClient.LingerState.Enabled = False
			Me.thisTCPClient.ExclusiveAddressUse = False
			Me.thisTCPClient.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, False)
			Me.thisTCPClient.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.KeepAlive, False)
			Me.thisTCPClient.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.DontFragment, False)
			Me.thisTCPClient.Connect(server, Me.Port)

			' The stream does not own the socket, so closeConnection shuts the socket down itself.
			Me.TCPStream = New NetworkStream(Me.thisTCPClient, FileAccess.ReadWrite, False)

			Me.m_state = 7

			If (ssl) Then
				Me.isSSL = Me.StartTLS()
			Else
				Me.readbuf_counter = 0
				Me.isSSL = False
				Me.startRead()
			End If

		Catch ex As Exception
			Me.closeConnection()
			' Set after closeConnection, because that resets the state to 0 and the last error.
			Me.lastError = ex
			Me.m_state = 9
		End Try
	End Sub

	Public Function StartTLS() As Boolean
		If Me.isTLS Then Return True

		' A pending plain read must finish before SslStream takes over the same stream. ReadCallback
		' ends it and clears ar; it is waited for up to Timeout, and TLS does not start while it is
		' still pending. What it read is dropped, as startRead below replaces the buffer.
		Dim waitUntil As Date = Now.AddSeconds(Me.timeout_seconds)
		While Me.ar IsNot Nothing AndAlso Now < waitUntil
			Thread.Sleep(10)
		End While
		If Me.ar IsNot Nothing Then Return False
		Me.readbuf_counter = 0

		Me.sslStream = New SslStream(Me.TCPStream, False, AddressOf Me.ValidateServerCertificate)

		Me.sslStream.AuthenticateAsClient( _
		   If(Len(Me.server) = 0, "127.0.0.1", Me.server), _
		   Nothing, _
		   ServicePointManager.SecurityProtocol, _
		   False)

		If Me.sslStream.IsAuthenticated Then
			Me.isTLS = True
			Me.TCPStream = Me.sslStream
			Me.startRead()
			Return True
		End If

		Return False
	End Function

	Public Sub sendData(ByVal sData As String)
		Try
			' Code page 1252 is single-byte, so the character count equals the byte count.
			Me.TCPStream.Write(System.Text.Encoding.GetEncoding(1252).GetBytes(sData), 0, sData.Length)
		Catch ex As Exception
			Me.lastError = ex
			Me.m_state = 9
		End Try
	End Sub

	''' <summary>
	''' Returns "" when nothing has arrived. Each call consumes the buffer.
	''' </summary>
	Public Function getData(Optional ByVal startNextRead As Boolean = True) As String
		If (Me.readbuf_counter > 0) Then
			Dim sData As String = System.Text.Encoding.GetEncoding(1252).GetString(Me.readbuf, 0, Me.readbuf_counter)
			Me.readbuf_counter = 0
			If startNextRead Then
				Me.startRead()
			End If
			Return sData
		End If

		Return ""
	End Function

	Protected Sub startRead()
		' Upper bound 10240, so the buffer holds 10241 bytes.
		Me.readbuf = New Byte(10240) {}
		Me.TCPStream.ReadTimeout = Me.timeout_seconds * 1000
		Me.TCPStream.WriteTimeout = Me.timeout_seconds * 1000
		Me.ar = Me.TCPStream.BeginRead(Me.readbuf, 0, Me.readbuf.Length, AddressOf Me.ReadCallback, 0)
	End Sub

	Public Function BytesReceived() As Integer
		Return Me.readbuf_counter
	End Function

	Public Sub closeConnection()
		Try
			If Me.TCPStream IsNot Nothing Then
				' After TLS starts, TCPStream is the SslStream itself, so the Else branch closes
				' it.
				If Me.sslStream IsNot Nothing AndAlso Not Me.TCPStream.Equals(Me.sslStream) Then
					Me.sslStream.Flush()
					Me.sslStream.Close()
					Me.sslStream.Dispose()
				Else
					Me.TCPStream.Flush()
					Me.TCPStream.Close()
				End If
				Me.TCPStream.Dispose()
			End If
		Catch
		End Try

		Try
			If Me.thisTCPClient IsNot Nothing Then
				Me.thisTCPClient.Shutdown(SocketShutdown.Both)
				Me.thisTCPClient.Close(0)
			End If
		Catch
		End Try

		Me.ar = Nothing
		Me.sslStream = Nothing
		Me.TCPStream = Nothing
		Me.thisTCPClient = Nothing
		Me.m_state = 0
		Me.server = Nothing
		Me.Port = 0
		' GetLastError returns Nothing after any close.
		Me.lastError = Nothing
		Me.isTLS = False
		Me.readbuf_counter = 0
	End Sub

	Public ReadOnly Property state As Integer
		Get
			Return Me.m_state
		End Get
	End Property

	Private disposedValue As Boolean

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
			End If

			' Runs once. Later calls do nothing.
			Me.closeConnection()
		End If
		Me.disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub


End Class
