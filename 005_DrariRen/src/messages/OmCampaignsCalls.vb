' Holds call counters for one campaign: calls in progress, connected and bridged.
Namespace messages
Public Class OmCampaignsCalls

    ''' <summary>
    ''' Arguments come in the order progress, connected, bridged, then campaign id, so callers that
    ''' pass them by position must keep that order.
    ''' </summary>
    Public Sub New(ByVal _CallsProgress As Integer, ByVal _CallsConnected As Integer, ByVal _CallsBridged As Integer, _campaignId As Integer)
        With Me
            .CallsBridged = _CallsBridged
            .CallsConnected = _CallsConnected
            .CallsProgress = _CallsProgress
            .Campaignid = _campaignId
        End With
    End Sub

    Public Property CallsProgress As Integer
    Public Property CallsConnected As Integer
    Public Property CallsBridged As Integer
    Public Property Campaignid As Integer
End Class
End Namespace
