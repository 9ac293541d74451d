' Stand-in (stubs/CallCentre) for the call-centre (ACD) server the agent desktop's mSocket talks to over TCP on
' 127.0.0.1:8782: JSON Comet.Message frames, "-----" and CRLF after each frame it sends, CRLF after each it receives.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports DrariRen.Comet
Imports DrariRen.mix
Imports DrariRen.objects
Imports Newtonsoft.Json

''' <summary>
''' One agent desktop connected to the ACD server: its sign-in session, station, mode and the frames it sent.
''' </summary>
Friend Class AcdLine
    Public Client As TcpClient
    Public Session As Session
    Public Station As String
    Public LoggedIn As Boolean
    Public Mode As Integer = UserBase.Status.LOGGED_OUT
    Public LastKeepalive As Date
    Private counter As Integer

    ReadOnly Property Uid As String
        Get
            If Session Is Nothing OrElse Session.Agent Is Nothing Then Return Nothing
            Return Session.Agent.@uid
        End Get
    End Property

    ''' <summary>
    ''' Sends one frame: data.event the event's name, data.attach the Attach object.
    ''' </summary>
    Sub Send(ev As [Event], attach As Object)
        counter += 1
        Dim m As New Message With {.channel = "/chat/" & Station, .id = "acd" & counter, .timestamp = CStr(Now.Ticks),
            .data = New DataStructure With {.event = ev.ToString, .attach = attach, .user = If(Session?.Agent Is Nothing, "", Session.Agent.@Cuid & "_" & Session.Agent.@username)}}
        Dim bytes = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(m) & "-----" & vbCrLf)
        Try
            Client.GetStream.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>
