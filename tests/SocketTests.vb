Imports System.Net
Imports System.Net.Sockets
Imports Xunit

' 004's talvinorSOCK against a listener on this machine.
Public Class SocketTests
    ' A listener on a free loopback port (port) that serves one connection with answer.
    Private Shared Function ServeOnce(ByVal answer As Action(Of NetworkStream), ByRef port As Integer) As Task
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        port = CType(listener.LocalEndpoint, IPEndPoint).Port
        Return Task.Run(Sub()
                            Using peer As TcpClient = listener.AcceptTcpClient()
                                listener.Stop()
                                answer(peer.GetStream())
                            End Using
                        End Sub)
    End Function

    <Fact>
    Public Sub RoundTripThroughLoopbackListener()
        Dim port As Integer
        Dim echo = ServeOnce(Sub(peer)
                                 Dim buf(255) As Byte
                                 Dim n As Integer = peer.Read(buf, 0, buf.Length)
                                 Dim reply() As Byte = Text.Encoding.GetEncoding(1252).GetBytes("ECHO " & Text.Encoding.GetEncoding(1252).GetString(buf, 0, n))
                                 peer.Write(reply, 0, reply.Length)
                                 Threading.Thread.Sleep(500)
                             End Sub, port)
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
    End Sub

    ' The example (examples/SocketScript) creates the socket by its ProgId as a page's script does.
    <Fact>
    Public Sub ScriptCreatesTheSocketByItsProgIdAndGetsTwoLinesBack()
        Dim port As Integer
        Dim echo = ServeOnce(Sub(peer) peer.CopyTo(peer), port)
        Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppContext.BaseDirectory, "SocketScript.exe") & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using script As Process = Process.Start(psi)
            Dim run = Function(c As String) As String
                          script.StandardInput.WriteLine(c)
                          Return script.StandardOutput.ReadLine()
                      End Function
            Assert.Equal("OK", run("Connect|127.0.0.1|" & port))
            For Each line As String In {"first line", "second line"}
                Assert.Equal("OK", run("sendData|" & line))
                ' The script asks until the echo has come.
                Dim got As String = ""
                Dim until As Date = Now.AddSeconds(10)
                While got = "" AndAlso Now < until
                    got = run("getData")
                End While
                Assert.Equal(line, got)
            Next
            Assert.Equal("7", run("state"))
            Assert.Equal("OK", run("closeConnection"))
            script.StandardInput.Close()
            ' It ends with its input: its output closes (on a busy machine the exit itself was once not seen in 10 s).
            Assert.True(script.StandardOutput.ReadToEndAsync().Wait(60000))
        End Using
        echo.Wait()
    End Sub

    <Fact>
    Public Sub ServerClosingTheConnectionClosesTheSocket()
        Dim port As Integer
        Dim server = ServeOnce(Sub(peer) peer.Write(Text.Encoding.ASCII.GetBytes("bye"), 0, 3), port)
        Using sock As New briveRen.talvinorSOCK
            sock.Connect("127.0.0.1", CStr(port))
            server.Wait()
            ' What came before the close is read; the read after it meets the close.
            Dim got As String = ""
            Dim until As Date = Now.AddSeconds(10)
            While (got <> "bye" OrElse sock.state <> 0) AndAlso Now < until
                got &= sock.getData()
                Threading.Thread.Sleep(20)
            End While
            Assert.Equal("bye", got)
            Assert.Equal(0, sock.state)
        End Using
    End Sub

    ' StartTLS on a plain connection, while the read Connect started is pending.
    <Fact>
    Public Sub StartTLSWaitsForThePendingReadToEndItself()
        Dim port As Integer, hello As Integer = -1
        Dim server = ServeOnce(Sub(peer)
                                   peer.Read(New Byte(255) {}, 0, 256)
                                   ' The go-ahead comes while the client is already in StartTLS; then its handshake.
                                   Threading.Thread.Sleep(500)
                                   peer.Write(Text.Encoding.ASCII.GetBytes("220 Ready" & vbCrLf), 0, 11)
                                   hello = peer.ReadByte()
                               End Sub, port)
        Using sock As New briveRen.talvinorSOCK
            sock.Connect("127.0.0.1", CStr(port))
            sock.sendData("STARTTLS" & vbCrLf)
            ' This server has no TLS: it ends once it has the first byte of the client's hello.
            Assert.ThrowsAny(Of Exception)(Function() sock.StartTLS())
            Assert.Equal(7, sock.state)
        End Using
        server.Wait()
        Assert.Equal(&H16, hello)
    End Sub

    <Fact>
    Public Sub StartTLSGivesUpWhenNothingComesWithinTheTimeout()
        Dim port As Integer
        Dim server = ServeOnce(Sub(peer) peer.ReadByte(), port)
        Using sock As New briveRen.talvinorSOCK
            sock.Timeout = 1
            sock.Connect("127.0.0.1", CStr(port))
            Dim tls As Task(Of Boolean) = Task.Run(Function() sock.StartTLS())
            Assert.True(tls.Wait(30000))
            Assert.False(tls.Result)
        End Using
        server.Wait()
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
