Namespace objects
    ''' <summary>
    ''' An outbound campaign as the registry (campaigns) holds it. Each counter reports a change of
    ''' its value through DelegateIntChanged, which the registry turns into a Realtime.ChangedValue.
    ''' </summary>
    Public Class campaign
        Inherits DrariRen.base

        Public Delegate Sub DlgIntChanged(campaignid As String, newValue As Integer, ntfyrealtime As Boolean, [event] As Realtime.Event)
        Public Property DelegateIntChanged As DlgIntChanged
        Public Property DelegateCampaignAdded As campaigns.DlgCampaignAdded

        ''' <summary>
        ''' How a call result is treated: recalled after delay minutes, at most attempts times.
        ''' </summary>
        Public Class Calls_Treatments
            Public Property delay As Integer
            Public Property attempts As Integer
        End Class

        Public Property name As String
        Public Property enabled As Boolean
        Public Property isopen As Boolean
        Public Property boost As String
        Public Property PercCalls As String
        Public Property PercCallAuto As Boolean
        ''' <summary>
        ''' Socket handles of the realtime clients that follow this campaign.
        ''' </summary>
        Public Property Followers As New List(Of String)
        ''' <summary>
        ''' Ids of the agents working on this campaign.
        ''' </summary>
        Public Property Users As New List(Of String)
        ''' <summary>
        ''' Contacts loaded and waiting to be dialled.
        ''' </summary>
        Public Property CallList As New List(Of contact)

#Region "counters"
        Private _target, _progress_auto, _progress_manual, _connected_auto, _connected_manual, _agentsready, _callsqueued As Integer

        ''' <summary>
        ''' Stores the value; only a real change is reported.
        ''' </summary>
        Private Sub setcounter(ByRef field As Integer, value As Integer, [event] As Realtime.Event)
            If field = value Then Return
            field = value
            If DelegateIntChanged IsNot Nothing Then DelegateIntChanged.Invoke(id, value, True, [event])
        End Sub

        Public Property target As Integer
            Get
                Return _target
            End Get
            Set(value As Integer)
                setcounter(_target, value, Realtime.Event.CAMPAIGN_TARGET)
            End Set
        End Property
        Public Property progress_auto As Integer
            Get
                Return _progress_auto
            End Get
            Set(value As Integer)
                setcounter(_progress_auto, value, Realtime.Event.CAMPAIGN_PROGRESS_AUTO)
            End Set
        End Property
        Public Property progress_manual As Integer
            Get
                Return _progress_manual
            End Get
            Set(value As Integer)
                setcounter(_progress_manual, value, Realtime.Event.CAMPAIGN_PROGRESS_MANUAL)
            End Set
        End Property
        Public Property connected_auto As Integer
            Get
                Return _connected_auto
            End Get
            Set(value As Integer)
                setcounter(_connected_auto, value, Realtime.Event.CAMPAIGN_CONNECTED_AUTO)
            End Set
        End Property
        Public Property connected_manual As Integer
            Get
                Return _connected_manual
            End Get
            Set(value As Integer)
                setcounter(_connected_manual, value, Realtime.Event.CAMPAIGN_CONNECTED_MANUAL)
            End Set
        End Property
        Public Property agentsready As Integer
            Get
                Return _agentsready
            End Get
            Set(value As Integer)
                setcounter(_agentsready, value, Realtime.Event.AGENTSREADY)
            End Set
        End Property
        Public Property callsqueued As Integer
            Get
                Return _callsqueued
            End Get
            Set(value As Integer)
                setcounter(_callsqueued, value, Realtime.Event.CALLSQUEUED)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Drops the loaded contacts.
        ''' </summary>
        Public Sub unloadcontacts()
            CallList = New List(Of contact)
        End Sub

        ''' <summary>
        ''' Releases the loaded contacts so a new list can replace them.
        ''' </summary>
        Public Sub EreaseReplaceList()
            CallList = New List(Of contact)
        End Sub

        ''' <summary>
        ''' Back to a fresh start before a new list loader: no contacts, calls in progress and
        ''' connected counted from 0.
        ''' </summary>
        Public Sub reset()
            CallList.Clear()
            progress_auto = 0
            progress_manual = 0
            connected_auto = 0
            connected_manual = 0
        End Sub

        ''' <summary>
        ''' Detaches the registry and drops followers and contacts.
        ''' </summary>
        Public Overrides Sub Dispose()
            DelegateIntChanged = Nothing
            DelegateCampaignAdded = Nothing
            Followers.Clear()
            CallList.Clear()
            MyBase.Dispose()
        End Sub
    End Class
End Namespace