''' The ACD server: the handshake (Run, Login), status, calls and pushes of each connected agent desktop.
''' </summary>
Friend Class AcdServer
    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 8782)
    Private ReadOnly lines As New List(Of AcdLine)
    Private ReadOnly checker As Threading.Timer
    ''' <summary>
    ''' The frames received, by the station of their channel.
    ''' </summary>
    Friend ReadOnly Received As New Dictionary(Of String, List(Of Message))

    Sub New(checkSeconds As Integer)
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Dim t As New Threading.Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
        checker = New Threading.Timer(Sub() CheckAll(), Nothing, checkSeconds * 1000, checkSeconds * 1000)
    End Sub

    Sub Close()
        checker.Dispose()
        listener.Stop()
        SyncLock Lock
            For Each l In lines
                l.Client.Close()
            Next
            lines.Clear()
        End SyncLock
    End Sub

    Private Sub AcceptLoop()
        Do
            Dim line As New AcdLine
            Try
                line.Client = listener.AcceptTcpClient()
            Catch ex As Exception
                Exit Sub ' stopped
            End Try
            line.Client.SendTimeout = 5000
            SyncLock Lock
                lines.Add(line)
            End SyncLock
            Dim t As New Threading.Thread(Sub() ReadLoop(line)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Reads the line's frames until it closes: each CRLF-ended line may hold several frames split by "-----";
    ''' what is not JSON (the "{KEEPALIVE}" line, a stray character) is skipped.
    ''' </summary>
    Private Sub ReadLoop(line As AcdLine)
        Dim buffer(4095) As Byte
        Dim chars(4095) As Char
        Dim decoder = Encoding.UTF8.GetDecoder()
        Dim pending As New StringBuilder
        Try
            Dim stream = line.Client.GetStream
            Do
                Dim n = stream.Read(buffer, 0, buffer.Length)
                If n <= 0 Then Exit Do
                pending.Append(chars, 0, decoder.GetChars(buffer, 0, n, chars, 0))
                Dim text = pending.ToString
                Dim last = text.LastIndexOf(vbLf)
                If last < 0 Then Continue Do
                pending.Remove(0, last + 1)
                For Each piece In text.Substring(0, last + 1).Replace("-----", vbLf).Split({vbCr(0), vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
                    Dim m As Message = Nothing
                    Try
                        If piece.Trim.StartsWith("{") Then m = JsonConvert.DeserializeObject(Of Message)(piece)
                    Catch ex As JsonException
                    End Try
                    If m?.data?.event IsNot Nothing Then
                        SyncLock Lock
                            Handle(line, m)
                        End SyncLock
                    End If
                Next
            Loop
        Catch ex As Exception
        End Try
        SyncLock Lock
            EndSession(line)
            lines.Remove(line)
        End SyncLock
        line.Client.Close()
    End Sub

    Private Shared Function Attach(Of T As New)(m As Message) As T
        If m.data.attach Is Nothing Then Return New T
        Return JsonConvert.DeserializeObject(Of T)(m.data.attach.ToString)
    End Function

    ''' <summary>
    ''' Answers one frame (called under the lock).
    ''' </summary>
    Private Sub Handle(line As AcdLine, m As Message)
        Dim station = If(m.channel, "").Replace("/chat/", "")
        If Not Received.ContainsKey(station) Then Received(station) = New List(Of Message)
        Received(station).Add(m)
        Select Case m.data.event
            Case [Event].Run.ToString
                ' The session must come from a sign-in.
                Dim a = Attach(Of AttachAuth)(m)
                Dim s As Session = Nothing
                If a.sessionid IsNot Nothing AndAlso Sessions.TryGetValue(a.sessionid, s) AndAlso s.Agent IsNot Nothing Then
                    line.Session = s
                    a.esito = constants.Errors.noError
                Else
                    a.esito = constants.Errors.NOT_LOGGED
                End If
                line.Station = station
                line.Send([Event].Run, a)
            Case [Event].Login.ToString
                Dim a = Attach(Of AttachLogin)(m)
                a.esito = Login(line, a)
                line.Send([Event].Login, a)
            Case [Event].logout.ToString
                EndSession(line)
            Case "keepalive"
                line.LastKeepalive = Now
        End Select
    End Sub

    ''' <summary>
    ''' Logs the agent in at the station: NOT_LOGGED without a signed-in session or when the agent is connected at
    ''' another station, WARN_PHONE_BUSY when another connected agent holds the station, WARN_NO_CAMPAIGN (still
    ''' logged in) for an agent with no campaign. The same agent logging in again at its station replaces its old
    ''' connection.
    ''' </summary>
    Private Function Login(line As AcdLine, a As AttachLogin) As Integer
        Dim s As Session = Nothing
        If a.sessionid Is Nothing OrElse Not Sessions.TryGetValue(a.sessionid, s) OrElse s.Agent Is Nothing Then Return constants.Errors.NOT_LOGGED
        line.Session = s
        For Each other In lines.Where(Function(l) l IsNot line AndAlso l.LoggedIn).ToList
            If other.Station = a.station AndAlso other.Uid <> line.Uid Then Return constants.Errors.WARN_PHONE_BUSY
            If other.Station <> a.station AndAlso other.Uid = line.Uid Then Return constants.Errors.NOT_LOGGED
            If other.Station = a.station Then
                EndSession(other)
                other.Client.Close()
            End If
        Next
        line.Station = a.station
        line.LoggedIn = True
        line.Mode = UserBase.Status.notready_email
        line.LastKeepalive = Now
        If Campaign(s.Agent.@campaign) Is Nothing Then Return constants.Errors.WARN_NO_CAMPAIGN
        Return constants.Errors.noError
    End Function

    ''' <summary>
    ''' Ends the agent's session on this line.
    ''' </summary>
    Private Sub EndSession(line As AcdLine)
        line.LoggedIn = False
        line.Mode = UserBase.Status.LOGGED_OUT
    End Sub

    Private Sub CheckAll()
        SyncLock Lock
            For Each l In lines.Where(Function(x) x.LoggedIn)
                l.Send([Event].Check, Nothing)
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' A console command: pushes to the agent logged in at a station.
    ''' </summary>
    Function Command(text As String) As String
        Dim w = text.Trim.Split({" "c}, 3, StringSplitOptions.RemoveEmptyEntries)
        If w.Length < 2 Then Return "commands: check <station> | logout <station>"
        SyncLock Lock
            Dim line = lines.LastOrDefault(Function(l) l.LoggedIn AndAlso l.Station = w(1))
            If line Is Nothing Then Return "no agent logged in at station " & w(1)
            Select Case w(0).ToLower
                Case "check"
                    line.Send([Event].Check, Nothing)
                Case "logout"
                    line.Send([Event].logout, Nothing)
                    EndSession(line)
                Case Else
                    Return "unknown command " & w(0)
            End Select
            Return "ok " & w(0) & " " & w(1)
        End SyncLock
    End Function
End Class
