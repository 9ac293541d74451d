' Carries socket notifications from the socket classes to the code that uses them, through two
' channels per notification: one delegate slot set through a write-only property, and a .NET
' event. Each Friend notifier calls the stored delegate first, if there is one, and then raises
' the matching event, so both listeners run synchronously on whatever thread made the call. A
' delegate that throws stops the event from being raised, because nothing catches the exception.
' Subclasses such as AsyncClient call these notifiers; for example, its connect callback calls
' ConnectionAccepted only after MainSocket is set.
Imports System.Net.Sockets
Imports DrariRen.logs

Public MustInherit Class SocketsEventsDelegates
    Inherits base

    ''' <summary>
    ''' Events can carry any number of handlers. Each delegate slot below holds one handler at most.
    ''' </summary>
    Public Event EvConnectionAccepted(handler As Socket)
    Public Event EvDataSent(handler As Socket, Data As String)
    Public Event EvDataRecieved(handler As Socket, Data As String)
    Public Event EvDataSending(handler As Socket, Data As String)
    Public Event EvDataWaiting(handler As Socket)
    Public Event EvSocketLost(handler As Socket)

    Public Event EvReceiveCallBackError(ByVal e As Exception, client As Socket)
    Public Event EvReceiveError(ByVal e As Exception, client As Socket)
    Public Event EvSendError(ByVal e As Exception, client As Socket)
    Public Event EvSendCallbackerror(ByVal e As Exception, client As Socket)

    ''' <summary>
    ''' Delegate types mirror the events one to one, except DlgListenError, which has no event.
    ''' </summary>
    Delegate Sub DlgConnectionAccepted(handler As Socket)
    Delegate Sub DlgDataSent(handler As Socket, Data As String)
    Delegate Sub DlgDataRecieved(handler As Socket, Data As String)
    Delegate Sub DlgDataSending(handler As Socket, Data As String)
    Delegate Sub DlgDataWaiting(handler As Socket)
    Delegate Sub DlgSocketLost(handler As Socket)

    Delegate Sub DlgReceiveCallBackError(ByVal e As Exception, client As Socket)
    Delegate Sub DlgReceiveError(ByVal e As Exception, client As Socket)
    Delegate Sub DlgSendError(ByVal e As Exception, client As Socket)
    Delegate Sub DlgSendCallbackerror(ByVal e As Exception, client As Socket)
    Delegate Sub DlgListenError(ByVal e As Exception, client As Socket)

    'Delegate_All
    Private lDlgConnectionAccepted As DlgConnectionAccepted
    ''' <summary>
    ''' Each field stays Nothing until its Delegate property is set, and its notifier skips it until
    ''' then; setting a property again replaces the earlier delegate.
    ''' </summary>
    Private lDlgDataSent As DlgDataSent
    Private lDlgDataRecieved As DlgDataRecieved
    Private lDlgDataSending As DlgDataSending
    Private lDlgDataWaiting As DlgDataWaiting
    Private lDlgSocketLost As DlgSocketLost

    Private lDlgReceiveCallBackError As DlgReceiveCallBackError
    Private lDlgReceiveError As DlgReceiveError
    Private lDlgSendError As DlgSendError
    Private lDlgSendCallbackerror As DlgSendCallbackerror

    Private ldlgListenError As DlgListenError

    ''' <summary>
    ''' Same shape as every notifier here: first the single delegate if present, then the event,
    ''' with the same exception and socket passed to both.
    ''' </summary>
    Friend Sub SendCallBackError(ByVal e As Exception, handler As System.Net.Sockets.Socket)
        If lDlgSendCallbackerror IsNot Nothing Then
            lDlgSendCallbackerror.Invoke(e, handler)
        End If
        RaiseEvent EvSendCallbackerror(e, handler)

    End Sub

    Friend Sub SendError(ByVal e As Exception, handler As System.Net.Sockets.Socket)
        If lDlgSendError IsNot Nothing Then
            lDlgSendError.Invoke(e, handler)
        End If
        RaiseEvent EvSendError(e, handler)

    End Sub

    Friend Sub ReceiveError(ByVal e As Exception, handler As System.Net.Sockets.Socket)
        If lDlgReceiveError IsNot Nothing Then
            lDlgReceiveError.Invoke(e, handler)
        End If
        RaiseEvent EvReceiveError(e, handler)
    End Sub

    Friend Sub ReceiveCallBackError(ByVal e As Exception, handler As System.Net.Sockets.Socket)
        If lDlgReceiveCallBackError IsNot Nothing Then
            lDlgReceiveCallBackError.Invoke(e, handler)
        End If
        RaiseEvent EvReceiveCallBackError(e, handler)
    End Sub

    ''' <summary>
    ''' AsyncClient calls this from its connect callback after EndConnect succeeds and Client
    ''' already returns the new socket. A handler can therefore send right away, and the retry
    ''' counter is reset only after this returns.
    ''' </summary>
    Friend Sub ConnectionAccepted(handler As System.Net.Sockets.Socket)
        If lDlgConnectionAccepted IsNot Nothing Then
            lDlgConnectionAccepted.Invoke(handler)
        End If
        RaiseEvent EvConnectionAccepted(handler)
    End Sub

    Friend Sub DataSent(handler As System.Net.Sockets.Socket, Data As String)
        If lDlgDataSent IsNot Nothing Then
            lDlgDataSent.Invoke(handler, Data)
        End If
        RaiseEvent EvDataSent(handler, Data)
    End Sub

    ''' <summary>
    ''' The setter stores a new delegate that wraps value.Invoke, so the slot points at whatever
    ''' value calls at the moment it is set.
    ''' </summary>
    Public WriteOnly Property DelegateDataSent As DlgDataSent
        Set(value As DlgDataSent)
            lDlgDataSent = New DlgDataSent(AddressOf value.Invoke)
        End Set
    End Property

    Public WriteOnly Property DelegateDataRecieved As DlgDataRecieved
        Set(value As DlgDataRecieved)
            lDlgDataRecieved = New DlgDataRecieved(AddressOf value.Invoke)
        End Set
    End Property

    Friend Sub DataRecieved(handler As System.Net.Sockets.Socket, Data As String)
        If lDlgDataRecieved IsNot Nothing Then
            lDlgDataRecieved.Invoke(handler, Data)
        End If
        RaiseEvent EvDataRecieved(handler, Data)
    End Sub

    Public WriteOnly Property DelegateSendCallBackError As DlgSendCallbackerror
        Set(value As DlgSendCallbackerror)
            lDlgSendCallbackerror = New DlgSendCallbackerror(AddressOf value.Invoke)
        End Set
    End Property

    Public WriteOnly Property DelegateSendError As DlgSendError
        Set(value As DlgSendError)
            lDlgSendError = New DlgSendError(AddressOf value.Invoke)
        End Set
    End Property

    Public WriteOnly Property DelegateReceiveError As DlgReceiveError
        Set(value As DlgReceiveError)
            lDlgReceiveError = New DlgReceiveError(AddressOf value.Invoke)
        End Set
    End Property

    Public WriteOnly Property DelegateReceiveCallBackError As DlgReceiveCallBackError
        Set(value As DlgReceiveCallBackError)
            lDlgReceiveCallBackError = New DlgReceiveCallBackError(AddressOf value.Invoke)
        End Set
    End Property

    Public WriteOnly Property DelegateConnectionAccepted As DlgConnectionAccepted
        Set(value As DlgConnectionAccepted)
            lDlgConnectionAccepted = New DlgConnectionAccepted(AddressOf value.Invoke)
        End Set
    End Property

    Public WriteOnly Property DelegateDataSending As DlgDataSending
        Set(value As DlgDataSending)
            lDlgDataSending = New DlgDataSending(AddressOf value.Invoke)
        End Set
    End Property

    Public WriteOnly Property DelegateSocketLost As DlgSocketLost
        Set(value As DlgSocketLost)
            lDlgSocketLost = New DlgSocketLost(AddressOf value.Invoke)
        End Set
    End Property

    Public WriteOnly Property DelegateDataWaiting As DlgDataWaiting
        Set(value As DlgDataWaiting)
            lDlgDataWaiting = New DlgDataWaiting(AddressOf value.Invoke)
        End Set
    End Property

    Friend Sub DataSending(handler As System.Net.Sockets.Socket, data As String)
        If lDlgDataSending IsNot Nothing Then
            lDlgDataSending.Invoke(handler, data)
        End If
        RaiseEvent EvDataSending(handler, data)
    End Sub

    Friend Sub DataWaiting(handler As System.Net.Sockets.Socket)
        If lDlgDataWaiting IsNot Nothing Then
            lDlgDataWaiting.Invoke(handler)
        End If
        RaiseEvent EvDataWaiting(handler)
    End Sub

    ''' <summary>
    ''' Unlike the other notifiers, this raises no event, so a listen error is seen only if
    ''' DelegateListenerror was set.
    ''' </summary>
    Friend Sub ListenError(ex As Exception, handler As System.Net.Sockets.Socket)
        If ldlgListenError IsNot Nothing Then
            ldlgListenError.Invoke(ex, handler)
        End If
    End Sub

    Public WriteOnly Property DelegateListenerror As DlgListenError
        Set(value As DlgListenError)
            ldlgListenError = New DlgListenError(AddressOf value.Invoke)
        End Set
    End Property

    ''' <summary>
    ''' Runs the delegate and then EvSocketLost, in the same order as every other notifier.
    ''' </summary>
    Friend Sub SocketLost(handler As System.Net.Sockets.Socket)
        If lDlgSocketLost IsNot Nothing Then
            lDlgSocketLost.Invoke(handler)
        End If
        RaiseEvent EvSocketLost(handler)
    End Sub

End Class
