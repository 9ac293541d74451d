' Models weekly opening hours plus dated exceptions, and decides whether an instant falls in open
' time. businesshours keeps many schedules in a dictionary keyed by id, and serializableBH carries
' the header fields that businesshour inherits. A businesshour holds DayOfWeekSlot entries for
' weekdays and DayAndMonthSlot entries for day-month exceptions, each with TimeSlots. These are
' filled either through the add methods or by parsing BH and BH_EXE rows from XML. IsOpen checks
' exceptions before the weekday slot, and NextBusinessDay steps forward one day at a time, calling
' IsOpen on each candidate until one passes.
Imports DrariRen.utilities
Namespace [date]
Public Class businesshours
    Public Property collection As New Dictionary(Of String, businesshour)

    ''' <summary>
    ''' Getting an unknown key throws KeyNotFoundException. Setting a key adds the entry or replaces
    ''' the existing one, so unlike add it never fails on a duplicate.
    ''' </summary>
    Default Public Property item(ByVal key As String) As businesshour
        Get
            Return collection(key)
        End Get
        Set(ByVal Value As businesshour)
            collection(key) = Value
        End Set
    End Property

    Sub add(ByVal businesshour As businesshour)
        ' Dictionary.Add throws ArgumentException when a schedule with the same id is already
        ' stored.
        collection.Add(businesshour.id, businesshour)
    End Sub

    Sub remove(ByVal key As String)
        collection.Remove(key)
    End Sub

    ReadOnly Property count() As Integer
        Get
            Return collection.Count
        End Get
    End Property
    ''' <summary>
    ''' Scans every stored schedule comparing descrizione, not the key. It can therefore report a
    ''' match for a schedule whose id differs.
    ''' </summary>
    Function AlreadyExist(ByVal value As String) As Boolean
        For Each value2 As businesshour In collection.Values
            If (value2.descrizione = value) Then
                Return True
            End If
        Next

        Return False
    End Function

End Class
''' <summary>
''' Header fields of a schedule without any slots; businesshour inherits them and adds the slot
''' lists.
''' </summary>
Public Class serializableBH

    Public Property id As String
    Public Property enabled As Boolean
    Public Property trash As Boolean
    Public Property descrizione As String
    Public Property customer_id As Integer
    Public Property customer_name As String
    Public Property brancheid As Integer
    Public Property languageid As Integer

End Class
End Namespace

Namespace [date]


''' <summary>
''' Classe creata per eseguire operazioni su una o più busienes hour.
''' </summary>
''' <remarks></remarks>
Public Class businesshour
    Inherits serializableBH

    Public Property DayOfWeekSlotCollection As New List(Of DayOfWeekSlot)

    ''' <summary>
    ''' Exceptions are identified by day and month only, with no year, so IsOpen applies each one in
    ''' every year.
    ''' </summary>
    Public Property ExceptionSlotCollection As New List(Of DayAndMonthSlot)

