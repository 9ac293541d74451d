' Builds the agent-join realtime event by wrapping the given agent in a User and keying the event
' by that agent's id.
Namespace Realtime
Public Class AgentJoin
    Inherits Base

    ''' <summary>
    ''' agent referring the connection event
    ''' </summary>
    Public Property agent As User

    Sub New(ByVal _agent As DrariRen.objects.UserBase)
        agent = New User(_agent)
        [event] = [Event].AGENTJOIN
        objectid = agent.id
    End Sub

    Sub New()

    End Sub

End Class
End Namespace
