' Carries the station and server id of a user who has left. The parameterless constructor leaves
' both Nothing.
Namespace messages
Public Class UserLeft
    Public Sub New()

    End Sub

    Public Sub New(_station As String, _serverid As String)
        With Me
            .Station = _station
            .serverid = _serverid
        End With
    End Sub

    Public Property Station As String
    Public Property serverid As String
End Class
End Namespace
