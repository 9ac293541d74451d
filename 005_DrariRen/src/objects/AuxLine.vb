' Describes an auxiliary line by its channel number and campaign id, with an optional channel id.
' Each property only reads and writes its private field, without checks or notification.
Namespace objects
Public Class AuxLIne

#Region "atributi"
    Private _Channelid As String
    Private _Channelnr As String
    Private _Campaignid As String

#End Region

    ''' <summary>
    ''' With this two-argument form, Channelid stays Nothing.
    ''' </summary>
    Public Sub New(ByVal _ChannelNr As String, ByVal _CampaginId As String) 'UtenteOsservatore
        Me.Channelnr = _ChannelNr
        Me.Campaignid = _CampaginId
    End Sub

    ''' <summary>
    ''' This form also records the channel id; the arguments keep the same order as the two-argument
    ''' form, with channel id added last.
    ''' </summary>
    Public Sub New(_ChannelNr As String, _CampaginId As String, _channelid As String) 'UtenteOmCampaign
        Me.Channelnr = _ChannelNr
        Me.Campaignid = _CampaginId
        Me.Channelid = _channelid
    End Sub

#Region "Proprietà"

    Public Property Channelid As String
        Get
            Return Me._Channelid
        End Get
        Set(ByVal value As String)
            Me._Channelid = value
        End Set
    End Property

    ''' <summary>
    ''' Identifica univocamente un Utente PbxPeer 
    ''' </summary>
    Public Property Channelnr As String
        Get
            Return Me._Channelnr
        End Get
        Set(ByVal value As String)
            Me._Channelnr = value
        End Set
    End Property

    Public Property Campaignid As String
        Get
            Return Me._Campaignid
        End Get
        Set(ByVal value As String)
            Me._Campaignid = value
        End Set
    End Property


#End Region

End Class

End Namespace
