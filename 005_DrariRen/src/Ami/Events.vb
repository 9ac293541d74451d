Namespace Ami.Manager.[Event]

    ''' <summary>
    ''' An event the Asterisk manager sends ("Event: name" and its "Key: Value" lines). The connection
    ''' makes the class of the event's name and fills each property from the key of the same name
    ''' (case aside); an event with no class of its own comes as a plain ManagerEvent.
    ''' </summary>
    Public Class ManagerEvent
        Inherits EventArgs
        Public Property Channel As String
        Public Property UniqueId As String
    End Class

    ''' <summary>
    ''' Event Dial: SubEvent Begin when Channel starts to call Destination, End with DialStatus
    ''' (ANSWER, BUSY, NOANSWER, CANCEL, CONGESTION, CHANUNAVAIL) when the dial is over.
    ''' </summary>
    Public Class DialEvent
        Inherits ManagerEvent
        Public Property SubEvent As String
        Public Property Destination As String
        Public Property CallerIdNum As String
        Public Property DialString As String
        Public Property DialStatus As String
    End Class

    ''' <summary>Event Bridge: two channels are joined.</summary>
    Public Class BridgeEvent
        Inherits ManagerEvent
        Public Property Channel1 As String
        Public Property Channel2 As String
        Public Property CallerId1 As String
        Public Property CallerId2 As String
    End Class

    ''' <summary>Event Hangup; Cause is the Q.850 number as text.</summary>
    Public Class HangupEvent
        Inherits ManagerEvent
        Public Property CallerIdNum As String
        Public Property CallerId As String
        Public Property Cause As String
    End Class

    ''' <summary>Event MeetmeJoin: Channel entered conference room Meetme.</summary>
    Public Class MeetmeJoinEvent
        Inherits ManagerEvent
        Public Property Meetme As String
    End Class

    ''' <summary>Event Newstate; ChannelState is the number (4 ring, 5 ringing, 6 up).</summary>
    Public Class NewStateEvent
        Inherits ManagerEvent
        Public Property CallerIdNum As String
        Public Property ChannelState As String
    End Class

    ''' <summary>Event Status: one live channel, in answer to a StatusAction.</summary>
    Public Class StatusEvent
        Inherits ManagerEvent
        Public Property Context As String
        Public Property Extension As String
    End Class

    ''' <summary>Event StatusComplete: the last answer to a StatusAction.</summary>
    Public Class StatusCompleteEvent
        Inherits ManagerEvent
    End Class

    ''' <summary>Event Newexten: Channel runs Application at Context/Extension/Priority.</summary>
    Public Class NewExtenEvent
        Inherits ManagerEvent
        Public Property Application As String
        Public Property Context As String
        Public Property Extension As String
        Public Property Priority As String
    End Class

    ''' <summary>Event VarSet: a channel variable was set.</summary>
    Public Class VarSetEvent
        Inherits ManagerEvent
        Public Property Variable As String
        Public Property Value As String
    End Class

End Namespace
