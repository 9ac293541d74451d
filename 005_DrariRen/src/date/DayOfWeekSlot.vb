' Represents a day of the week with a list of time slots, used to test whether a time falls inside
' one of them. The constructor stores the day either as given or after conversion through
' utilities.TranslateToWinValue. Slots are added through AddTimeSlot and queried by IsTimeBetween,
' IsDateTimeBetween, Contain, and the Min and Max bounds. An empty slot list counts as open all
' day for the between checks, but as containing nothing for Contain.
Namespace [date]
Public Class DayOfWeekSlot
    Implements IDisposable

    Property Day As Integer
    Property TimeSlotCollection As New List(Of TimeSlot)

    Public Sub New()
    End Sub
    ''' <summary>
    ''' With donttranslate left at its default of False, newday is stored only after passing through
    ''' utilities.TranslateToWinValue. True stores it unchanged.
    ''' </summary>
    Public Sub New(newday As Integer, Optional ByVal donttranslate As Boolean = False)
        If donttranslate Then
            Me.Day = newday
        Else
            Me.Day = utilities.TranslateToWinValue(newday)
        End If
    End Sub

    ''' <summary>
    ''' Matches on equal start and stop only, so a caller can detect a duplicate before adding. The
    ''' duration fields are not compared.
    ''' </summary>
    Public Function Contain(timeslot As TimeSlot) As Boolean
        If TimeSlotCollection.Count = 0 Then
            Return False
        Else
            Return (From el As TimeSlot
                    In TimeSlotCollection
                    Where el.tstart = timeslot.tstart _
                    AndAlso el.tstop = timeslot.tstop
                    Select el).Count > 0
        End If

    End Function

    Public Sub AddTimeSlot(newtimeslot As TimeSlot)
        TimeSlotCollection.Add(newtimeslot)
    End Sub
    Public Sub AddTimeSlot(start As TimeSpan, [stop] As TimeSpan)
        TimeSlotCollection.Add(New TimeSlot(start, [stop]))
    End Sub
    Public Sub AddTimeSlot(start As String, [stop] As String)
        TimeSlotCollection.Add(New TimeSlot(start, [stop]))
    End Sub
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

    ''' <summary>
    ''' Only the time of day is checked against the slots. The date's day of the week is not
    ''' compared with Day.
    ''' </summary>
    Public Function IsDateTimeBetween(time As Date) As Boolean
        If TimeSlotCollection.Count = 0 Then
            Return True
        End If
        For Each timeslot As TimeSlot In TimeSlotCollection
            If timeslot.isbetween(New TimeSpan(time.Hour, time.Minute, time.Second)) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Gives the earliest start over all slots, so slots 08:00-12:00 and 14:00-18:00 give Min 08:00
    ''' and Max 18:00. With no slots, returning Nothing yields TimeSpan.Zero.
    ''' </summary>
    ReadOnly Property Min As TimeSpan
        Get
            If TimeSlotCollection.Count = 0 Then
                Return Nothing
            End If
            Return (From el As TimeSlot
                          In TimeSlotCollection.OrderBy(Function(el) el.tstart)
                    Select el).FirstOrDefault.tstart

        End Get
    End Property
    ReadOnly Property Max As TimeSpan
        Get
            If TimeSlotCollection.Count = 0 Then
                Return Nothing
            End If
            Return (From el As TimeSlot
                          In TimeSlotCollection.OrderByDescending(Function(el) el.tstop)
                    Select el).FirstOrDefault.tstop
        End Get
    End Property


#Region "IDisposable Support"
    ''' <summary>
    ''' Set on the first Dispose call. The disposing branch releases nothing, so disposing only
    ''' flips this flag.
    ''' </summary>
    Private disposedValue As Boolean ' Per rilevare chiamate ridondanti

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Questo codice è aggiunto da Visual Basic per implementare in modo corretto il modello Disposable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Non modificare questo codice. Inserire il codice di pulitura in Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
