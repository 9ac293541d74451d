' Reports whether a station is ready for a campaign. The campaign id is text, and IsReady is False
' unless it is passed in.
Namespace messages
Public Class UserStatus

    Public Sub New()

    End Sub

    Public Sub New(_station As String, _campaign_id As String, _isReady As Boolean)
        With Me
            .Station = _station
            .CampaignId = _campaign_id
            .IsReady = _isReady
        End With
    End Sub

    Public Property Station As String
    Public Property CampaignId As String
    Public Property IsReady As Boolean
End Class
End Namespace
