Namespace Comet
''' <summary>
''' One frame of the agent desktop's socket protocol, written and read as JSON. Frames on the wire
''' are separated by "-----".
''' </summary>
Public Class Message

    ''' <summary>
    ''' "/chat/" followed by the station.
    ''' </summary>
    Public Property channel As String

    Public Property data As DataStructure

    ''' <summary>
    ''' The station followed by the sender's message counter.
    ''' </summary>
    Public Property id As String

    ''' <summary>
    ''' Local DateTime ticks as text.
    ''' </summary>
    Public Property timestamp As String

End Class

''' <summary>
''' Body of a frame: the event name, the user and the event's own attachment.
''' </summary>
Public Class DataStructure

    ''' <summary>
    ''' One of the Attach types, or Nothing. Read back it is a JSON object whose ToString is
    ''' deserialized into the Attach type that the event carries.
    ''' </summary>
    Public Property attach As Object

    ''' <summary>
    ''' The name of a Comet.Event member.
    ''' </summary>
    Public Property [event] As String

    Public Property user As String

End Class
End Namespace
