Namespace ACD

    ''' <summary>
    ''' Kind of channel a line or an event stands for. NONE (0) is the unset value. getchanneltype
    ''' hands Asterisk's Bridge (6) and AsyncGoto (7) channels over by number, so those numbers are
    ''' the result service and the redirected channel. A station is a SIP channel, so SIP and
    ''' Station share a value.
    ''' </summary>
    Public Enum ChannelType
        NONE = 0
        Local = 1
        Station = 2
        SIP = 2
        Trunk = 3
        AGENT = 4
        ResultService = 6
        Redirected = 7
    End Enum

    ''' <summary>
    ''' Handler of the call-center events (events.base and its heirs) a line or the interface raises.
    ''' </summary>
    Public Delegate Sub DlgEvents(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Hangup cause of a channel: the ITU-T Q.850 number Asterisk sends as text (16 normal
    ''' clearing, 17 busy, 19 no answer ...), parsed into this type by its number. NONE (0) stands
    ''' for no cause given.
    ''' </summary>
    Public Enum HangupCause
        NONE = 0
    End Enum

End Namespace
