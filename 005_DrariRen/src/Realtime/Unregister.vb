Namespace Realtime
''' <summary>
''' Object used to wrap result of session-id update in the mongodb remote servers.
''' </summary>
Public Class Unregister

    ''' <summary>
    ''' Session-id. Session-ids are the generated codes unique to each client issued by punch such as the socket-handle is. The difference is that clientids are variable in time. Socket-Handles are not.
    ''' </summary>
    Public Property clientid As String
    ''' <summary>
    ''' Customer_id of the authenticating user.
    ''' </summary>
    Public Property customer_id As String

    Sub New()

    End Sub

    ''' <summary>
    ''' Arguments are clientid then customer_id. Both are strings, so swapping them still compiles
    ''' and silently mixes the ids.
    ''' </summary>
    Sub New(ByVal _clientid As String, ByVal _customer_id As String)
        clientid = _clientid
        customer_id = _customer_id
    End Sub

End Class
End Namespace
