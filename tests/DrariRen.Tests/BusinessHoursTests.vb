Imports DrariRen.[date]
Imports DrariRen.exceptions
Imports Xunit

' Business hours (R14): a schedule from the OBJECTS/BHS XML, IsOpen, NextBusinessDay, the collection.
Public Class BusinessHoursTests
    ' Monday (2) to Friday (6) 09-13 and 14-18; 8 and 25 December closed all day, 24 December from 14 to 18.
    Private Shared Function Schedule() As XElement
        ' The query pairs each of the five day numbers 2 to 6 with both slots, which gives ten BH
        ' rows that all carry id 5. The constructor must group them by day, because the test
        ' expects five day entries with two slots each.
        Dim rows = From d In Enumerable.Range(2, 5), s In {({"09:00:00", "13:00:00"}), ({"14:00:00", "18:00:00"})}
                   Select <BH><id>5</id><descrizione>Sede</descrizione><enabled>true</enabled><trash>false</trash>
                              <customerid>77</customerid><day><%= d %></day><tstart><%= s(0) %></tstart><tstop><%= s(1) %></tstop></BH>
        Return <data><OBJECTS><BHS>
                   <%= rows %>
                   <BH_EXE><id>5</id><descrizione_bh>Immacolata</descrizione_bh><data>8-12</data></BH_EXE>
                   <BH_EXE><id>5</id><descrizione_bh>Vigilia</descrizione_bh><data>24-12</data><tstart>14:00:00</tstart><tstop>18:00:00</tstop></BH_EXE>
                   <BH_EXE><id>5</id><descrizione_bh>Natale</descrizione_bh><data>25-12</data></BH_EXE>
               </BHS></OBJECTS></data>
    End Function

    ''' <summary>
    ''' Every test instant falls in December 2026 and is given in UTC. The time zone passed to
    ''' IsOpen as an IANA id decides which local day and hour the schedule is checked against.
    ''' </summary>
    Private Shared Function Utc(day As Integer, hour As Integer, Optional minute As Integer = 0) As DateTime
        Return New DateTime(2026, 12, day, hour, minute, 0, DateTimeKind.Utc)
    End Function

    <Fact>
    Public Sub LoadsFromXmlAndIsOpenOnlyInsideItsSlots()
        Dim bh As New businesshour(Schedule())
        Assert.Equal({"5", "Sede", "77"}, {bh.id, bh.descrizione, CStr(bh.customer_id)})
        Assert.True(bh.enabled)
        Assert.Equal(5, bh.DayOfWeekSlotCollection.Count)
        ' The indexer takes the same day number as the XML day element, so day 2 is the group that
        ' holds both Monday slots.
        Assert.Equal(2, bh(CType(2, DayOfWeek)).TimeSlotCollection.Count)
        Assert.Equal({"Immacolata", "Vigilia", "Natale"}, bh.ExceptionSlotCollection.Select(Function(e) e.descrizione))
        ' Monday 7 December.
        Assert.True(bh.IsOpen(Utc(7, 10), "UTC"))
        ' 13:30 falls in the gap between the 09-13 and 14-18 slots, so a weekday with slots is
        ' closed outside them.
        Assert.False(bh.IsOpen(Utc(7, 13, 30), "UTC"))
        Assert.True(bh.IsOpen(Utc(7, 15), "UTC"))
        Assert.False(bh.IsOpen(Utc(7, 19), "UTC"))
    End Sub

    <Fact>
    Public Sub ExceptionsTimeZonesAndDisabledSchedules()
        Dim bh As New businesshour(Schedule())
        ' 8 December is a Tuesday and has weekday slots, but its exception has no tstart or tstop,
        ' so the whole day is closed.
        Assert.False(bh.IsOpen(Utc(8, 10), "UTC"))
        ' 24 December 2026 is a Thursday. At 10:00 the ordinary 09-13 slot applies, so the
        ' exception's 14-18 window does not close the whole day.
        Assert.True(bh.IsOpen(Utc(24, 10), "UTC"))
        ' 15:00 lies inside the exception's 14-18 window and is refused, even though the weekday
        ' slots would allow it.
        Assert.False(bh.IsOpen(Utc(24, 15), "UTC"))
        Assert.False(bh.IsOpen(Utc(25, 10), "UTC"))
        ' A weekday without slots is not restricted (Saturday 12 December).
        Assert.True(bh.IsOpen(Utc(12, 3), "UTC"))
        ' 01:00 UTC is 10:00 in Tokyo; 01:00 UTC on the 8th is still Monday the 7th, 17:00, in Los Angeles.
        Assert.False(bh.IsOpen(Utc(7, 1), "UTC"))
        ' Tokyo is UTC+9, so 01:00 UTC becomes 10:00 on Monday the 7th, inside the 09-13 slot.
        Assert.True(bh.IsOpen(Utc(7, 1), "Asia/Tokyo"))
        ' Los Angeles is UTC-8 in December, so 01:00 UTC on the 8th becomes 17:00 on the 7th,
        ' inside 14-18, and the 8th's exception does not apply.
        Assert.True(bh.IsOpen(Utc(8, 1), "America/Los_Angeles"))
        ' 01:00 UTC on the 25th is 10:00 on the 25th in Tokyo, so the local date lands on the
        ' Natale exception and the check fails.
        Assert.False(bh.IsOpen(Utc(25, 1), "Asia/Tokyo"))
        bh.enabled = False
        ' With enabled False, the schedule no longer restricts anything, even on a closed
        ' exception day.
        Assert.True(bh.IsOpen(Utc(25, 10), "UTC"))
    End Sub

    <Fact>
    Public Sub NextBusinessDaySkipsAClosedDayToItsFirstSlot()
        Dim bh As New businesshour(Schedule())
        ' From Monday the 7th it skips Tuesday the 8th, which is closed by its exception, and
        ' answers with the start of Wednesday the 9th's first slot, 09:00, given in UTC.
        Assert.Equal(Utc(9, 9), bh.NextBusinessDay(Utc(7, 11), "UTC"))
        ' Saturday has no slots, so IsOpen leaves its midnight unrestricted.
        Assert.Equal(Utc(12, 0), bh.NextBusinessDay(Utc(11, 11), "UTC"))
        ' 09:00 in New York is 14:00 UTC.
        Assert.Equal(Utc(9, 14), bh.NextBusinessDay(Utc(7, 11), "America/New_York"))
    End Sub

    <Fact>
    Public Sub SlotsGoToTheirOwnDayOrExceptionElseOutOfRange()
        ' This schedule is built by hand from an id, a description and the enabled flag instead of
        ' XML, so it starts with no days and no exceptions.
        Dim bh As New businesshour(1, "Filiale", True)
        bh.addDayOfWeekSlot(CType(2, DayOfWeek))
        bh.addDayOfWeekSlot(CType(4, DayOfWeek))
        ' Time slots come in two overloads: a pair of time strings, or a ready TimeSlot. Both
        ' attach only to a day that was already added.
        bh.addTimeSlotToDayOfweeek("09:00:00", "12:00:00", CType(4, DayOfWeek))
        bh.addTimeSlotToDayOfweeek(New TimeSlot("15:00:00", "16:00:00"), CType(4, DayOfWeek))
        Assert.Equal(2, bh(CType(4, DayOfWeek)).TimeSlotCollection.Count)
        Assert.Empty(bh(CType(2, DayOfWeek)).TimeSlotCollection)
        ' Day 3 was never added with addDayOfWeekSlot, so a slot for it raises OutOfRangeException
        ' instead of creating the day.
        Assert.Throws(Of OutOfRangeException)(Sub() bh.addTimeSlotToDayOfweeek("09:00:00", "12:00:00", CType(3, DayOfWeek)))

        ' Exception keys use the same day-month form as the XML data element, so "1-5" matches
        ' ContainDayException(1, 5, ...) with the day first.
        bh.AddException("1-5")
        bh.AddTimeSlotToException("08:00:00", "10:00:00", "1-5")
        Assert.True(bh.ContainDayException(1, 5, "08:00:00", "10:00:00"))
        ' No exception exists for day 2 of month 6, so adding a slot to it raises an error, just
        ' as it does for a missing weekday.
        Assert.Throws(Of OutOfRangeException)(Sub() bh.AddTimeSlotToException("08:00:00", "10:00:00", 2, 6))
        ' A slot whose start comes after its stop is rejected when it is built.
        Assert.Throws(Of InvalidValueException)(Function() New TimeSlot("18:00:00", "09:00:00"))
    End Sub

    <Fact>
    Public Sub CollectionKeepsSchedulesByIdAndFindsThemByName()
        Dim all As New businesshours
        all.add(New businesshour(5, "Sede"))
        all.add(New businesshour(6, "Filiale"))
        ' The collection is keyed by id, so a second schedule with id 5 raises ArgumentException
        ' even though its description differs.
        Assert.Throws(Of ArgumentException)(Sub() all.add(New businesshour(5, "Altra")))
        Assert.Equal("Filiale", all("6").descrizione)
        ' AlreadyExist compares descriptions, not ids, so "Sede" is found and "5" is not.
        Assert.True(all.AlreadyExist("Sede"))
        Assert.False(all.AlreadyExist("5"))
        all.remove("5")
        Assert.Equal(1, all.count)
        ' After remove, the id indexer raises KeyNotFoundException instead of returning Nothing.
        Assert.Throws(Of KeyNotFoundException)(Function() all("5"))
    End Sub
End Class
