' Declares the callback signatures campaigns uses for change and added notices, and the event-args
' type that carries an added campaign.
Namespace objects
Partial Public Class campaigns

    ''' <summary>
    ''' Signature shared by the forms, general and realtime listeners, which receive either a
    ''' ChangedValue or OnCampaignAdded.
    ''' </summary>
    Public Delegate Sub DlgEvents(sender As Object, e As EventArgs)

    Public Class OnCampaignAdded
        Inherits EventArgs

        Public Sub New(_campaign As campaign)
            Me.campaign = _campaign
        End Sub

        Public Property campaign As campaign

    End Class

    Public Delegate Sub DlgCampaignAdded(_campaign As campaign)

End Class
End Namespace
