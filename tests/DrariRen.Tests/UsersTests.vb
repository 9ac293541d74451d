Imports System.Threading
Imports DrariRen.objects
Imports DrariRen.Realtime
Imports Xunit

' The users registry (R9): agents in and out, followers, and their changes reaching listeners.
Public Class UsersTests
    ''' <summary>
    ''' The Realtime records in arrival order; assertions read it at once, so records are expected
    ''' before a setter returns.
    ''' </summary>
    Private ReadOnly rt As New List(Of Realtime.Base)
    Private ReadOnly ev As New List(Of EventArgs)
    ''' <summary>
    ''' DelegateEvents may be called from other threads, as Wait polls for its events, so every
    ''' access to ev holds its lock.
    ''' </summary>
    Private ReadOnly reg As New users With {.DelegateRealtimeEvents = Sub(e) rt.Add(e),
                                            .DelegateEvents = Sub(s, e)
                                                                  SyncLock ev
                                                                      ev.Add(e)
                                                                  End SyncLock
                                                              End Sub}

    Private Function Agent(id As String, customer As String, campaign As String, group As Integer) As objects.User
        ' Login and station derive from the id, so a test can expect "lu1" and "su1".
        Dim u As New objects.User With {.id = id, .login = "l" & id, .station = "s" & id, .customer_id = customer, .campaign_id = campaign, .group_id = group}
        reg.Add(u)
        Return u
    End Function

    Private Function Wait(Of T As EventArgs)() As T
        ' Polls 1000 times at 10 ms, about 10 s, for the first event of type T and returns Nothing
        ' on a timeout.
        For i = 1 To 1000
            SyncLock ev
                Dim found = ev.OfType(Of T).FirstOrDefault
                If found IsNot Nothing Then Return found
            End SyncLock
            Thread.Sleep(10)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub FollowerGetsTheDumpAndEveryChangeOfItsAgents()
        Dim a = Agent("u1", "7", "9", 1)
        Dim b = Agent("u2", "8", "9", 1)
        ' The fifth argument "7" selects customer 7, so the returned dump holds only u1.
        Dim dump = reg.AddFollower(New Follower("h1", Nothing, Nothing, Nothing, "7", "boss"))
        Assert.Equal({"u1"}, dump.collection.Select(Function(u) u.id))

        ' TotCalls and connectedWith add no record alone: rt.Single shows that only the status
        ' change records, with code 10 as new value and the count and number in its dictionary.
        a.TotCalls = 3
        a.connectedWith = "0612"
        a.stato = UserBase.Status.TALKING
        Dim talk = DirectCast(rt.Single, ChangedValue)
        Assert.Equal({"u1", "10", "3", "0612"}, {talk.objectid, talk.newValue, talk.dictionary("int"), talk.dictionary("str")})
        Assert.Equal(Realtime.Event.AGENTSTATUS, talk.event)
        ' The return to ready adds a second record carrying an avg10 entry.
        a.stato = UserBase.Status.ready_auto
        Assert.True(DirectCast(rt.Last, ChangedValue).dictionary.ContainsKey("avg10"))
        ' u2, of customer 8, has no follower, so rt stays at 2, yet all three status changes reach
        ' DelegateEvents.
        b.stato = UserBase.Status.ready_auto
        Assert.Equal(2, rt.Count)
        Assert.Equal(3, ev.OfType(Of users.OnStatusChanged).Count)

        ' The name is set before the id, so the campaign event carries "Sales" with old id 9 and
        ' new id 10; isReady holds because a is in ready_auto.
        a.campaign_name = "Sales"
        a.campaign_id = "10"
        Dim moved = Wait(Of users.OnCampaignChanged)()
        Assert.Equal({"su1", "9", "10", "Sales"}, {moved.station, moved.Old_CampaignId, moved.New_CampaignId, moved.New_CampaignName})
        Assert.True(moved.isReady)
        a.phonestatus = station.PhoneStatus.REGISTERED
        Assert.Equal("lu1", Wait(Of users.OnPhoneRegistered)().login)

        ' Removing a followed agent records AGENTLEFT; removing u2 adds nothing, so the count
        ' stays 3.
        reg.Remove("u1")
        Assert.Equal(Realtime.Event.AGENTLEFT, rt.Last.event)
        Assert.Equal("su1", ev.OfType(Of users.OnUserLeft).Single.station)
        Assert.False(reg.Collection.ContainsKey("u1"))
        reg.Remove("u2")
        Assert.Equal(3, rt.Count)
    End Sub

    <Fact>
    Public Sub AUserRemovedTwiceCanJoinAgain()
        Dim a = Agent("u1", "7", "9", 1)
        ' A second Remove must not throw or block a later Add, which also appends to the newly
        ' assigned BindingList.
        reg.Remove(a)
        reg.Remove(a)
        reg.bindable = New ComponentModel.BindingList(Of objects.User)
        reg.Add(a)
        Assert.Same(a, reg.bindable.Single)
    End Sub

    <Fact>
    Public Sub FollowerFlagsPickAgentsByCustomerCampaignAndGroup()
        Agent("u1", "7", "9", 1)
        Agent("u2", "7", "5", 2)
        Agent("u3", "8", "9", 2)
        ' Arguments 2 to 4 filter by customers, campaigns and groups and combine with AND; a
        ' customer list wins over the fifth argument, "8", and no filter gives no agents.
        Dim ids = Function(f As Follower) String.Join(",", reg.AddFollower(f).collection.Select(Function(u) u.id).OrderBy(Function(x) x))
        Assert.Equal("u1,u3", ids(New Follower("c", Nothing, {"9"}, Nothing, Nothing, "x")))
        Assert.Equal("u2,u3", ids(New Follower("h", Nothing, Nothing, {"2"}, Nothing, "x")))
        Assert.Equal("u1,u2", ids(New Follower("h", {"7"}, Nothing, Nothing, "8", "x")))
        Assert.Equal("u3", ids(New Follower("h", {"8"}, {"9"}, Nothing, Nothing, "x")))
        Assert.Equal("u2", ids(New Follower("h", {"7"}, Nothing, {"2"}, Nothing, "x")))
        Assert.Equal("u3", ids(New Follower("h", Nothing, {"9"}, {"2"}, Nothing, "x")))
        Assert.Equal("u1", ids(New Follower("h", {"7"}, {"9"}, {"1"}, Nothing, "x")))
        Assert.Equal("", ids(New Follower("h", Nothing, Nothing, Nothing, Nothing, "x")))
        ' AddFollower marks each match with the follower id ("c" reached u3 by campaign 9), and
        ' RemoveFollower clears it from every user.
        Assert.Contains("c", reg.Collection("u3").Followers)
        reg.RemoveFollower("c")
        Assert.All(reg.Collection.Values, Sub(u) Assert.DoesNotContain("c", u.Followers))
    End Sub
End Class
