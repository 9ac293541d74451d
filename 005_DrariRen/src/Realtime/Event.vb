' Names the realtime event kinds as an enumeration whose integer values come only from declaration
' order, starting at zero with NONE, which is also what an unset Event variable holds.
Imports Newtonsoft.Json

Namespace Realtime

    ''' <summary>
    ''' The brackets let the keyword Event serve as the type name.
    ''' </summary>
    Public Enum [Event]
        [NONE]
        AUTH
        RESULT
        KEEPALIVE
        REGISTER
        UNREGISTER
        CALLSDUMP
        AGENTSDUMP
        AGENTJOIN
        AGENTLEFT
        AGENTSTATUS
        CAMPAIGN_JOIN
        CAMPAIGN_LEFT
        CAMPAIGN_TARGET
        CAMPAIGN_PROGRESS_MANUAL
        CAMPAIGN_PROGRESS_AUTO
        CAMPAIGN_CONNECTED_MANUAL
        CAMPAIGN_CONNECTED_AUTO
        CAMPAIGN_CALL_LIST
        CLIENTLOST
        CAMPAIGN_OPEN
        AGENTSREADY
        CALLSMANAGED
        DOLOGOUT
        CALLSQUEUED
        CALLSANSWEREDPERDENTAGE
        CALLLISTSIZE
        GENERDUMP
        OPERDUMP_
        MAIL
        RECORD
        STOPRECORD
        USERINCAMPAIGN_CHANGED
        CREDIT
        ''' <summary>
        ''' DICT is 34; a member inserted anywhere above it shifts every later number, which matters
        ''' wherever these values are stored or sent as integers.
        ''' </summary>
        DICT
    End Enum

End Namespace
