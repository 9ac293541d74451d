' Defines the event objects raised by the ACD layer, each an EventArgs subclass of base. Every
' non-default constructor fills the shared interfaceID and stamps eventCode, so a handler can
' switch on eventCode instead of testing types. Both bridge classes share BRIDGE, so for those the
' runtime type still has to be checked. Parameterless constructors leave every property unset and
' eventCode at NONE, so callers using them must set the code themselves.
Option Strict Off
Imports DrariRen.objects
Imports DrariRen.Ami

Namespace ACD.events

    ''' <summary>
    ''' MustInherit, so only the concrete events below can be created; eventCode is the field
    ''' handlers read to tell them apart.
    ''' </summary>
    Public MustInherit Class base
        Inherits EventArgs

        Public Property interfaceID As String
        Public Property uniqueid As String
        ''' <summary>
        ''' Codes 20000 to 20040 describe channel and call activity, and 20100 to 20101 the
        ''' connection itself; NONE is the value 0 that any event keeps when no constructor assigns
        ''' a code.
        ''' </summary>
        Public Enum codes
            NONE = 0
            ZOMBIE_JOIN = 20000
            STATION_MEET = 20001
            TRUNK___MEET = 20002
            NEW_STATE = 20010
            HANGUP = 20020
            BRIDGE = 20030
            NEW_EXTEN = 20040
            CONN_LOST = 20100
            CONN_RECONN = 20101

        End Enum
        Public Property eventCode As codes
    End Class

    Public Class ZombieJoinEvent
        Inherits base
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Most identifying arguments are plain strings, and _zombieChannelnr comes before
        ''' _joinedchannelNr here, so passing them in the wrong order still compiles and silently
        ''' swaps the two properties.
        ''' </summary>
        Public Sub New(_interfaceID As String, _channeldID As String, _zombieChannelnr As String, _joinedchannelNr As String, _joinedChannelId As String, _joinedChannelType As ChannelType, _uniqueid As String)
            Me.interfaceID = _interfaceID
            Me.channelid = _channeldID
            Me.joinedChannelNr = _joinedchannelNr
            Me.zombieChannelnr = _zombieChannelnr
            Me.joinedChannelType = _joinedChannelType
            Me.joinedChannelID = _joinedChannelId
            Me.eventCode = codes.ZOMBIE_JOIN
            Me.uniqueid = _uniqueid
        End Sub
        Public Property joinedChannelNr As String
        Public Property joinedChannelID As String
        Public Property zombieChannelnr As String
        Public Property joinedChannelType As ChannelType
        Public Property channelid As String
    End Class

    Public Class MeetMeEvent
        Inherits base
        Public Sub New()

        End Sub

        Public Sub New(_interfaceID As String, _lineid As String, _channeltype As ChannelType, _roomid As String, _uniqueid As String)
            Me.interfaceID = _interfaceID
            Me.lineid = _lineid
            ' Only Station and Trunk map to a code; any other ChannelType leaves eventCode at
            ' NONE, so handlers filtering on STATION_MEET or TRUNK___MEET will not see such an
            ' event.
            If _channeltype = ACD.ChannelType.Station Then
                Me.eventCode = codes.STATION_MEET
            ElseIf _channeltype = ACD.ChannelType.Trunk Then
                Me.eventCode = codes.TRUNK___MEET
            End If
            Me.uniqueid = _uniqueid
            Me.roomid = _roomid

        End Sub
        Public Property lineid As String
        Public Property roomid As String

    End Class

    Public Class NewStateEvent
        Inherits base
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Shorter form for when only the channel id is known: ChannelNr stays Nothing and
        ''' ChannelType keeps its enum default, so handlers must not rely on either after this
        ''' constructor.
        ''' </summary>
        Public Sub New(_interfaceID As String, _channeldID As String, _state As line.status, _uniqueid As String)
            Me.interfaceID = _interfaceID
            Me.channelid = _channeldID
            Me.state = _state
            Me.eventCode = codes.NEW_STATE
            Me.uniqueid = _uniqueid
        End Sub
        Public Sub New(_interfaceID As String, _channeldID As String, _channelNr As String, _state As line.status, _channeltype As ChannelType, _uniqueId As String)
            Me.interfaceID = _interfaceID
            Me.channelid = _channeldID
            Me.state = _state
            Me.ChannelNr = _channelNr
            Me.eventCode = codes.NEW_STATE
            Me.ChannelType = _channeltype
            Me.uniqueid = _uniqueId
        End Sub

        Public Property channelid As String
        Public Property ChannelType As ACD.ChannelType
        Public Property ChannelNr As String
        Public Property state As line.status
    End Class

    Public Class NewExtenEvent
        Inherits base
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Context, extension, priority and application are stored exactly as given; priority stays
        ''' a string, so any ordering comparison on it is textual rather than numeric.
        ''' </summary>
        Public Sub New(_interfaceID As String, _channeldID As String, _channelNr As String, _application As String, _context As String, _extention As String, _priority As String, _channeltype As ChannelType, _uniqueId As String)
            Me.interfaceID = _interfaceID
            Me.channelid = _channeldID
            Me.application = _application
            Me.ChannelNr = _channelNr
            Me.eventCode = codes.NEW_EXTEN
            Me.ChannelType = _channeltype
            Me.uniqueid = _uniqueId
            Me.context = _context
            Me.extension = _extention
            Me.priority = _priority
        End Sub

        Public Property channelid As String
        Public Property ChannelType As ACD.ChannelType
        Public Property ChannelNr As String
        Public Property application As String
        Public Property context As String
        Public Property extension As String
        Public Property priority As String
    End Class

    Public Class HangUpEvent
        Inherits base
        Public Sub New()

        End Sub
        ''' <summary>
        ''' The three overloads differ only in what they fill: this one sets hangupcause, the next
        ''' also sets CalledNumber, and the last omits the cause. CalledNumber is Nothing unless the
        ''' nine-argument overload is used.
        ''' </summary>
        Public Sub New(_interfaceID As String, _channeldID As String, _channelNr As String, _channelType As ChannelType, _callResult As line.CallResults, _hangupcause As HangupCause, mode As Mode, _uniqueId As String)
            Me.interfaceID = _interfaceID
            Me.channelid = _channeldID
            Me.callResult = _callResult
            Me.ChannelNr = _channelNr
            Me.ChannelType = _channelType
            Me.hangupcause = _hangupcause
            Me.eventCode = codes.HANGUP
            Me.hangupMode = mode
            Me.uniqueid = _uniqueId
        End Sub
        Public Sub New(_interfaceID As String, _channeldID As String, _channelNr As String, _channelType As ChannelType, _callResult As line.CallResults, _hangupcause As HangupCause, mode As Mode, _uniqueId As String, _CalledNumber As String)
            Me.interfaceID = _interfaceID
            Me.channelid = _channeldID
            Me.callResult = _callResult
            Me.ChannelNr = _channelNr
            Me.ChannelType = _channelType
            Me.hangupcause = _hangupcause
            Me.eventCode = codes.HANGUP
            Me.hangupMode = mode
            Me.uniqueid = _uniqueId
            Me.CalledNumber = _CalledNumber
        End Sub

        Public Sub New(_interfaceID As String, _channeldID As String, _channelNr As String, _channelType As ChannelType, _callResult As line.CallResults, mode As Mode, _uniqueId As String)
            Me.interfaceID = _interfaceID
            Me.channelid = _channeldID
            Me.callResult = _callResult
            Me.ChannelNr = _channelNr
            Me.ChannelType = _channelType
            Me.eventCode = codes.HANGUP
            Me.hangupMode = mode
            Me.uniqueid = _uniqueId
        End Sub

        ''' <summary>
        ''' Separates a real hang-up from the end of a dial attempt; both carry eventCode HANGUP, so
        ''' this field is the only way to tell them apart.
        ''' </summary>
        Public Enum Mode
            HANGUP = 0
            DIAL_END = 1
        End Enum
        Public Property channelid As String
        Public Property ChannelType As ACD.ChannelType
        Public Property ChannelNr As String
        Public Property hangupMode As Mode
        Public Property callResult As line.CallResults
        ''' <summary>
        ''' The initializer runs before any constructor body, so overloads that pass a cause
        ''' overwrite it, while the seven-argument overload leaves it at NONE.
        ''' </summary>
        Public Property hangupcause As HangupCause = HangupCause.NONE
        Public Property CalledNumber As String

    End Class

    Public Class ConnectionLostEvent
        Inherits base
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Carries only the interface id; uniqueid stays Nothing for this event.
        ''' </summary>
        Public Sub New(_interfaceID As String)
            Me.interfaceID = _interfaceID
            Me.eventCode = codes.CONN_LOST
        End Sub
    End Class

    Public Class Station_Zombie_BridgeEvent
        Inherits base

        Public Sub New()

        End Sub

        ''' <summary>
        ''' BRIDGE is shared with Trunk_Station_BridgeEvent, so a handler must check the runtime
        ''' type to know which pair of channels was joined.
        ''' </summary>
        Public Sub New(_interfaceID As String, _zombiechannelid As String, _zombiechannelnr As String, _stationchannelid As String, _stationchannelnr As String)
            Me.interfaceID = _interfaceID
            Me.eventCode = codes.BRIDGE
            Me.zombiechannelid = _zombiechannelid
            Me.zombiechannelnr = _zombiechannelnr
            Me.stationchannelid = _stationchannelid
            Me.stationchannelnr = _stationchannelnr
        End Sub
        Public Property zombiechannelid As String
        Public Property zombiechannelnr As String
        Public Property stationchannelid As String
        Public Property stationchannelnr As String
    End Class
    Public Class Trunk_Station_BridgeEvent
        Inherits base

        Public Sub New()

        End Sub

        ''' <summary>
        ''' The trunk side is identified here by trunkID, unlike the zombie variant, which carries a
        ''' channel number in zombiechannelnr.
        ''' </summary>
        Public Sub New(_interfaceID As String, _trunkchannelid As String, _trunkID As String, _stationchannelid As String, _stationchannelnr As String)
            Me.interfaceID = _interfaceID
            Me.eventCode = codes.BRIDGE
            Me.trunkchannelid = _trunkchannelid
            Me.trunkID = _trunkID
            Me.stationchannelid = _stationchannelid
            Me.stationchannelnr = _stationchannelnr
        End Sub
        Public Property trunkchannelid As String
        Public Property trunkID As String
        Public Property stationchannelid As String
        Public Property stationchannelnr As String
    End Class

End Namespace
