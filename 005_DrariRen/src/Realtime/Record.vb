' Pairs a station with a START or STOP action. When only a station is given, action stays START,
' the enum's zero value.
Namespace Realtime
Public Class Record

    Enum Actions
        START
        [STOP]
    End Enum


    Property action As Actions
    Property station As String

    Sub New()

    End Sub

    Sub New(ByVal _station As String)
        station = _station
    End Sub

    Sub New(ByVal _action As Actions, ByVal _station As String)
        station = _station
        action = _action
    End Sub

End Class

End Namespace
