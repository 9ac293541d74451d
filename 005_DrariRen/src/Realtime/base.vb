Namespace Realtime
''' <summary>
''' Base class for the message events exchanged between punch and clients
''' </summary>
Public MustInherit Class Base
    Inherits EventArgs

    ''' <summary>
    ''' Identifier of the object referred to by the message event
    ''' </summary>
    Public Property objectid As String


    ''' <summary>
    ''' Code of the event referred to by the message event ( message code )
    ''' </summary>
    Public Property [event] As [Event]

End Class
End Namespace
