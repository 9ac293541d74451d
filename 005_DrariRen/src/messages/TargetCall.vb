' Pairs a campaign id, kept as text, with an integer target value that is exposed through the
' property le.
Namespace messages
Public Class TargetCall

    Public Sub New()

    End Sub

    Public Sub New(_CampaignId As String, _TargetCall As Integer)
        With Me
            .CampaignId = _CampaignId
            .le = _TargetCall
        End With
    End Sub

    Public Property CampaignId As String

    Private _TargetCall As Integer
    ''' <summary>
    ''' Reads and writes the private _TargetCall field without any check, so negative values are
    ''' stored as given.
    ''' </summary>
    Public Property le As Integer
        Get
            Return Me._TargetCall
        End Get
        Set(value As Integer)
            Me._TargetCall = value
        End Set
    End Property
End Class
End Namespace
