Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Per-receive state: the socket, a byte buffer and the text gathered so far. New Byte(BufferSize)
''' holds 1025 bytes, because VB takes the upper bound.
''' </summary>
Friend Class StateObject
    Implements IDisposable

    ' Client socket.
    Public workSocket As Socket = Nothing
    ' Size of receive buffer.
    Public Const BufferSize As Integer = 1024
    ' Receive buffer.
    Public buffer As Byte() = New Byte(BufferSize) {}
    Private disposed As Boolean
    ' Received data string.
    Public sb As New StringBuilder
    ' Decodes the received bytes, keeping a UTF-8 character split between two reads whole.
    Public decoder As Decoder = Encoding.UTF8.GetDecoder()
    Private NDispose As Boolean

    'Implement IDisposable.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Drops references only; the socket is not closed here.
        If Not Me.disposed Then
            'Free other state () 

            workSocket = Nothing
            sb = Nothing
            buffer = Nothing

            disposed = True
        End If

        GC.SuppressFinalize(Me)
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
