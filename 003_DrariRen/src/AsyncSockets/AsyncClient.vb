Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Timers
Imports DrariRen.logs

Namespace AsyncSockets
Public Class AsyncClient
    Inherits AsyncCommon

    Public Event EvSocketRequestConnectPendig(Client As Socket)
    Public Event EvConnectionError(ByVal e As Exception, client As Socket)
    Public Event EvConnectCallbackError(ByVal e As Exception, client As Socket)

    Delegate Sub DlgSocketRequestConnectPendig(Client As Socket)
    Delegate Sub DlgConnectionError(ByVal e As Exception, client As Socket)
    Delegate Sub DlgConnectCallbackError(ByVal e As Exception, client As Socket)

    Private disposed As Boolean
    Private DataGot As String
    Private ConnectionTried As Integer
    Private lConnectCallback As AsyncCallback

    Private lDlgSocketRequestConnectPendig As DlgSocketRequestConnectPendig
    Private lDlgConnectionError As DlgConnectionError
    Private lDlgConnectCallbackError As DlgConnectCallbackError

    'Socket Client
    Private MainSocket As Socket
    Friend connectDone As New ManualResetEvent(False)
    ' accessible only from itself
    Private WithEvents ReconnectTimer As New Timers.Timer
    Private WithEvents KeepAliveTimer As New Timers.Timer
    Private _keepalive As Integer = 10
    Private reconnectingInProgress As Boolean = False

    ''' <summary>
    ''' Seconds between keep-alive messages. 0 stops the timer and a positive value restarts it,
    ''' e.g. 10 gives 10000 ms. A negative value is stored but leaves the timer as it was.
    ''' </summary>
    Property keepalive As Integer
        Get
            Return _keepalive
        End Get
        Set(value As Integer)
            _keepalive = value
            If value = 0 Then
                KeepAliveTimer.Stop()
            ElseIf value > 0 Then
                KeepAliveTimer.Interval = value * 1000
                KeepAliveTimer.AutoReset = True
                KeepAliveTimer.Start()

            End If
        End Set
    End Property

    ''' <summary>
    ''' Runs on a thread-pool thread. Ticks that come before a connection exists, or after it has
    ''' dropped, send nothing.
    ''' </summary>
    Private Sub KeepAliveTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles KeepAliveTimer.Elapsed
        If MainSocket IsNot Nothing AndAlso MainSocket.Connected Then
            Send(MainSocket, "{KEEPALIVE}", Nothing, Nothing, True)
        End If
    End Sub

    Public Sub New()

        ' The keep-alive timer runs from construction with the 10 s default, not from the first
        ' connection.
        KeepAliveTimer.Interval = _keepalive * 1000
        KeepAliveTimer.AutoReset = True
        KeepAliveTimer.Start()

    End Sub

    '' <summary>
    '' triggered at connection error occurs
    '' </summary>
    Public WriteOnly Property DelegateConnectCallbackError As DlgConnectCallbackError
        Set(value As DlgConnectCallbackError)
            lDlgConnectCallbackError = New DlgConnectCallbackError(AddressOf value.Invoke)
        End Set
    End Property

    ''' <summary>
    ''' internal usage
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Friend Sub ConnectCallbackError(e As Exception, handler As Socket)
        ' Automatic reconnect happens only when no delegate is set, so a host that sets one must
        ' call TriggerReconnect itself. The event is raised in either case.
        If lDlgConnectCallbackError IsNot Nothing Then
            lDlgConnectCallbackError.Invoke(e, handler)
        Else
          TriggerReconnect()  
        End If
        RaiseEvent EvConnectCallbackError(e, handler)
    End Sub

    ''' <summary>
    ''' triggered if connection error occurs
    ''' </summary>
    Public WriteOnly Property DelegateConnectionError As DlgConnectionError
        Set(value As DlgConnectionError)
            lDlgConnectionError = New DlgConnectionError(AddressOf value.Invoke)
        End Set
    End Property

    ''' <summary>
    ''' internal use
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Friend Sub ConnectionError(e As Exception, handler As Socket)
        ' Same rule as ConnectCallbackError: a delegate replaces the automatic reconnect, and the
        ' event still fires.
        If lDlgConnectionError IsNot Nothing Then
            lDlgConnectionError.Invoke(e, handler)
        Else
                    TriggerReconnect()
        End If
        RaiseEvent EvConnectionError(e, handler)
    End Sub

    ''' <summary>
    ''' start the timer that countdown to a reconnection retry, called automatically if connection error occurred
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TriggerReconnect()
        If pDoNotTriggerReconnect Then Exit Sub
        ' Prevents a second retry timer while one is pending, so errors in that window do not
        ' schedule more attempts.
        If reconnectingInProgress Then Exit Sub
        ' MaxConnRetry -1 retries forever. For example, 3 allows three consecutive retries, and
        ' the count resets after a successful connect. 0, or anything below -1, never retries.
        If (MaxConnRetry = -1) OrElse (MaxConnRetry > -1 AndAlso ConnectionTried < MaxConnRetry) Then
            reconnectingInProgress = True
            ' A new one-shot timer is created each time, and assigning the WithEvents field moves
            ' the Handles binding to it.
            ReconnectTimer = New Timers.Timer()
            ReconnectTimer.AutoReset = False
            ReconnectTimer.Interval = PollingTimerAfterNoConnection
            ReconnectTimer.Start()
        End If

    End Sub

    Private Sub ReconnectTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles ReconnectTimer.Elapsed
        ' Cleared first, also when reconnecting is turned off, so that a later error (or a failure
        ' inside Connect) can schedule the next retry.
        reconnectingInProgress = False
        If pDoNotTriggerReconnect Then Exit Sub
        ConnectionTried += 1
        Connect()
    End Sub

    Public WriteOnly Property DelegateSocketRequestConnectPendig As DlgSocketRequestConnectPendig
        Set(value As DlgSocketRequestConnectPendig)
            lDlgSocketRequestConnectPendig = New DlgSocketRequestConnectPendig(AddressOf value.Invoke)
        End Set
    End Property

    ''' <summary>
    ''' Action triggered when start connecting
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SocketRequestConnectPendig(handler As Socket)

        If lDlgSocketRequestConnectPendig IsNot Nothing Then
            lDlgSocketRequestConnectPendig.Invoke(handler)
        End If
        RaiseEvent EvSocketRequestConnectPendig(handler)
    End Sub

    ''' <summary>
    ''' Delay in milliseconds before a reconnect attempt.
    ''' </summary>
    Public Property PollingTimerAfterNoConnection As Integer = 1000

    Public Property MaxConnRetry As Integer = -1

    ''' <summary>
    ''' disconnect
    ''' </summary>
    ''' <param name="DoNotTriggerReconnect"></param>
    ''' <remarks></remarks>
    Private pDoNotTriggerReconnect As Boolean
    Public Sub Disconnect(Optional DoNotTriggerReconnect As Boolean = False)
        ' The flag stays in force until Disconnect is called again with False. It also stops a
        ' retry timer that is already pending.
        pDoNotTriggerReconnect = DoNotTriggerReconnect
        If Client IsNot Nothing AndAlso Client.Connected Then Client.Disconnect(False)
    End Sub

    Public ReadOnly Property Client As Socket
        Get
            Return MainSocket
        End Get
    End Property

    ''' <summary>
    ''' start the connection, called automatically after  connection retry interval
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Connect() As Socket
        Dim ClientSocket As Socket = Nothing
        Try
            ' IpAddress must be a literal address. A host name makes Parse throw, and that is
            ' reported through ConnectionError.
            Dim remoteEP As New IPEndPoint(Net.IPAddress.Parse(IpAddress), Port)
            ClientSocket = New Socket(remoteEP.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
            BuildLog(Level.Trace, "Tentativo di connessione verso " & IpAddress & "sulla porta " & Port)

            ' Connect to the remote endpoint.
            connectDone.Reset()
            ClientSocket.BeginConnect(remoteEP, New AsyncCallback(AddressOf DefaultConnectCallback), ClientSocket)
            ' Blocks the caller until the callback signals, whether the connect succeeded or
            ' failed. A failed connect is reported by the callback, and this method still returns
            ' the socket.
            connectDone.WaitOne()

            MainSocket = ClientSocket
            SocketRequestConnectPendig(ClientSocket)
            Return ClientSocket
        Catch e As Exception
            ' ClientSocket is Nothing here when the failure came before the socket was created.
            Call ConnectionError(e, ClientSocket)
            BuildLog(Level.FatalERR, e)
            Return Nothing
        End Try
    End Function

    Private Sub DefaultConnectCallback(ar As IAsyncResult)

        Dim LocalSocket As Socket = Nothing
        Try
            ' Retrieve the socket from the state object.
            LocalSocket = CType(ar.AsyncState, Socket)

            ' Complete the connection.
            LocalSocket.EndConnect(ar)
            ' Set before the handlers run, so a ConnectionAccepted handler can already send on Client.
            MainSocket = LocalSocket
            ' Signalled before the handlers run so Connect resumes at once. As a result,
            ' ConnectionAccepted may run alongside the pending-request notification.
            connectDone.Set()

            'Tutto ok 
            ConnectionAccepted(LocalSocket)

            ConnectionTried = 0 'Torno a 0 gli errori

        Catch e As Exception
            ' Also signalled on failure, otherwise Connect would wait forever. An exception thrown
            ' by a ConnectionAccepted handler also lands here, and then the retry count is not
            ' reset.
            connectDone.Set()
            Call ConnectCallbackError(e, LocalSocket)
            BuildLog(Level.FatalERR, e)
        End Try
    End Sub

    Public Overrides Sub Dispose()
        ' Stops retrying and releases both timers, disconnects and closes the socket before
        ' dropping the reference, and the base dispose runs last.
        pDoNotTriggerReconnect = True
        ReconnectTimer.Dispose()
        KeepAliveTimer.Dispose()
        If Client IsNot Nothing AndAlso Client.Connected Then Client.Disconnect(False)
        If Client IsNot Nothing Then Client.Close()
        MainSocket = Nothing
        MyBase.Dispose()
    End Sub
End Class
End Namespace
