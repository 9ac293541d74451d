Namespace Realtime
''' <summary>
''' Object representing authentication request
''' </summary>
Public Class Auth
    ''' <summary>
    ''' session-id of the user who is logging in
    ''' </summary>
    Public Property sessionid As String
    ''' <summary>
    ''' private ip of the node that requests the authentication of a new client
    ''' </summary>
    Public Property privateip As String

    ''' <summary>
    ''' This parameterless form lets Json.NET create the object first and then fill sessionid and
    ''' privateip from the incoming message.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Basic constructor providing required starting properties
    ''' </summary>
    ''' <param name="_sessionid">Session-id of the user who is logging in</param>
    ''' <param name="_privateip">Private ip of the node that requests the authentication of a new client</param>
    Sub New(ByVal _sessionid As String, ByVal _privateip As String)
        ' Values are stored as given, with no check for Nothing or empty strings.
        sessionid = _sessionid
        privateip = _privateip
    End Sub

End Class

End Namespace
