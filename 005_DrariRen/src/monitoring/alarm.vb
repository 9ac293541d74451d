Namespace monitoring
    ''' <summary>
    ''' One alarm as alarmsMgr lists it: when it came, its level (0 green, 1 yellow, 2 red: the
    ''' image index of the list), who raised it (owner) and its id there, its type and a text.
    ''' alarmsMgr finds an alarm again by owner and id.
    ''' </summary>
    Public Class alarm
        Public Property time As DateTime = Now
        Public Property level As Integer
        Public Property owner As String
        Public Property id As String
        Public Property type As String
        Public Property info As String
    End Class
End Namespace
