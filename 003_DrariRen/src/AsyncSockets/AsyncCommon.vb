Imports System.Collections.Concurrent
Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports DrariRen.logs

Namespace AsyncSockets
    Public Class AsyncCommon
        Inherits SocketsEventsDelegates
        ''' <summary>
        ''' Default message terminator, carriage return plus line feed. Send and sendsync append it,
        ''' the read callback looks for it and strips it, and the EOS property exposes it.
        ''' </summary>
        Dim EndOfSentence As String = vbCr & vbLf
        Private lIpAddress As String
        Private lPort As Integer
        Private lReadCallBack As AsyncCallback
        Private lSendCallBack As AsyncCallback
        Private lLogLevel As Level = Level.INFO
        Friend allDone As New ManualResetEvent(False)
        Friend mloopsocket As Socket

        ''' <summary>
        ''' When True, a buffer counts as a complete message only if it ends with EOS. When False,
        ''' it is complete as soon as EOS appears anywhere in it.
        ''' </summary>
        Private _eosend As Boolean
        Public Property eosend As Boolean
            Get
                Return _eosend
            End Get
            Set(value As Boolean)
                _eosend = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to end-of-buffer matching, so a message is delivered only once its terminator
        ''' has arrived.
        ''' </summary>
        Public Sub New()
            Me.eosend = True
        End Sub

        Public Property IpAddress As String
            Get
                Return lIpAddress
            End Get
            Set(value As String)
                lIpAddress = value
            End Set
        End Property

        Public Property Port As Integer
            Get
                Return lPort
            End Get
            Set(value As Integer)
                lPort = value
            End Set
        End Property

        Public Property EOS As String
            Get
                Return EndOfSentence
            End Get
            Set(value As String)
                EndOfSentence = value
            End Set
        End Property

        ''' <summary>
        ''' Completes a BeginSend started by Send. The async state must be the Socket itself. If the
        ''' cast or EndSend throws, SendCallBackError may receive Nothing as the client.
        ''' </summary>
        Friend Sub DefaultSendCallback(ByVal ar As IAsyncResult)

            Dim client As Socket = Nothing
            Try
                client = DirectCast(ar.AsyncState, Socket)
                Dim bytesSent As Integer = client.EndSend(ar)
                DataSent(client, bytesSent)
                BuildLog(Level.DEBUG, "Sent " & bytesSent & " bytes", defaultlogfilename)
            Catch ex As Exception
                SendCallBackError(ex, client)
                BuildLog(Level.ERR, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Runs once per completed BeginReceive. The StateObject's StringBuilder keeps collecting
        ''' text across calls until a complete message is found. Only the partial-message and
        ''' zero-byte paths re-arm BeginReceive. After a message is delivered, Receive must be
        ''' called again to keep reading.
        ''' </summary>
        Friend Sub DefaultReadCallback(ByVal ar As IAsyncResult)
            Dim client As Socket = Nothing
            Try
                Dim stateObj As StateObject = DirectCast(ar.AsyncState, StateObject)
                client = stateObj.workSocket
                If client Is Nothing Then
                    Exit Sub
                End If
                Dim readCount As Integer = client.EndReceive(ar)
                ' Zero bytes read with nothing pending means the peer closed the connection, so
                ' the socket is shut down and SocketLost is raised.
                If client.Available = 0 AndAlso readCount = 0 Then
                    client.Shutdown(SocketShutdown.Both)
                    SocketLost(client)
                    Exit Sub
                End If
                If readCount > 0 Then
                    ' The Decoder keeps incomplete byte sequences between calls, so a character
                    ' split across two reads is decoded whole. The array is sized from
                    ' GetCharCount for exactly this chunk.
                    Dim chars(stateObj.decoder.GetCharCount(stateObj.buffer, 0, readCount) - 1) As Char
                    stateObj.sb.Append(chars, 0, stateObj.decoder.GetChars(stateObj.buffer, 0, readCount, chars, 0))
                    If stateObj.sb.Length > 0 Then
                        Dim handlingdata As String = stateObj.sb.ToString()
                        ' Keep-alive markers are removed before the terminator test, so
                        ' "{KEEPALIVE}" sent on its own never reaches DataRecieved as text.
                        handlingdata = Replace(handlingdata, "{KEEPALIVE}", "")

                        ' Example with EOS = CR LF. If eosend is True, "PING{KEEPALIVE}" followed
                        ' by CR LF ends with EOS and delivers "PING". If eosend is False, "A" CR
                        ' LF "B" contains EOS and delivers "AB". Any other buffer falls through to
                        ' not_handled.
                        If handlingdata.Contains(EOS) AndAlso Not eosend Then

                        ElseIf handlingdata.EndsWith(EOS) AndAlso eosend Then

                        Else
                            GoTo not_handled
                        End If

                        If eosend Then
                            BuildLog(Level.DEBUG, getClientHandle(client) & " -> Receiving (EOS END):" & handlingdata, defaultlogfilename)
                        Else
                            BuildLog(Level.DEBUG, getClientHandle(client) & " -> Receiving (EOS CONTAIN):" & handlingdata, defaultlogfilename)
                        End If
                        ' Every EOS occurrence is removed, not only the trailing one, so several
                        ' messages joined in one buffer arrive as a single concatenated string.
                        handlingdata = Replace(handlingdata, EndOfSentence, "")
                        DataRecieved(client, handlingdata)
                        Exit Sub
not_handled:
                        ' Fallback for lines ending with a bare line feed. For example, "A" LF
                        ' with eosend True does not end with CR LF but still delivers "A".
                        If handlingdata.EndsWith(vbLf) Then
                            BuildLog(Level.DEBUG, getClientHandle(client) & " -> Receiving:" & handlingdata, defaultlogfilename)

                            handlingdata = Replace(handlingdata, vbLf, "")
                            DataRecieved(client, handlingdata)
                        Else
                            BuildLog(Level.DEBUG, getClientHandle(client) & " -> Receiving partial:" & handlingdata, defaultlogfilename)
                            ' There is no terminator yet. The text already received stays in sb,
                            ' and the next chunk is appended to it on the following callback.
                            client.BeginReceive(stateObj.buffer, 0, StateObject.BufferSize, SocketFlags.None, AddressOf DefaultReadCallback, stateObj)

                        End If
                    End If
                Else
                    ' A positive readCount with data still Available lands here and simply reads
                    ' again.
                    client.BeginReceive(stateObj.buffer, 0, StateObject.BufferSize, SocketFlags.None, AddressOf DefaultReadCallback, stateObj)
                End If
            Catch ex_ As SocketException
                ' ErrorCode is compared against the SocketError values. Only a reset or aborted
                ' connection raises SocketLost. Other socket errors are logged only, and no
                ' receive is re-armed.
                If ex_.ErrorCode = SocketError.ConnectionReset OrElse ex_.ErrorCode = SocketError.ConnectionAborted Then
                    BuildLog(Level.ERR, ex_, getClientHandle(client) & "-> SOCKET END. ERROR CODE: " & ex_.ErrorCode, defaultlogfilename)
                    SocketLost(client)
                Else
                    BuildLog(Level.ERR, ex_, getClientHandle(client) & "-> SOCKET ERROR CODE: " & ex_.ErrorCode, defaultlogfilename)
                End If
            Catch ex As Exception
                ReceiveCallBackError(ex, client)
                BuildLog(Level.ERR, ex, "", defaultlogfilename)
            End Try
        End Sub

        ''' <summary>
        ''' Set to True after Receive has queued its first BeginReceive. Nothing in this class
        ''' resets it.
        ''' </summary>
        Public Property ReceiveSet As Boolean
        ''' <summary>
        ''' Starts a read loop with a fresh StateObject, so any partial text held by an earlier
        ''' state is not carried over.
        ''' </summary>
        Public Sub Receive(ByVal client As Socket)
            Try
                Dim state As StateObject = New StateObject()
                state.workSocket = client
                BuildLog(Level.DEBUG, getClientHandle(client) & " -> Begin Receive", defaultlogfilename)
                client.BeginReceive(state.buffer, 0, StateObject.BufferSize, SocketFlags.None, AddressOf DefaultReadCallback, state)
                ReceiveSet = True
            Catch ex As SocketException
                BuildLog(Level.ERR, ex, getClientHandle(client) & "-> SOCKET ERROR CODE: " & ex.ErrorCode, defaultlogfilename)
            Catch ex As Exception
                ReceiveError(ex, client)
                BuildLog(Level.ERR, ex)
            End Try
        End Sub
        ''' <summary>
        ''' Static send that raises no events. A Nothing data value sends nothing. The socket is
        ''' passed as async state, so DefaultSendCallback-style callbacks can cast it back. The
        ''' terminator defaults to CR LF rather than the instance EOS.
        ''' </summary>
        Public Shared Sub SendSHARED(ByVal client As Socket, ByVal data As String, sendcallback As AsyncCallback, logHandler As logs.handlers, Optional ByVal EndOfSentence As String = vbCr & vbLf, Optional ByVal logip As String = Nothing, Optional ByVal logfilename As String = Nothing)
            If data Is Nothing Then
                Exit Sub
            End If
            Dim byteData() As Byte
            Try
                logHandler?.BuildLog(Level.DEBUG, "Sending to " & logip & ": " & data & EndOfSentence, logHandler.defaultlogfilename)

                byteData = Encoding.UTF8.GetBytes(data & EndOfSentence)
                client.BeginSend(byteData, 0, byteData.Length, SocketFlags.None, sendcallback, client)
            Catch ex As Exception

                logHandler?.BuildLog(Level.DEBUG, ex, "", IIf(logfilename Is Nothing, logHandler.defaultlogfilename, logfilename))
            End Try

        End Sub

        ''' <summary>
        ''' Returns True as soon as BeginSend is queued, not when the bytes are delivered.
        ''' DataSending is raised after queuing, and DataSent comes later from DefaultSendCallback.
        ''' UseEndOfSentence False sends the raw text with no terminator.
        ''' </summary>
        Public Function Send(ByVal client As Socket, ByVal data As String, Optional ByVal newLocalLogFileName As String = Nothing, Optional ByVal logip As String = Nothing, Optional ByVal UseEndOfSentence As Boolean = True) As Boolean
            Try

                If newLocalLogFileName IsNot Nothing Then
                    BuildLog(Level.DEBUG, "Sending to " & logip & ": " & data & EndOfSentence, newLocalLogFileName)
                Else
                    BuildLog(Level.DEBUG, "Sending to " & logip & ": " & data & EndOfSentence, defaultlogfilename)
                End If

                Dim bytedata() As Byte
                If UseEndOfSentence Then
                    bytedata = Encoding.UTF8.GetBytes(data & EndOfSentence)
                Else
                    bytedata = Encoding.UTF8.GetBytes(data)
                End If

                client.BeginSend(bytedata, 0, bytedata.Length, SocketFlags.None, AddressOf DefaultSendCallback, client)
                DataSending(client, data)
                Return True
            Catch ex As Exception
                SendError(ex, client)
                BuildLog(Level.ERR, ex, "", defaultlogfilename)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Blocking send that always appends EOS. It returns Nothing on success and the caught
        ''' exception otherwise, instead of throwing.
        ''' </summary>
        Public Function sendsync(client As Socket, data As String) As Exception
            Try
                client.Send(Encoding.UTF8.GetBytes(data & EndOfSentence))
                Return Nothing
            Catch ex As Exception
                Return ex
            End Try
        End Function

        ''' <summary>
        ''' Close runs on every path, including when Shutdown throws because the socket is already
        ''' disconnected.
        ''' </summary>
        Public Sub Shutdown(ByVal Client As Socket, ByVal sender As Object, Optional ByVal how As SocketShutdown = SocketShutdown.Both)
            Try
                BuildLog(Level.DEBUG, "SOCKET_IN_CHIUSURA PORTA " & Me.Port, defaultlogfilename)
                Client.Shutdown(how)
                Client.Close()
            Catch ex_ As SocketException
                Client.Close()

            Catch ex As Exception
                Client.Close()
                BuildLog(Level.ERR, ex)
            End Try
        End Sub


        ''' <summary>
        ''' Returns "" for a Nothing socket and Nothing if reading Handle throws. Both concatenate
        ''' as empty text in the log lines above.
        ''' </summary>
        Public Shared Function getClientHandle(client As Socket) As String
            Try
                If client Is Nothing Then
                    Return ""
                End If
                Return client.Handle.ToString
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class


End Namespace
