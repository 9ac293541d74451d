Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports DrariRen.AsyncSockets
Imports DrariRen.SyncSockets
Imports Xunit

' R1: the socket clients against a TCP listener on 127.0.0.1.
Public Class SocketsTests
    Private Shared Function Listen() As TcpListener
        ' Port 0 lets the OS pick a free loopback port, which callers read back from
        ' LocalEndpoint.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Return listener
    End Function

    ''' <summary>
    ''' Reads chunks of up to 256 bytes until the text ends with ending or the peer closes, when
    ''' Read returns 0; the 5 s ReadTimeout makes a missing reply throw instead of hanging the test.
    ''' </summary>
    Private Shared Function ReadUntil(stream As NetworkStream, ending As String) As String
        Dim sb As New StringBuilder
        Dim buffer(255) As Byte
        stream.ReadTimeout = 5000
        Do Until sb.ToString().EndsWith(ending)
            Dim n = stream.Read(buffer, 0, buffer.Length)
            If n = 0 Then Exit Do
            sb.Append(Encoding.UTF8.GetString(buffer, 0, n))
        Loop
        Return sb.ToString()
    End Function

    Private Shared Function NewClient(port As Integer) As AsyncClient
        ' keepalive 0 keeps keepalive frames off until a test raises it; the two no-op delegates
        ' absorb connect errors.
        Return New AsyncClient With {.IpAddress = "127.0.0.1", .Port = port, .keepalive = 0,
                                     .DelegateConnectCallbackError = Sub(e, s) Return, .DelegateConnectionError = Sub(e, s) Return}
    End Function

    Friend Shared Function ClosedPort() As Integer
        ' The port is bound and released at once, so connects to it are refused until a test
        ' listens there again.
        Dim listener = Listen()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    ' A client left to retry every interval ms on its own, once its first connect to the closed port is refused.
    Private Shared Function RefusedClient(port As Integer, interval As Integer, failed As EventWaitHandle) As AsyncClient
        Dim client As New AsyncClient With {.IpAddress = "127.0.0.1", .Port = port, .keepalive = 0, .PollingTimerAfterNoConnection = interval}
        AddHandler client.EvConnectCallbackError, Sub(e, s) failed.Set()
        client.Connect()
        ' Waits up to 5 s for the first refusal, so callers start with a client that is already
        ' retrying.
        Assert.True(failed.WaitOne(5000))
        Return client
    End Function

    <Fact>
    Public Sub AsyncClientConnectsSendsWithCrLfReceivesFramesAndKeepsAlive()
        Dim listener = Listen()
        Dim client = NewClient(CType(listener.LocalEndpoint, IPEndPoint).Port)
        Dim accepted As New ManualResetEvent(False), sent As New ManualResetEvent(False)
        Dim frames As New Concurrent.BlockingCollection(Of String)
        AddHandler client.EvConnectionAccepted, Sub(s) accepted.Set()
        AddHandler client.EvDataSent, Sub(s, d) sent.Set()
        AddHandler client.EvDataRecieved, Sub(s, d)
                                              frames.Add(d)
                                              ' Receive is called again from the handler so the
                                              ' client keeps reading after each delivered frame.
                                              client.Receive(s)
                                          End Sub
        Dim socket = client.Connect()
        Assert.True(accepted.WaitOne(5000))
        ' The accept comes after the client's accepted event, so the connection is already queued
        ' and AcceptTcpClient returns at once.
        Dim server = listener.AcceptTcpClient().GetStream()
        client.Receive(socket)

        Assert.True(client.Send(socket, "hello"))
        ' Send appends CR LF: the server reads "hello" followed by those two bytes.
        Assert.Equal("hello" & vbCrLf, ReadUntil(server, vbCrLf))
        Assert.True(sent.WaitOne(5000))

        ' 7 bytes are "frame" plus CR LF; the client strips the terminator before raising the
        ' frame.
        server.Write(Encoding.UTF8.GetBytes("frame" & vbCrLf), 0, 7)
        Dim frame As String = Nothing
        Assert.True(frames.TryTake(frame, 5000))
        Assert.Equal("frame", frame)

        ' Once keepalive is raised from 0 to 1, the server must next read a "{KEEPALIVE}" line
        ' that no Send wrote.
        client.keepalive = 1
        Assert.Equal("{KEEPALIVE}" & vbCrLf, ReadUntil(server, vbCrLf))
        client.Disconnect(True)
        client.Dispose()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub ASecondConnectOfTheSameClientReturnsOnlyOnceConnected()
        Dim listener = Listen()
        Dim client = NewClient(CType(listener.LocalEndpoint, IPEndPoint).Port)
        client.Connect()
        listener.AcceptTcpClient().Close()
        ' After the server closes the first connection and the client disconnects, a new Connect
        ' on the same client must return a socket that is already connected.
        client.Disconnect(True)
        Dim again = client.Connect()
        Assert.True(again.Connected)
        Dim server = listener.AcceptTcpClient().GetStream()
        Assert.True(client.Send(again, "again"))
        Assert.Equal("again" & vbCrLf, ReadUntil(server, vbCrLf))
        client.Dispose()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub ACharacterSplitOverTwoReadsArrivesWhole()
        Dim listener = Listen()
        Dim client = NewClient(CType(listener.LocalEndpoint, IPEndPoint).Port)
        Dim frames As New Concurrent.BlockingCollection(Of String)
        AddHandler client.EvDataRecieved, Sub(s, d) frames.Add(d)
        Dim socket = client.Connect()
        Dim server = listener.AcceptTcpClient().GetStream()
        client.Receive(socket)
        ' "caffè" is 6 UTF-8 bytes, because è takes two, and 8 with CR LF; the first write of 5
        ' ends after the first byte of è, so the client must keep that byte until the second write
        ' completes the character.
        Dim bytes = Encoding.UTF8.GetBytes("caffè" & vbCrLf)
        server.Write(bytes, 0, 5)
        ' The 300 ms pause lets the first write arrive as its own read.
        Thread.Sleep(300)
        server.Write(bytes, 5, bytes.Length - 5)
        Dim frame As String = Nothing
        Assert.True(frames.TryTake(frame, 5000))
        Assert.Equal("caffè", frame)
        client.Dispose()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub RetriesResumeAfterDisconnectWithoutReconnectIsLifted()
        Dim port = ClosedPort()
        Dim failed As New AutoResetEvent(False)
        Dim client = RefusedClient(port, 200, failed)
        ' The pending retry finds reconnecting turned off.
        client.Disconnect(True)
        ' 500 ms spans two 200 ms intervals, so the pending retry has fired and found reconnecting
        ' off; Disconnect(False) then turns it back on.
        Thread.Sleep(500)
        client.Disconnect(False)
        client.Connect()
        ' failed is an AutoResetEvent that the wait in RefusedClient already reset, so this wait
        ' needs a fresh refusal from the new Connect.
        Assert.True(failed.WaitOne(5000))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        ' Nothing in the test connects, so the connection accepted here must come from the
        ' client's own retries.
        Assert.True(listener.AcceptTcpClientAsync().Wait(5000))
        client.Dispose()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub ADisposedClientRetriesNoMore()
        Dim port = ClosedPort()
        Dim client = RefusedClient(port, 300, New ManualResetEvent(False))
        client.Dispose()
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        ' One second covers more than three 300 ms intervals, and no connection may be queued
        ' afterwards.
        Thread.Sleep(1000)
        Assert.False(listener.Pending())
        listener.Stop()
    End Sub

    <Fact>
    Public Sub SyncClientSendsARequestAndReturnsTheReply()
        Dim listener = Listen()
        Dim serverTask = Task.Run(Sub()
                                      Dim s = listener.AcceptTcpClient().GetStream()
                                      Dim request = ReadUntil(s, "?")
                                      ' The request is ASCII, so 3 + request.Length is the exact
                                      ' byte count of the "re:" prefix plus the echo.
                                      s.Write(Encoding.UTF8.GetBytes("re:" & request), 0, 3 + request.Length)
                                  End Sub)
        Dim client As New SyncClient
        Assert.True(client.Connect("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port.ToString()))
        ' The echo "re:ping?" shows that SyncClient sends the text as given, with no CR LF, and
        ' returns the reply text.
        Assert.Equal("re:ping?", client.Send("ping?"))
        Assert.True(client.Close())
        serverTask.Wait(5000)
        listener.Stop()
    End Sub

    <Fact>
    Public Sub SyncClientReturnsALongReplyWhole()
        Dim listener = Listen()
        ' 300 è characters are 600 UTF-8 bytes, so the reply must come back whole and decoded
        ' correctly.
        Dim longReply = New String("è"c, 300)
        Dim serverTask = Task.Run(Sub()
                                      Dim s = listener.AcceptTcpClient().GetStream()
                                      ReadUntil(s, "?")
                                      Dim bytes = Encoding.UTF8.GetBytes(longReply)
                                      s.Write(bytes, 0, bytes.Length)
                                  End Sub)
        Dim client As New SyncClient
        Assert.True(client.Connect("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port.ToString()))
        Assert.Equal(longReply, client.Send("long?"))
        Assert.True(client.Close())
        serverTask.Wait(5000)
        listener.Stop()
    End Sub

    <Fact>
    Public Sub SyncClientClosedBeforeAnySendEndsItsConnection()
        Dim listener = Listen()
        Dim client As New SyncClient
        Assert.True(client.Connect("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port.ToString()))
        Dim server = listener.AcceptTcpClient().GetStream()
        Assert.True(client.Close())
        server.ReadTimeout = 5000
        ' Closing with no Send must still end the TCP connection: the server's read returns 0, end
        ' of stream, instead of timing out.
        Assert.Equal(0, server.Read(New Byte(0) {}, 0, 1))
        listener.Stop()
    End Sub

    <Fact>
    Public Sub AFrameSplitOverTwoReadsArrivesWholeAndAClosedPeerIsReportedLost()
        Dim listener = Listen()
        Dim client = NewClient(CType(listener.LocalEndpoint, IPEndPoint).Port)
        Dim frames As New Concurrent.BlockingCollection(Of String)
        Dim lost As New ManualResetEvent(False)
        AddHandler client.EvDataRecieved, Sub(s, d)
                                              frames.Add(d)
                                              client.Receive(s)
                                          End Sub
        AddHandler client.EvSocketLost, Sub(s) lost.Set()
        Dim socket = client.Connect()
        Dim server = listener.AcceptTcpClient()
        client.Receive(socket)
        ' 5 bytes of {"a": and then 4 bytes of 1} plus CR LF must join into the single frame
        ' {"a":1}.
        server.GetStream().Write(Encoding.UTF8.GetBytes("{""a"":"), 0, 5)
        Thread.Sleep(300)
        server.GetStream().Write(Encoding.UTF8.GetBytes("1}" & vbCrLf), 0, 4)
        Dim frame As String = Nothing
        Assert.True(frames.TryTake(frame, 5000))
        Assert.Equal("{""a"":1}", frame)

        server.Close()
        ' The client must notice the server end closing and raise EvSocketLost.
        Assert.True(lost.WaitOne(5000))
        client.Dispose()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub ConnectFailuresReachTheErrorDelegatesAndSyncConnectReportsFalse()
        Dim port = ClosedPort()
        Dim refused As New ManualResetEvent(False)
        Dim client As New AsyncClient With {.IpAddress = "127.0.0.1", .Port = port, .keepalive = 0,
                                            .DelegateConnectCallbackError = Sub(e, s) refused.Set()}
        client.Connect()
        Assert.True(refused.WaitOne(5000))

        Dim badAddress As Exception = Nothing
        Dim named As New AsyncClient With {.IpAddress = "localhost", .Port = port, .keepalive = 0,
                                           .DelegateConnectionError = Sub(e, s) badAddress = e}
        Assert.Null(named.Connect())
        Assert.IsType(Of FormatException)(badAddress)

        Dim sync As New SyncClient
        ' SyncClient reports the refusal as False and keeps the SocketException in lasterror.
        Assert.False(sync.Connect("127.0.0.1", port.ToString()))
        Assert.IsType(Of SocketException)(sync.lasterror)
    End Sub
End Class