#Region "Override Indexer"

    ''' <summary>
    ''' Returns the first weekly slot whose Day equals TranslateToWinValue of the given day. IsOpen
    ''' passes DayOfWeek + 1 here.
    ''' </summary>
    Default Public ReadOnly Property Day(DOW As DayOfWeek) As DayOfWeekSlot
        Get
            Return (From el In DayOfWeekSlotCollection
                   Where el.Day = TranslateToWinValue(DOW)
                   Select el)(0)
        End Get
    End Property

    Public Function ContainsException(data As String) As Boolean
        ' data is day-month text, so 25-12 looks for Day 25 and Month 12.
        Dim _data = Split(data, "-")
        Dim _exception = (From el As DayAndMonthSlot In Me.ExceptionSlotCollection
                         Where el.Day = _data(0) AndAlso el.Month = _data(1)
                         Select el)(0)
        If (_exception Is Nothing) Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

    ''' <summary>
    ''' inizializza la classe
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' inizializza la classe, con una bh 
    ''' </summary>
    ''' <param name="xmlBH"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal xmlBH As XElement)

        ' If OBJECTS or BHS is missing, Element returns Nothing and building the query throws. The
        ' catch leaves query as Nothing, so the BH part is skipped.
        Dim query As IEnumerable(Of XElement) = Nothing
        Try
            query =
               From el In xmlBH.Element("OBJECTS").Element("BHS").Descendants("BH")
                   Select el
        Catch ex As Exception
        End Try

        If query IsNot Nothing Then
            Dim once As Boolean = False
            ' Each BH element is one opening interval for one weekday. The header fields are read
            ' only from the first element.
            For Each el As XElement In query
                If Not once Then
                    once = True
                    id = (From element In el.Elements("id") Select element.Value)(0)
                    [descrizione] = (From element In el.Elements("descrizione") Select element.Value)(0)
                    [enabled] = (From element In el.Elements("enabled") Select element.Value)(0)
                    [trash] = (From element In el.Elements("trash") Select element.Value)(0)
                    [customer_id] = (From element In el.Elements("customerid") Select element.Value)(0)
                End If

                Dim dayNumber As Integer = (From element In el.Elements("day") Select element.Value)(0)

                ' A DayOfWeekSlot is created the first time a day number appears. Later rows for
                ' the same number add further intervals to that slot instead of creating another.
                If (From item In DayOfWeekSlotCollection Where item.Day = dayNumber).Count = 0 Then
                    addDayOfWeekSlot(CType(dayNumber, DayOfWeek))
                End If

                Using dow As DayOfWeekSlot = (From ts As DayOfWeekSlot In DayOfWeekSlotCollection
                                              Where ts.Day = TranslateToWinValue(dayNumber)
                                              Select ts)(0)
                    ' tstart and tstop are passed as the text read from the row. Two BH rows for
                    ' the same weekday give that day two intervals.
                    dow.AddTimeSlot((From element In el.Elements("tstart") Select element.Value)(0),
                           (From element In el.Elements("tstop") Select element.Value)(0))
                End Using
            Next
        End If

        ' Exceptions are read next from BH_EXE elements, with the same handling of missing
        ' elements as the BH part.
        query = Nothing
        Try
            query =
               From el In xmlBH.Element("OBJECTS").Element("BHS").Descendants("BH_EXE")
                   Select el
        Catch ex As Exception
        End Try
        If query IsNot Nothing Then
            For Each el As XElement In query
                ' The header is taken from the first exception row only when the BH rows left id
                ' unset. Here the description comes from descrizione_bh, and brancheid is read as
                ' well.
                If id = 0 Then
                    id = (From element In el.Elements("id") Select element.Value)(0)
                    [descrizione] = (From element In el.Elements("descrizione_bh") Select element.Value)(0)
                    [enabled] = (From element In el.Elements("enabled") Select element.Value)(0)
                    [trash] = (From element In el.Elements("trash") Select element.Value)(0)
                    [customer_id] = (From element In el.Elements("customerid") Select element.Value)(0)
                    [brancheid] = (From element In el.Elements("brancheid") Select element.Value)(0)
                End If

                Dim daymonth As String = (From element In el.Elements("data") Select element.Value)(0)
                ' data holds day-month, so 25-12 gives _data(0) = 25 and _data(1) = 12. An
                ' exception is created once per distinct day-month, and each row adds its interval
                ' to it.
                Dim _data As String() = Split(daymonth, "-")

                If (From item As DayAndMonthSlot In ExceptionSlotCollection
                    Where item.Day = _data(0) AndAlso item.Month = _data(1)
                    Select item).Count = 0 Then
                    ' The exception is created without start and stop. Its interval is then added
                    ' below by the same path used for later rows with that date.
                    AddException(daymonth, Nothing, Nothing, (From element In el.Elements("descrizione_bh") Select element.Value)(0))
                End If

                Dim tstart As String = (From element In el.Elements("tstart") Select element.Value)(0)
                Dim tstop As String = (From element In el.Elements("tstop") Select element.Value)(0)

                If tstart IsNot Nothing AndAlso tstop IsNot Nothing Then
                    Call (From item As DayAndMonthSlot In ExceptionSlotCollection
                                 Where item.Day = _data(0) AndAlso item.Month = _data(1)
                                 Select item)(0).AddTimeSlot(tstart, tstop)
                End If


            Next
        End If


    End Sub


    ''' <summary>
    ''' These constructors set only header fields and leave both slot lists empty.
    ''' </summary>
    Public Sub New(ByVal _id As Integer)
        id = _id
    End Sub

    Public Sub New(ByVal _id As Integer, ByVal _descrizione As String)
        id = _id
        descrizione = _descrizione
    End Sub

    Public Sub New(ByVal _id As Integer, ByVal _descrizione As String, ByVal _enabled As Boolean)
        id = _id
        descrizione = _descrizione
        enabled = _enabled
    End Sub

    Public Sub New(ByVal _id As Integer, ByVal _descrizione As String, ByVal _enabled As Boolean, ByVal _trash As Boolean)
        id = _id
        descrizione = _descrizione
        enabled = _enabled
        trash = _trash
    End Sub

    Public Sub New(ByVal _id As Integer, ByVal _descrizione As String, ByVal _enabled As Boolean, ByVal _trash As Boolean, ByVal _customerid As Integer)
        id = _id
        descrizione = _descrizione
        enabled = _enabled
        trash = _trash
        customer_id = _customerid
    End Sub

    Public Sub New(ByVal _id As Integer, ByVal _descrizione As String, ByVal _enabled As Boolean, ByVal _trash As Boolean, ByVal _customerid As Integer, ByVal _brancheid As Integer)
        id = _id
        descrizione = _descrizione
        enabled = _enabled
        trash = _trash
        customer_id = _customerid
        brancheid = _brancheid
    End Sub

    ''' <summary>
    ''' Aggiunge uno DayofWeeek alla bh, accetta un DayOfWeekSlot
    ''' </summary>
    ''' <param name="DayOfWeekSlot"></param>
    ''' <remarks></remarks>
    Public Sub addDayOfWeekSlot(ByVal DayOfWeekSlot As DayOfWeekSlot)
        DayOfWeekSlotCollection.Add(DayOfWeekSlot)
    End Sub

    ''' <summary>
    ''' Aggiunge uno DayofWeeek a la bh, accetta i valori convertiti in integer dello enumeratore dayofweek 1-7
    ''' </summary>
    ''' <param name="newday"></param>
    ''' <remarks></remarks>
    Public Sub addDayOfWeekSlot(ByVal newday As DayOfWeek)
        ' Creates an empty weekly slot for the day. addRealDayOfWeekSlot differs only in passing
        ' True as the second constructor argument.
        DayOfWeekSlotCollection.Add(New DayOfWeekSlot(newday, False))
    End Sub

    Public Sub addRealDayOfWeekSlot(ByVal newday As DayOfWeek)
        DayOfWeekSlotCollection.Add(New DayOfWeekSlot(newday, True))
    End Sub


    ''' <summary>
    ''' rimuove un dayofweek 
    ''' </summary>
    ''' <param name="day"></param>
    ''' <remarks></remarks>
    Public Sub RemoveDayOfWeekSlot(ByVal day As DayOfWeek)
        ' Only the first slot with that Day is removed, and nothing happens when none matches.
        Dim dow As DayOfWeekSlot = (From item As DayOfWeekSlot In DayOfWeekSlotCollection
                                    Where item.Day = day
           Select item).FirstOrDefault()
        If dow IsNot Nothing Then
            DayOfWeekSlotCollection.Remove(dow)
        End If
    End Sub

    Public Function ContainDayOfweek(ByVal dayOfWeek As DayOfWeek) As Boolean
        If (Aggregate dow In DayOfWeekSlotCollection
                Where dow.Day = dayOfWeek
                Into Count) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Aggiunge uno timeslot a la dayofweek, accetta i valori convertiti in integer dello enumeratore dayofweek 1-7
    ''' </summary>
    ''' <param name="start"></param>
    ''' <param name="stop"></param>
    ''' <param name="day"></param>
    ''' <remarks></remarks>
    Public Sub addTimeSlotToDayOfweeek(ByVal start As String,
                                       ByVal [stop] As String, ByVal day As DayOfWeek)


        ' When no slot has this Day, exceptions.OutOfRangeException is raised with the day's
        ' number and nothing is added. Otherwise the interval goes to the slot returned by the
        ' default indexer Me(day).
        If (From dow In DayOfWeekSlotCollection
                Where dow.Day = day).FirstOrDefault() Is Nothing Then
            Throw New exceptions.OutOfRangeException(CInt(day))
        End If
        Me(day).TimeSlotCollection.Add(New TimeSlot(start, [stop]))
    End Sub


    ''' <summary>
    ''' Aggiunge uno timeslot a la dayofweek, accetta i valori convertiti in integer dello enumeratore dayofweek 1-7
    ''' </summary>
    ''' <param name="newtimeslot"></param>
    ''' <param name="day"></param>
    ''' <remarks></remarks>
    Public Sub addTimeSlotToDayOfweeek(ByVal newtimeslot As TimeSlot, ByVal day As DayOfWeek)
        ' Performs the same existence check, then adds the interval to the first slot whose Day
        ' equals day directly.
        If (From dow In DayOfWeekSlotCollection
                Where dow.Day = day).Count() = 0 Then
            Throw New exceptions.OutOfRangeException(CInt(day))
        End If
        Using ts As DayOfWeekSlot = (From dow In DayOfWeekSlotCollection
                Where dow.Day = day).FirstOrDefault()
            ts.AddTimeSlot(newtimeslot)
        End Using

    End Sub

    Public Sub AddException(ByVal DayAndMonthSlot As DayAndMonthSlot)
        Me.ExceptionSlotCollection.Add(DayAndMonthSlot)
    End Sub

    ''' <summary>
    ''' daymonth is day-month text as in the XML rows. start, stop and descrizione are handed to the
    ''' DayAndMonthSlot constructor as given.
    ''' </summary>
    Public Sub AddException(ByVal daymonth As String, Optional start As String = Nothing, Optional [stop] As String = Nothing, Optional descrizione As String = Nothing)
        Me.ExceptionSlotCollection.Add(New DayAndMonthSlot(daymonth, start, [stop], descrizione))
    End Sub


    ''' <summary>
    ''' Adds the interval to the first exception matching day and month. When none matches, the
    ''' error text is day-month, e.g. 25-12.
    ''' </summary>
    Public Sub AddTimeSlotToException(ByVal start As String, ByVal [stop] As String, ByVal day As Integer, ByVal month As Integer)
        Dim _exception = (From item As DayAndMonthSlot In ExceptionSlotCollection
                         Where item.Day = day AndAlso item.Month = month
                         Select item)(0)
        If _exception Is Nothing Then
            Throw New exceptions.OutOfRangeException(day & "-" & month)
        End If
        _exception.TimeSlotCollection.Add(New TimeSlot(start, [stop]))
    End Sub

    ''' <summary>
    ''' Works like the numeric overload but takes day-month text, which is split on the dash.
    ''' </summary>
    Public Sub AddTimeSlotToException(ByVal start As String, ByVal [stop] As String, ByVal data As String)
        Dim _data = Split(data, "-")
        Dim _exception = (From item As DayAndMonthSlot In ExceptionSlotCollection
                         Where item.Day = _data(0) AndAlso item.Month = _data(1)
                         Select item)(0)
        If _exception Is Nothing Then
            Throw New exceptions.OutOfRangeException(_data(0) & "-" & _data(1))
        End If
        _exception.TimeSlotCollection.Add(New TimeSlot(start, [stop]))
    End Sub

    ''' <summary>
    ''' verifica se esiste un exceotion, non implementa la verifica sello timeslot
    ''' </summary>
    ''' <param name="day"></param>
    ''' <param name="month"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ContainDayException(day As Integer, month As Integer) As Boolean
        If (Aggregate item As DayAndMonthSlot In ExceptionSlotCollection
                Where item.Day = day AndAlso item.Month = month
                Into Count()) > 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Looks only at the first exception for that day and month. It matches an interval when the
    ''' ToString forms of its tstart and tstop equal the given strings.
    ''' </summary>
    Public Function ContainDayException(day As Integer, month As Integer, start As String, [stop] As String) As Boolean
        If (Aggregate item As DayAndMonthSlot In ExceptionSlotCollection
                Where item.Day = day AndAlso item.Month = month
                Into Count()) = 0 Then
            Return False
        End If
        For Each ts As TimeSlot In (From item As DayAndMonthSlot In ExceptionSlotCollection
                        Where item.Day = day AndAlso item.Month = month
                        Select item)(0).TimeSlotCollection
            If ts.tstart.ToString = start AndAlso ts.tstop.ToString = [stop] Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' ritorna true se la bh è aperta, flase nel caso sia chiusa attualemnte o per eccezzione, 
    ''' controlla prima gli exceptionms se esiste un exception ritorna false
    ''' </summary>
    ''' <param name="time"></param>
    ''' <param name="timezone"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsOpen(time As DateTime, timezone As String) As Boolean

        ' The instant is first moved into the given zone, so the exception and weekday lookups use
        ' local month, day and time.
        time = globalization.timezone.ConvertTime(time, timezone)

        ' A disabled schedule reports open at every instant, before any exception or weekday slot
        ' is consulted.
        If enabled = False Then
            Return True
        End If

        Dim exception = (From el As DayAndMonthSlot In Me.ExceptionSlotCollection
                         Where el.Month = time.Month AndAlso el.Day = time.Day
                         Select el)(0)

        ' An exception closes the schedule only when the time lies inside it according to
        ' IsDateTimeBetween. Outside that, the weekday slot decides.
        If exception IsNot Nothing AndAlso exception.IsDateTimeBetween(time) Then
            Return False
        End If

        ' DayOfWeek counts Sunday as 0, so a Monday (1) is looked up as 2 and Saturday as 7.
        Dim day_of_week As DayOfWeekSlot = Day(time.DayOfWeek + 1)

        If day_of_week Is Nothing Then
            Return True
        End If

        ' The day reports open only when IsDateTimeBetween places the local time within its slots.
        If day_of_week.IsDateTimeBetween(time) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Searches forward from the calendar day after day for the first candidate that IsOpen
    ''' accepts, and returns it as a UTC instant.
    ''' </summary>
    Public ReadOnly Property NextBusinessDay(day As DateTime, timezone As String) As DateTime
        Get
            ' The days are counted in the zone's own calendar, and each candidate is handed on as
            ' the UTC instant of its local time.
            Dim zone = TimeZoneInfo.FindSystemTimeZoneById(timezone)
            Dim _day = TimeZoneInfo.ConvertTime(day, zone)
            Do
                ' Each pass moves to midnight of the next local date, so a Friday 18:00 input
                ' first tries Saturday.
                _day = DateAdd(DateInterval.Day, 1, _day.Date)
                ' Weekday entries without any TimeSlot are ignored, and el.Day is compared with
                ' DayOfWeek + 1.
                Dim slot As DayOfWeekSlot = (From el As DayOfWeekSlot In Me.DayOfWeekSlotCollection
                                     Where el.TimeSlotCollection.Count > 0 AndAlso el.Day = _day.DayOfWeek + 1
                                     Select el)(0)
                ' A day without slots adds no time: its midnight is the candidate.
                If slot IsNot Nothing Then _day = _day.Add(slot.Min)
                Dim candidate = TimeZoneInfo.ConvertTimeToUtc(DateTime.SpecifyKind(_day, DateTimeKind.Unspecified), zone)
                ' IsOpen converts the candidate back into the zone. A day whose exception covers
                ' that time, or whose slots exclude it, is passed over and the loop tries the
                ' following day.
                If IsOpen(candidate, timezone) Then
                    Return candidate
                End If
            Loop
        End Get
    End Property

End Class

End Namespace
