Imports Newtonsoft.Json

Namespace Realtime
''' <summary>
''' Class representing a communication message between punch and a client.
''' </summary>
Public Class Message

    ''' <summary>
    ''' Message's event ( message code )
    ''' </summary>
    Public Property MessageCode As [Event]

    ''' <summary>
    ''' Json serialization of the object involved by the event.
    ''' </summary>
    Public Property serializedattach As String

    ''' <summary>
    ''' Socket-handle of the client connection.
    ''' </summary>
    Public Property socketHandle As String

    Sub New()

    End Sub

    Sub New(ByVal _messagecode As [Event], ByVal _attach As Object, ByVal _socketHandle As String)
        MessageCode = _messagecode
        ' The attachment is stored as a JSON string, so Serialize nests it as escaped text and a
        ' receiver must parse twice. A Nothing attachment becomes "null".
        serializedattach = JsonConvert.SerializeObject(_attach)
        socketHandle = _socketHandle
    End Sub


    Sub New(ByVal _messagecode As [Event], ByVal _attach As Object)
        MessageCode = _messagecode
        serializedattach = JsonConvert.SerializeObject(_attach)
    End Sub

    ''' <summary>
    ''' serializedattach stays Nothing here and is written as null.
    ''' </summary>
    Sub New(ByVal _messagecode As [Event])
        MessageCode = _messagecode
    End Sub

    ''' <summary>
    ''' Method converting a message into its Json string version.
    ''' </summary>
    ''' <param name="message">Message to be converted into its Json string version.</param>
    ''' <returns>Json string version of the message received for inside parameters</returns>
    Public Shared Function Serialize(ByVal message As Message) As String
        ' MessageCode is written as its number, since no enum converter is applied.
        Return JsonConvert.SerializeObject(message)
    End Function

End Class
End Namespace
