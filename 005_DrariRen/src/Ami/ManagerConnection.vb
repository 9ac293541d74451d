Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports DrariRen.Ami.Manager.Action
Imports DrariRen.Ami.Manager.Response

Namespace Ami.Manager

    ''' <summary>
    ''' A client of the Asterisk Manager Interface (AMI) over TCP. The server greets with one line;
    ''' after that every packet is a block of "Key: Value" lines ended by a blank line. Responses
    ''' are matched to their action by ActionID. Events are raised as the class of their Event name,
    ''' in the order they came, on a thread of their own, so a handler may send actions and wait.
    ''' </summary>
    Public Class ManagerConnection
        Private Shared ReadOnly EventTypes As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase) From {
            {"Dial", GetType([Event].DialEvent)}, {"Bridge", GetType([Event].BridgeEvent)}, {"Hangup", GetType([Event].HangupEvent)},
            {"MeetmeJoin", GetType([Event].MeetmeJoinEvent)}, {"Newstate", GetType([Event].NewStateEvent)},
            {"Status", GetType([Event].StatusEvent)}, {"StatusComplete", GetType([Event].StatusCompleteEvent)},
            {"Newexten", GetType([Event].NewExtenEvent)}, {"VarSet", GetType([Event].VarSetEvent)}}
        Private Shared lastId As Integer

        Private ReadOnly host, user, secret As String
        Private ReadOnly port As Integer
        Private ReadOnly pending As New ConcurrentDictionary(Of String, ResponseHandler)
        Private client As TcpClient
        Private writer As StreamWriter
        Private events As BlockingCollection(Of [Event].ManagerEvent)
        Private pinger As Timer
        Private loggedIn, closing As Boolean

        ''' <summary>Milliseconds a synchronous SendAction waits for its response.</summary>
        Public Property DefaultResponseTimeout As Integer = 2000
        ''' <summary>Seconds between tries to log in again when KeepAlive is set and the link drops.</summary>
        Public Property ReconnectIntervalFast As Integer = 5
        ''' <summary>True: after a lost link (not a Logoff) it logs in again by itself.</summary>
        Public Property KeepAlive As Boolean
        ''' <summary>Milliseconds between Ping actions; 0 sends none.</summary>
        Public Property PingInterval As Integer
        ''' <summary>True: the typed events are raised through UnhandledEvent as well.</summary>
        Public Property FireAllEvents As Boolean

        Public Event Dial As EventHandler(Of [Event].DialEvent)
        Public Event BridgeEvent As EventHandler(Of [Event].BridgeEvent)
        Public Event Hangup As EventHandler(Of [Event].HangupEvent)
        Public Event MeetMeJoin As EventHandler(Of [Event].MeetmeJoinEvent)
        Public Event NewState As EventHandler(Of [Event].NewStateEvent)
        Public Event Status As EventHandler(Of [Event].StatusEvent)
        Public Event StatusComplete As EventHandler(Of [Event].StatusCompleteEvent)
        Public Event NewExten As EventHandler(Of [Event].NewExtenEvent)
        ''' <summary>Every event with no typed event of its own (VarSet among them).</summary>
        Public Event UnhandledEvent As EventHandler(Of [Event].ManagerEvent)

        ''' <summary>Only keeps the settings; Login connects.</summary>
        Public Sub New(hostname As String, port As Integer, username As String, password As String)
            Me.host = hostname
            Me.port = port
            Me.user = username
            Me.secret = password
        End Sub

        Public Function IsConnected() As Boolean
            Return loggedIn
        End Function

        ''' <summary>Connects and logs in; throws when the server cannot be reached or refuses the login.</summary>
        Public Sub Login()
            closing = False
            Dim queue As New BlockingCollection(Of [Event].ManagerEvent)
            events = queue
            StartThread(Sub() Dispatch(queue))
            Try
                Connect()
            Catch
                Close()
                Throw
            End Try
        End Sub

        Public Sub Logoff()
            closing = True
            Try
                SendAction(New PlainAction("Logoff"))
            Finally
                Close()
            End Try
        End Sub

        ''' <summary>Sends the action and waits DefaultResponseTimeout for its response.</summary>
        Public Function SendAction(action As ManagerAction) As ManagerResponse
            Dim handler As New ResponseHandler(action, New AutoResetEvent(False))
            SendAction(action, handler)
            If Not handler.Wait(DefaultResponseTimeout) Then
                pending.TryRemove(handler.Id, Nothing)
                Throw New TimeoutException("no response to " & action.Name & " from " & host)
            End If
            Return handler.Response
        End Function

        ''' <summary>Sends the action; the response goes to handler when it comes. Returns the handler's id.</summary>
        Public Function SendAction(action As ManagerAction, handler As ResponseHandler) As Integer
            handler.Id = If(action.ActionId, "drariren-" & Interlocked.Increment(lastId))
            Dim lines As New List(Of String) From {"Action: " & action.Name, "ActionID: " & handler.Id}
            action.AddFields(lines)
            pending(handler.Id) = handler
            Try
                SyncLock Me
                    If writer Is Nothing Then Throw New InvalidOperationException("not connected to the manager at " & host)
                    writer.Write(String.Join(vbCrLf, lines) & vbCrLf & vbCrLf)
                End SyncLock
            Catch
                pending.TryRemove(handler.Id, Nothing)
                Throw
            End Try
            Return handler.GetHashCode()
        End Function

        Private Sub Connect()
            Dim c As New TcpClient(host, port)
            Dim reader As New StreamReader(c.GetStream(), Encoding.UTF8)
            If reader.ReadLine() Is Nothing Then
                c.Close()
                Throw New IOException("no greeting from the manager at " & host)
            End If
            SyncLock Me
                client = c
                writer = New StreamWriter(c.GetStream(), New UTF8Encoding(False)) With {.AutoFlush = True}
            End SyncLock
            StartThread(Sub() ReadLoop(c, reader))
            Try
                Dim r = SendAction(New PlainAction("Login", "Username", user, "Secret", secret))
                If Not "Success".Equals(r.Response, StringComparison.OrdinalIgnoreCase) Then
                    Throw New UnauthorizedAccessException("the manager at " & host & " refused the login: " & r.Message)
                End If
            Catch
                SyncLock Me
                    client = Nothing
                    writer = Nothing
                End SyncLock
                c.Close()
                Throw
            End Try
            loggedIn = True
            If pinger IsNot Nothing Then pinger.Dispose()
            If PingInterval > 0 Then pinger = New Timer(AddressOf Ping, Nothing, PingInterval, PingInterval)
        End Sub

        Private Sub Close()
            closing = True
            loggedIn = False
            If pinger IsNot Nothing Then pinger.Dispose()
            pinger = Nothing
            SyncLock Me
                If client IsNot Nothing Then client.Close()
                client = Nothing
                writer = Nothing
            End SyncLock
            If events IsNot Nothing Then events.CompleteAdding()
            events = Nothing
        End Sub

        Private Sub ReadLoop(c As TcpClient, reader As StreamReader)
            Try
                Dim packet = ReadPacket(reader)
                Do While packet IsNot Nothing
                    Take(packet)
                    packet = ReadPacket(reader)
                Loop
            Catch ex As IOException
            Catch ex As ObjectDisposedException
            End Try
            ' Only the link in use counts: an old or refused one just ends.
            If c IsNot client Then Return
            loggedIn = False
            If KeepAlive AndAlso Not closing Then StartThread(AddressOf Reconnect)
        End Sub

        Private Sub Reconnect()
            Do Until closing
                Thread.Sleep(Math.Max(ReconnectIntervalFast, 1) * 1000)
                Try
                    If Not closing Then Connect()
                    Exit Do
                Catch ex As Exception
                    ' The server is still away: try again.
                End Try
            Loop
        End Sub

        Private Sub Ping(state As Object)
            Try
                SendAction(New PlainAction("Ping"), New ResponseHandler(Nothing, New AutoResetEvent(False)))
            Catch ex As Exception
                ' A lost link is seen by the reader.
            End Try
        End Sub

        ''' <summary>One packet as its (key, value) pairs in order; Nothing at the end of the stream.</summary>
        Private Shared Function ReadPacket(reader As StreamReader) As List(Of KeyValuePair(Of String, String))
            Dim packet As New List(Of KeyValuePair(Of String, String))
            Do
                Dim line = reader.ReadLine()
                If line Is Nothing Then Return Nothing
                If line = "" Then
                    If packet.Count > 0 Then Return packet
                Else
                    Dim colon = line.IndexOf(":"c)
                    If colon > 0 Then
                        Dim value = line.Substring(colon + 1)
                        If value.StartsWith(" ") Then value = value.Substring(1)
                        packet.Add(New KeyValuePair(Of String, String)(line.Substring(0, colon), value))
                    End If
                End If
            Loop
        End Function

        Private Shared Function Field(packet As List(Of KeyValuePair(Of String, String)), key As String) As String
            Return (From p In packet Where p.Key.Equals(key, StringComparison.OrdinalIgnoreCase) Select p.Value).FirstOrDefault()
        End Function

        ''' <summary>A response goes to the handler of its ActionID; an event to the event queue.</summary>
        Private Sub Take(packet As List(Of KeyValuePair(Of String, String)))
            Dim name = Field(packet, "Event")
            If name Is Nothing Then
                Dim handler As ResponseHandler = Nothing
                Dim id = Field(packet, "ActionID")
                If id Is Nothing OrElse Not pending.TryRemove(id, handler) Then Return
                Dim r = If(TypeOf handler.Action Is CommandAction, New CommandResponse, New ManagerResponse)
                r.ActionId = id
                r.Response = Field(packet, "Response")
                r.Message = Field(packet, "Message")
                If TypeOf r Is CommandResponse Then
                    DirectCast(r, CommandResponse).Result.AddRange(From p In packet Where p.Key.Equals("Output", StringComparison.OrdinalIgnoreCase) Select p.Value)
                End If
                handler.Handle(r)
                Return
            End If
            Dim type As Type = Nothing
            If Not EventTypes.TryGetValue(name, type) Then type = GetType([Event].ManagerEvent)
            Dim e = DirectCast(Activator.CreateInstance(type), [Event].ManagerEvent)
            For Each p In packet
                Dim prop = type.GetProperty(p.Key, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If prop IsNot Nothing AndAlso prop.CanWrite Then prop.SetValue(e, p.Value)
            Next
            Dim queue = events
            Try
                If queue IsNot Nothing Then queue.Add(e)
            Catch ex As InvalidOperationException
                ' Logged off meanwhile.
            End Try
        End Sub

        Private Sub Dispatch(queue As BlockingCollection(Of [Event].ManagerEvent))
            For Each e In queue.GetConsumingEnumerable()
                Try
                    Fire(e)
                Catch ex As Exception
                    ' A failing handler must not stop the events after it.
                    Trace.TraceError(ex.ToString())
                End Try
            Next
        End Sub

        Private Sub Fire(e As [Event].ManagerEvent)
            Dim typed = True
            If TypeOf e Is [Event].DialEvent Then
                RaiseEvent Dial(Me, DirectCast(e, [Event].DialEvent))
            ElseIf TypeOf e Is [Event].BridgeEvent Then
                RaiseEvent BridgeEvent(Me, DirectCast(e, [Event].BridgeEvent))
            ElseIf TypeOf e Is [Event].HangupEvent Then
                RaiseEvent Hangup(Me, DirectCast(e, [Event].HangupEvent))
            ElseIf TypeOf e Is [Event].MeetmeJoinEvent Then
                RaiseEvent MeetMeJoin(Me, DirectCast(e, [Event].MeetmeJoinEvent))
            ElseIf TypeOf e Is [Event].NewStateEvent Then
                RaiseEvent NewState(Me, DirectCast(e, [Event].NewStateEvent))
            ElseIf TypeOf e Is [Event].StatusEvent Then
                RaiseEvent Status(Me, DirectCast(e, [Event].StatusEvent))
            ElseIf TypeOf e Is [Event].StatusCompleteEvent Then
                RaiseEvent StatusComplete(Me, DirectCast(e, [Event].StatusCompleteEvent))
            ElseIf TypeOf e Is [Event].NewExtenEvent Then
                RaiseEvent NewExten(Me, DirectCast(e, [Event].NewExtenEvent))
            Else
                typed = False
            End If
            If Not typed OrElse FireAllEvents Then RaiseEvent UnhandledEvent(Me, e)
        End Sub

        Private Shared Sub StartThread(body As ThreadStart)
            Dim t As New Thread(body) With {.IsBackground = True}
            t.Start()
        End Sub

        ''' <summary>Login, Logoff and Ping: an action name and its key, value pairs.</summary>
        Private Class PlainAction
            Inherits ManagerAction
            Private ReadOnly pairs As String()

            Sub New(name As String, ParamArray pairs As String())
                MyBase.New(name)
                Me.pairs = pairs
            End Sub

            Friend Overrides Sub AddFields(lines As List(Of String))
                For i = 0 To pairs.Length - 2 Step 2
                    Add(lines, pairs(i), pairs(i + 1))
                Next
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Takes the response to one action: the connection hands it in and sets the wait handle.
    ''' </summary>
    Public Class ResponseHandler
        Private ReadOnly done As AutoResetEvent
        Friend Id As String

        Public Sub New(action As ManagerAction, done As AutoResetEvent)
            Me.Action = action
            Me.done = done
        End Sub

        Public ReadOnly Property Action As ManagerAction
        ''' <summary>Nothing until the response has come.</summary>
        Public Property Response As ManagerResponse

        Friend Sub Handle(response As ManagerResponse)
            Me.Response = response
            done.Set()
        End Sub

        Friend Function Wait(milliseconds As Integer) As Boolean
            Return done.WaitOne(milliseconds)
        End Function
    End Class

End Namespace
