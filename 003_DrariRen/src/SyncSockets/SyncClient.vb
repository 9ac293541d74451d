' Connects to a TCP server whose host and port are held as strings, sends UTF-8 text and returns
' the server's UTF-8 reply. Calls go Connect, then Send any number of times, then Close, and Send
' and Close both rely on the client set by a successful connect. Connect failures are caught, kept
' in lasterror and reported as False, while Send lets socket errors reach the caller. Progress is
' logged through the inherited BuildLog.
Option Explicit On
Imports System
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Namespace SyncSockets
    Public Class SyncClient
        Inherits Base


        Public Property client() As TcpClient
            Get
                Return _client
            End Get
            Set(ByVal value As TcpClient)
                _client = value
            End Set
        End Property

        Public Property ipaddress() As String
            Get
                Return _ipaddress
            End Get
            Set(ByVal value As String)
                _ipaddress = value
            End Set
        End Property

        Public Property port() As String
            Get
                Return _port
            End Get
            Set(ByVal value As String)
                _port = value
            End Set
        End Property

        Public Property lasterror() As Exception
            Get
                Return _lasterror
            End Get
            Set(ByVal value As Exception)
                _lasterror = value
            End Set
        End Property
        Private _client As TcpClient
        Private stream As NetworkStream
        Private _ipaddress As String
        Private _port As String
        Private _lasterror As Exception

        ''' <summary>
        ''' Stores the address and port through the properties so later Send logs and a plain
        ''' Connect reuse them.
        ''' </summary>
        Public Function Connect(_ipaddress As String, _port As String) As Boolean
            Me.ipaddress = _ipaddress
            Me.port = _port
            Return bConnect()
        End Function

        Public Function Connect() As Boolean
            Return bConnect()
        End Function

        ''' <summary>
        ''' The TcpClient constructor resolves the host and connects synchronously. A port of "8080"
        ''' becomes 8080, while "abc" makes CInt throw, so the call returns False with that
        ''' exception in lasterror.
        ''' </summary>
        Public Function bConnect() As Boolean
            Try
                Me.BuildLog(logs.Level.trace, "Try to connect to server " + ipaddress + " on port " + port, Me.defaultLogFileName)
                client = New TcpClient(ipaddress, CInt(port))
                Me.BuildLog(logs.Level.trace, "Server connected succesfully" + ipaddress + " on port " + port, Me.defaultLogFileName)
                Return True
            Catch ex As Exception
                ' Only the latest failure is kept, and a later success does not clear it.
                lasterror = ex
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Before a successful connect, client is Nothing and GetStream throws.
        ''' </summary>
        Public Function Send(message As String) As String
            Me.BuildLog(logs.Level.debug, "Try to send message to server " + ipaddress + " on port " + port + " message=" + message, Me.defaultLogFileName)
            Dim buffer() As Byte = Encoding.UTF8.GetBytes(message)
            ' Kept in a field so Close can close it.
            stream = client.GetStream()
            stream.Write(buffer, 0, buffer.Length)

            ' VB sizes arrays by upper bound, so this holds 257 bytes. Reads go on while more of the
            ' reply has arrived, and the whole reply is decoded at once, so a UTF-8 character split
            ' between reads stays whole. If the server has closed, Read returns 0 and the reply is
            ' empty.
            buffer = New [Byte](256) {}
            Dim received As New IO.MemoryStream
            Dim bytesread As Int32 = stream.Read(buffer, 0, buffer.Length)
            received.Write(buffer, 0, bytesread)
            ' The loop ends as soon as no further bytes are already buffered, so the reply holds
            ' only what had arrived by then.
            Do While bytesread > 0 AndAlso stream.DataAvailable
                bytesread = stream.Read(buffer, 0, buffer.Length)
                received.Write(buffer, 0, bytesread)
            Loop
            Dim reply As String = Encoding.UTF8.GetString(received.ToArray())
            Me.BuildLog(logs.Level.debug, "Received " + reply, Me.defaultLogFileName)
            Return reply
        End Function

        ''' <summary>
        ''' Returns False rather than throwing when client is Nothing or closing fails.
        ''' </summary>
        Public Function Close() As Boolean
            Try
                ' stream is Nothing until the first Send.
                If stream IsNot Nothing Then stream.Close()
                client.Close()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace
