Imports System.ComponentModel
Imports System.Threading
Imports DrariRen.objects
Imports DrariRen.Realtime
Imports Xunit

' The campaigns registry (R10): campaigns in and out, followers, counters as ChangedValue.
Public Class CampaignsTests
    ''' <summary>
    ''' Notices arrive on other threads, so every read or write of this list holds its lock.
    ''' </summary>
    Private ReadOnly got As New List(Of EventArgs)

    Private Sub Keep(sender As Object, e As EventArgs)
        SyncLock got
            got.Add(e)
        End SyncLock
    End Sub

    ' Notices start with BeginInvoke, so they are waited for.
    Private Function Changes(n As Integer) As List(Of ChangedValue)
        ' The loop polls up to 1000 times at 10 ms, about ten seconds. If fewer than n notices
        ' arrive, it returns what it has, and the test fails on the count instead of hanging.
        For i = 1 To 1000
            SyncLock got
                If got.OfType(Of ChangedValue).Count >= n Then Return got.OfType(Of ChangedValue).ToList
            End SyncLock
            Thread.Sleep(10)
        Next
        Return got.OfType(Of ChangedValue).ToList
    End Function

    <Fact>
    Public Sub AddedCampaignIsAnnouncedFollowedAndReportsItsCounters()
        ' The join notice appears only when a bindable list is set. The notice carries the
        ' campaign id as objectid and its name as newValue, and the campaign object itself goes
        ' into the list.
        Dim reg As New campaigns With {.bindable = New BindingList(Of campaign), .DelegateRealtimeEvents = AddressOf Keep}
        Dim c As New campaign With {.id = "9", .name = "Sales"}
        reg.Add(c)
        Dim join = Changes(1).Single
        Assert.Equal({"9", "Sales"}, {join.objectid, join.newValue})
        Assert.Equal(Realtime.Event.CAMPAIGN_JOIN, join.event)
        Assert.Same(c, reg.bindable.Single)

        ' Only campaign 9 exists, and it shows exactly the one follower handle afterwards.
        reg.AddFollower({"9", "404"}, "h1")
        Assert.Equal({"h1"}, reg("9").Followers)
        c.target = 250
        ' The repeated value raises nothing: the three notices counted below are the join, one
        ' target and one progress_auto.
        c.target = 250
        c.progress_auto = 4
        Dim all = Changes(3)
        Assert.Equal(3, all.Count)
        Assert.Contains(all, Function(x) x.objectid = "9" AndAlso x.newValue = "250" AndAlso x.event = Realtime.Event.CAMPAIGN_TARGET)
        Assert.Contains(all, Function(x) x.newValue = "4" AndAlso x.event = Realtime.Event.CAMPAIGN_PROGRESS_AUTO)

        ' Removing a follower goes by handle alone, without naming a campaign.
        reg.RemoveFollower("h1")
        Assert.Empty(c.Followers)
        reg.remove("9")
        ' A removed id reads back as Nothing from the indexer, and the campaign also leaves the
        ' bindable list.
        Assert.Null(reg("9"))
        Assert.Empty(reg.bindable)
    End Sub

    <Fact>
    Public Sub WithoutAListNoNoticeAndADuplicateIsNotStored()
        ' Without bindable, Add raises no join notice, and a second campaign with the same id
        ' leaves the first one in place.
        Dim reg As New campaigns With {.DelegateEvents = AddressOf Keep}
        reg.Add(New campaign With {.id = "9", .name = "A"})
        reg.Add(New campaign With {.id = "9", .name = "B"})
        Assert.Equal("A", reg("9").name)
        Thread.Sleep(50)
        Assert.Empty(got)
        ' Counters still reach the listeners once the campaign is in.
        reg("9").agentsready = 2
        Assert.Equal("2", Changes(1).Single.newValue)
    End Sub
End Class
