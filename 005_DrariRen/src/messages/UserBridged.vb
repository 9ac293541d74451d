' Names the station of a user whose call has been bridged.
Namespace messages
Public Class UserBridged
    Public Sub New()
    End Sub

    Public Sub New(_Station As String)
        Me.Station = _Station
    End Sub

    Public Property Station As String
End Class
End Namespace
