' Holds a calendar day and month, parsed from a "day-month" string, plus an optional description
' and a list of time slots that narrow when on that date something applies. The constructors parse
' the date and can seed one slot. AddTimeSlot grows the list, and the between checks walk it with
' an early exit. An empty slot list means the whole day matches.
Namespace [date]
Public Class DayAndMonthSlot

    Property Day As Integer
    Property Month As Integer
    Property descrizione As String
    Property languageid As String
    Property TimeSlotCollection As New List(Of TimeSlot)

    Public Sub New()
    End Sub

    Public Sub New(newDayMonth As String)
        ' Expects "day-month", so "25-12" gives Day 25 and Month 12 through implicit conversion.
        ' Input without a dash has no second element, and indexing it throws.
        Dim daymonth() As String = Split(newDayMonth, "-")
        Day = daymonth(0)
        Month = daymonth(1)

    End Sub

    Public Sub New(newDayMonth As String, xdescrizione As String)
        Dim daymonth() As String = Split(newDayMonth, "-")
        Day = daymonth(0)
        Month = daymonth(1)
        descrizione = xdescrizione
    End Sub

    Public Sub New(newDayMonth As String, start As String, [stop] As String)
        Dim daymonth() As String = Split(newDayMonth, "-")
        Day = daymonth(0)
        Month = daymonth(1)
        ' A slot is added only when both bounds are given. Passing Nothing for either leaves the
        ' date open all day.
        If start IsNot Nothing AndAlso [stop] IsNot Nothing Then
            AddTimeSlot(start, [stop])
        End If
    End Sub

    Public Sub New(newDayMonth As String, start As String, [stop] As String, xdescrizione As String)
        Dim daymonth() As String = Split(newDayMonth, "-")
        Day = daymonth(0)
        Month = daymonth(1)
        descrizione = xdescrizione

        If start IsNot Nothing AndAlso [stop] IsNot Nothing Then
            AddTimeSlot(start, [stop])
        End If
    End Sub
    ''' <summary>
    ''' Every overload returns True, so the result carries no information.
    ''' </summary>
    Public Function AddTimeSlot(newtimeslot As TimeSlot) As Boolean
        TimeSlotCollection.Add(newtimeslot)
        Return True
    End Function
    Public Function AddTimeSlot(start As TimeSpan, [stop] As TimeSpan) As Boolean
        TimeSlotCollection.Add(New TimeSlot(start, [stop]))
        Return True
    End Function
    Public Function AddTimeSlot(start As String, [stop] As String) As Boolean
        TimeSlotCollection.Add(New TimeSlot(start, [stop]))
        Return True
    End Function
    ''' <summary>
    ''' Returns True when there are no slots, or when any slot contains the time.
    ''' </summary>
    Public Function IsTimeBetween(time As String) As Boolean
        If TimeSlotCollection.Count = 0 Then
            Return True
        End If
        For Each timeslot As TimeSlot In TimeSlotCollection
            If timeslot.isbetween(time) Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function IsTimeBetween(time As TimeSpan) As Boolean
        If TimeSlotCollection.Count = 0 Then
            Return True
        End If
        For Each timeslot As TimeSlot In TimeSlotCollection
            If timeslot.isbetween(time) Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function IsDateTimeBetween(time As Date) As Boolean

        ' The date must match first, so a slot for 25-12 rejects 24 December at any hour. The year
        ' is never compared.
        If time.Day <> Day OrElse time.Month <> Month Then
            Return False
        End If

        If TimeSlotCollection.Count = 0 Then
            Return True
        End If
        For Each timeslot As TimeSlot In TimeSlotCollection
            ' Only hours, minutes and seconds are compared, and milliseconds are dropped.
            If timeslot.isbetween(New TimeSpan(time.Hour, time.Minute, time.Second)) Then
                Return True
            End If
        Next
        Return False
    End Function
End Class


End Namespace
