Imports System.Net
Imports System.Net.Sockets
Imports Xunit

' 004's talvinorSOCK against a listener on this machine.
Public Class SocketTests
    <Fact>
    Public Sub RoundTripThroughLoopbackListener()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim echo = Task.Run(Sub()
                                Using peer As TcpClient = listener.AcceptTcpClient()
                                    Dim buf(255) As Byte
                                    Dim n As Integer = peer.GetStream().Read(buf, 0, buf.Length)
                                    Dim reply() As Byte = Text.Encoding.GetEncoding(1252).GetBytes("ECHO " & Text.Encoding.GetEncoding(1252).GetString(buf, 0, n))
                                    peer.GetStream().Write(reply, 0, reply.Length)
                                    Threading.Thread.Sleep(500)
                                End Using
                            End Sub)
        Using sock As New briveRen.talvinorSOCK
            sock.Connect("127.0.0.1", CStr(port))
            Assert.Equal(7, sock.state)
            sock.sendData("café")
            Dim got As String = ""
            Dim until As Date = Now.AddSeconds(5)
            While Not got.EndsWith("café") AndAlso Now < until
                got &= sock.getData()
                Threading.Thread.Sleep(20)
            End While
            Assert.Equal("ECHO café", got)
            sock.closeConnection()
            Assert.Equal(0, sock.state)
        End Using
        echo.Wait()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub RefusedConnectionSetsErrorState()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Using sock As New briveRen.talvinorSOCK
            sock.Connect("127.0.0.1", CStr(port))
            Assert.Equal(9, sock.state)
            Assert.NotNull(sock.GetLastError())
        End Using
    End Sub
End Class
