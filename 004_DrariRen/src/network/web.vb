' Returns the caller's IP address inside a WCF service operation, read from the incoming message's
' remote endpoint; a loopback caller is replaced by one of this host's own addresses.
Imports System.Net

Imports System.ServiceModel
Imports System.ServiceModel.Channels

Namespace network
Public Class web
    Public Shared Function GetIP() As String
        Try
            Dim context = OperationContext.Current
            Dim prop As MessageProperties = context.IncomingMessageProperties
            Dim endpoint As RemoteEndpointMessageProperty = prop(RemoteEndpointMessageProperty.Name)
            If endpoint.Address = "127.0.0.1" Then
                Dim strHostName As String
                strHostName = System.Net.Dns.GetHostName()
                ' Takes the second entry of the address list, so a host with a single address
                ' throws and ends in the fallback below.
                Return System.Net.Dns.GetHostEntry(strHostName).AddressList(1).ToString()
            Else
                Return endpoint.Address
            End If

        Catch ex As Exception
            ' Any failure, such as having no current OperationContext outside a service call,
            ' gives this fixed text instead of an exception.
            Return "unknown ip address"
        End Try
    End Function
End Class
End Namespace
