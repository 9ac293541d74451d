' Models an inclusive time-of-day interval and tests times against it. Both constructors reject a
' start later than the stop, so a slot cannot wrap past midnight, and each bound is also stored as
' whole seconds.
Imports DrariRen.Exceptions

Namespace [date]
Public Class TimeSlot

    Property tstart As TimeSpan
    Property tstop As TimeSpan
    Property tstartduration As Integer
    Property tstopduration As Integer


    Public Sub New()
    End Sub

    Public Sub New(start As TimeSpan, [stop] As TimeSpan)
        tstart = start
        tstop = [stop]
        ' Holds whole seconds since midnight, so 08:30:00 gives 30600.
        tstartduration = tstart.TotalSeconds
        tstopduration = tstop.TotalSeconds

        If tstart.CompareTo(tstop) > 0 Then
            Throw New InvalidValueException("start non puo essere > stop")
        End If
    End Sub
    Public Sub New(start As String, [stop] As String)
        ' Strings must pass IsDate and then split into three colon parts, "hh:mm:ss". A value like
        ' "08:30" can pass IsDate but has no third part, so indexing it throws.
        If Not IsDate(start) OrElse Not IsDate([stop]) Then
            Throw New InvalidCastException
        End If

        Dim arry_start() As String = Split(start, ":")
        Dim arry_stop() As String = Split([stop], ":")

        Dim hs As Integer = arry_start(0)
        Dim ms As Integer = arry_start(1)
        Dim ss As Integer = arry_start(2)
        Dim he As Integer = arry_stop(0)
        Dim me_ As Integer = arry_stop(1)
        Dim se As Integer = arry_stop(2)
        tstart = New TimeSpan(hs, ms, ss)
        tstop = New TimeSpan(he, me_, se)
        tstartduration = tstart.TotalSeconds
        tstopduration = tstop.TotalSeconds
        If tstart.CompareTo(tstop) > 0 Then
            Throw New InvalidValueException("start non puo essere > stop")
        End If
    End Sub


    Public Function isbetween(timeToCheck As TimeSpan)

        ' Both ends are inclusive, so a slot 09:00:00-18:00:00 accepts 18:00:00 exactly.
        If tstart.CompareTo(timeToCheck) <= 0 AndAlso
          tstop.CompareTo(timeToCheck) >= 0 Then
            Return True
        End If

        Return False
    End Function
    Public Function isbetween(timeToCheck As String)
        If Not IsDate(timeToCheck) Then
            Throw New InvalidCastException
        End If
        Dim arry_time() As String = Split(timeToCheck, ":")
        ' Only hours and minutes are read, and seconds are forced to zero, so "17:59" is checked
        ' as 17:59:00.
        Return isbetween(New TimeSpan(arry_time(0), arry_time(1), 0))
    End Function
End Class

End Namespace
