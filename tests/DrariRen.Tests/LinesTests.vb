Imports DrariRen.ACD
Imports DrariRen.objects
Imports Xunit

' The lines pool (R8): stations and trunks handed out, located, changed and freed.
Public Class LinesTests
    ''' <summary>
    ''' This list records change notices raised by the pool. It includes only those raised after
    ''' Pool sets the delegate, not the Add calls.
    ''' </summary>
    Private ReadOnly events As New List(Of EventArgs)

    Private Sub Noop(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Lines of type T are added under the given ids before DelegateEvents is set, so events start
    ''' out empty for each test.
    ''' </summary>
    Private Function Pool(Of T As {line, New})(p As lines, ParamArray ids As String()) As lines
        For Each id In ids
            p.Add(New T With {.id = id})
        Next
        p.DelegateEvents = Sub(s, e) events.Add(e)
        Return p
    End Function

    <Fact>
    Public Sub StationIsHandedOutFoundByChannelAndFreedThroughThePool()
        Dim p = Pool(Of station)(New stations, "101")
        ' The only station is handed out and marked INUSE, so a second request for a free line
        ' returns Nothing.
        Dim st = DirectCast(p.GetFree(line.owners.OM_MANUAL, AddressOf Noop, "7", "1", "appl"), station)
        Assert.Equal(line.status.INUSE, st.state)
        Assert.Null(p.GetFree(line.owners.OM_MANUAL, AddressOf Noop, "7", "1", "appl"))

        ' SetMultiple finds the line by its number, "101" here, and returns True. The server id
        ' "1" and channel id then key the channel map that GetByChannelID reads.
        Assert.True(p.SetMultiple("101", "SIP/101-0001", "555", "DAHDI/1-1", ChannelType.Trunk, line.status.CONNECTED, "1", "9", "7", line.owners.OM_MANUAL))
        Assert.Same(st, p.GetByChannelID("1", "SIP/101-0001"))
        ' A new channel id takes the old one's place in the map.
        Assert.True(p.SetMultiple("101", "SIP/101-0002", "555", "DAHDI/1-1", ChannelType.Trunk, line.status.CONNECTED, "1", "9", "7", line.owners.OM_MANUAL))
        ' After the second SetMultiple, the old channel id is no longer a key in the map.
        Assert.Null(p.GetByChannelID("1", "SIP/101-0001"))
        Assert.Same(st, p.GetByChannelID("1", "SIP/101-0002"))
        Assert.Same(st, p.GetByNumber("101"))
        ' Each change raises an OnChangeEvent carrying the new state and campaign, and the last
        ' one reflects this latest call.
        Dim changed = DirectCast(events.Last, lines.OnChangeEvent)
        Assert.Equal(line.status.CONNECTED, changed.state)
        Assert.Equal("9", changed.campaignid)

        st.applicationStatus = station.appStatus.BRIDGED
        ' reset returns True for a known number and frees the line. It also removes the line's
        ' channel from the map, so channelDictx becomes empty.
        Assert.True(p.reset("101"))
        ' The pool's reset runs the station's own clean-up too.
        Assert.Equal(station.appStatus.NONE, st.applicationStatus)
        Assert.Equal(1, st.attempts)
        Assert.Equal(line.status.FREE, st.state)
        Assert.Null(p.GetByChannelID("1", "SIP/101-0002"))
        Assert.Equal(0, p.channelDictx.Count)
        Assert.Equal(line.status.FREE, DirectCast(events.Last, lines.OnChangeEvent).state)
        ' An unknown number makes reset return False.
        Assert.False(p.reset("999"))
        Assert.Null(p.GetByNumber("999"))
    End Sub

    <Fact>
    Public Sub SetMultipleReportsTheContactItSets()
        Dim p = Pool(Of trunk)(New Trunks, "t1")
        Assert.Equal(ChannelType.Trunk, p.GetByNumber("t1").type)
        ' This overload takes the caller's contact id and campaign id as separate strings. The
        ' event carries the contact id whether the trailing Boolean is left out or given as False.
        p.SetMultiple("t1", "DAHDI/1-1", "101", "SIP/101-1", ChannelType.Station, line.status.DIALING, AddressOf Noop, "1", line.owners.OM_AUTO, "c42", "9", "call1", "op")
        Assert.Equal("c42", DirectCast(events.Last, lines.OnChangeEvent).contactid)
        p.SetMultiple("t1", "DAHDI/1-1", "101", "SIP/101-1", ChannelType.Station, line.status.DIALING, AddressOf Noop, "1", line.owners.OM_AUTO, "c43", "9", "call1", "op", False)
        Assert.Equal("c43", DirectCast(events.Last, lines.OnChangeEvent).contactid)

        ' Without a contact the campaign stays; with one, its ids travel with the change.
        p.SetMultiple("t1", "DAHDI/1-1", "101", "SIP/101-1", ChannelType.Station, line.status.RINGING, AddressOf Noop, "1", line.owners.OM_AUTO, CType(Nothing, contact), "call1")
        Assert.Equal("9", DirectCast(events.Last, lines.OnChangeEvent).campaignid)
        ' A contact object supplies both ids at once, so campaign 8 replaces 9 and c44 replaces
        ' c43.
        p.SetMultiple("t1", "DAHDI/1-1", "101", "SIP/101-1", ChannelType.Station, line.status.RINGING, AddressOf Noop, "1", line.owners.OM_AUTO, New contact With {.contact_id = "c44", .campaign_id = "8"}, "call1")
        Assert.Equal("c44", DirectCast(events.Last, lines.OnChangeEvent).contactid)
        Assert.Equal("8", DirectCast(events.Last, lines.OnChangeEvent).campaignid)
        ' An unknown number makes SetMultiple return False.
        Assert.False(p.SetMultiple("nope", "x", "y", "z", ChannelType.Station, line.status.FREE, "1", "9", "7", line.owners.NONE))
    End Sub

    <Fact>
    Public Sub GetFreeForAContactSkipsLockedAndRecentlyUsedLines()
        Dim p = Pool(Of station)(New stations, "101", "102")
        Dim c As New contact With {.contact_id = "c1", .campaign_id = "5"}
        p("101").Lock = True
        Dim got = p.GetFree(line.owners.OM_AUTO, AddressOf Noop, "7", "1", c, "0612345", "appl")
        Assert.Equal("102", got.id)
        Assert.Equal("5", got.CampaignId)
        Assert.Equal("0612345", got.calledNr)
        p.reset("102")
        ' Freed again but stamped a moment ago: not offered for about ten seconds.
        Assert.Null(p.GetFree(line.owners.OM_AUTO, AddressOf Noop, "7", "1", c, "0612345", "appl"))
        ' The campaign overload ignores both the lock and the stamp.
        Assert.Equal("101", p.GetFree(line.owners.OM_MANUAL, AddressOf Noop, "7", "1", "5", "0612345", "appl").id)
    End Sub

    <Fact>
    Public Sub ResetKeepsTheLastResultAndOnlyAgentLinesKeepTheirCustomer()
        Dim p = Pool(Of trunk)(New Trunks, "t1", "a1")
        ' Only this line is switched to the AGENT type, which is what separates the two outcomes
        ' checked after the loop.
        p("a1").type = ChannelType.AGENT
        For Each id In {"t1", "a1"}
            p.SetMultiple(id, "Local/" & id & "@ctx", Nothing, Nothing, ChannelType.NONE, line.status.CONNECTED, "1", "9", "7", line.owners.OM_AUTO)
            ' The result set here moves to lastcallresult on reset, and callresult goes back to
            ' NONE for both line types.
            p(id).callresult = line.CallResults.BUSY
            p.reset(id)
            Assert.Equal(line.CallResults.NONE, p(id).callresult)
            Assert.Equal(line.CallResults.BUSY, p(id).lastcallresult)
        Next
        ' reset clears customer_id on the trunk line but keeps "7" on the AGENT line.
        Assert.Null(p("t1").customer_id)
        Assert.Equal("7", p("a1").customer_id)
        ' A channel id given in lower case is still found when asked in upper case.
        p.SetMultiple("t1", "local/x@ctx", Nothing, Nothing, ChannelType.NONE, line.status.CONNECTED, "s", "9", "7", line.owners.OM_AUTO)
        Assert.Equal("t1", p.GetByChannelID("S", "LOCAL/X@CTX").id)
    End Sub
End Class
