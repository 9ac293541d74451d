Imports System.ComponentModel

Namespace objects
    ''' <summary>
    ''' An agent logged in at a station. A change of stato, campaign_id or phonestatus is handed to
    ''' the registry (users) through the delegates it wires in Add; stato also raises
    ''' PropertyChanged, so a bound grid sees it.
    ''' </summary>
    Public Class User
        Inherits UserBase
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' How a station is held by the server (messages.LockStation).
        ''' </summary>
        Public Enum Lock
            UNLOCKED = 0
            LOCKED = 1
        End Enum

        Friend Delegate Sub DlgStatusChanged(station As String, newStatus As Status, id As String, campaignid As String, avg As Double, totcalls As Integer, connectedWith As String, avg5 As Double, avg10 As Double)
        Friend Delegate Sub DlgCampaignChanged(station As String, new_campaign_id As String, new_campaign_name As String, old_campaign_id As String, old_campaign_name As String, isready As Boolean)
        Friend Delegate Sub DlgPhoneRegisterd(station As String, loginID As String, sockethandle As String, PatternDenied As List(Of String), userid As String)
        Friend Property DelegateStatusChanged As DlgStatusChanged
        Friend Property DelegateCampaignChanged As DlgCampaignChanged
        Friend Property DelegatePhoneRegisterd As DlgPhoneRegisterd

        Public Property login As String
        Public Property name As String
        Public Property surname As String
        Public Property station As String
        Public Property sockethandle As String
        Public Property customer_id As String
        Public Property customer_name As String
        Public Property group_id As Integer
        Public Property campaign_name As String
        ''' <summary>
        ''' Socket handles of the realtime clients that watch this agent.
        ''' </summary>
        Public Property Followers As New List(Of String)
        Public Property TotCalls As Integer
        Public Property AvgReady As Double
        Public Property AvgTalk As Double
        Public Property AvgWac As Double
        Public Property avg5 As Double
        Public Property avg10 As Double
        ''' <summary>
        ''' Number the agent is talking with, sent with the TALKING status.
        ''' </summary>
        Public Property connectedWith As String
        Public Property PatternDenied As List(Of String)

        Private _stato As Status = Status.NONE
        ''' <summary>
        ''' Only a real change is reported: first PropertyChanged, then the registry.
        ''' </summary>
        Public Property stato As Status
            Get
                Return _stato
            End Get
            Set(value As Status)
                If value = _stato Then Return
                _stato = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("stato"))
                If DelegateStatusChanged IsNot Nothing Then
                    DelegateStatusChanged.Invoke(station, value, id, campaign_id, AvgReady, TotCalls, connectedWith, avg5, avg10)
                End If
            End Set
        End Property

        Private _campaign_id As String
        Private _campaign_name_of_id As String
        ''' <summary>
        ''' Set campaign_name first: the change carries campaign_name as the new name and the name
        ''' that was current with the previous campaign as the old one.
        ''' </summary>
        Public Property campaign_id As String
            Get
                Return _campaign_id
            End Get
            Set(value As String)
                If value = _campaign_id Then Return
                Dim old_id As String = _campaign_id
                Dim old_name As String = _campaign_name_of_id
                _campaign_id = value
                _campaign_name_of_id = campaign_name
                If DelegateCampaignChanged IsNot Nothing Then
                    DelegateCampaignChanged.Invoke(station, value, campaign_name, old_id, old_name, stato = Status.ready_auto OrElse stato = Status.ready_manual)
                End If
            End Set
        End Property

        Private _phonestatus As objects.station.PhoneStatus = objects.station.PhoneStatus.NONE
        ''' <summary>
        ''' Becoming REGISTERED tells the registry that the agent's phone is up.
        ''' </summary>
        Public Property phonestatus As objects.station.PhoneStatus
            Get
                Return _phonestatus
            End Get
            Set(value As objects.station.PhoneStatus)
                Dim changed As Boolean = value <> _phonestatus
                _phonestatus = value
                If changed AndAlso value = objects.station.PhoneStatus.REGISTERED AndAlso DelegatePhoneRegisterd IsNot Nothing Then
                    DelegatePhoneRegisterd.Invoke(station, login, sockethandle, PatternDenied, id)
                End If
            End Set
        End Property

        Public Function ToRealtime() As Realtime.User
            Return New Realtime.User(Me)
        End Function
    End Class
End Namespace
