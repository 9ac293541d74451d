' Keeps the program's line objects keyed by id, hands out free ones, overwrites their call fields
' in bulk and reports each change to a single listener. Collection maps a line's id to the line,
' and channelDictx maps a server id joined to a channel id back to that line id. Add hands each
' line DelegateChannelIdChanging, the only shown writer of channelDictx, and reset removes a
' line's key before resetting it. The GetFree overloads pick the first FREE line and mark it
' INUSE. The SetMultiple overloads overwrite fields and then raise an OnChangeEvent through
' DelegateEvents when one is set.
Imports System.Collections.Concurrent
Imports DrariRen.ACD


Namespace objects
''' <summary>
''' MustInherit, so only a derived class is created; it can set DelegateNewLIne to be told about
''' each line passed to Add.
''' </summary>
Public MustInherit Class lines
    Inherits DrariRen.base


    ''' <summary>
    ''' Signature of the one listener that gets both OnChangeEvent and OnChangeStatusEvent; every
    ''' raise in this class passes Me as sender.
    ''' </summary>
    Public Delegate Sub DlgEvents(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Each raise first checks this for Nothing, so leaving it unset silences every event here.
    ''' </summary>
    Public Property DelegateEvents As DlgEvents


    ''' <summary>
    ''' Common base of both change events, carrying the line id and its status.
    ''' </summary>
    Public MustInherit Class [Event]
        Inherits EventArgs
        Property id() As String
        Property state() As line.status


    End Class
    ''' <summary>
    ''' Snapshot of a line's call fields taken when the event is raised. The three constructors
    ''' differ only in whether iskilled and contactid are filled; when not filled they stay False
    ''' and Nothing.
    ''' </summary>
    Public Class OnChangeEvent
        Inherits [Event]
        Property type() As DrariRen.ACD.ChannelType
        Property channelId() As String

        Property JoinedChannelID() As String
        Property JoinedChannelNR() As String
        Property JoinedChannelType() As DrariRen.ACD.ChannelType
        Property dialednr() As String

        Property serverID() As String
        Property campaignid() As String
        Property customerid() As String
        Public Property owner() As line.owners
        Property iskilled() As Boolean
        ''' <summary>
        ''' The serverID parameter shadows the property inside this constructor, so Me.serverID is
        ''' needed to reach the property. iskilled stays False and contactid stays Nothing.
        ''' </summary>
        Sub New(ByVal _id As String, ByVal _type As DrariRen.ACD.ChannelType, ByVal _channelID As String, ByVal _state As line.status, ByVal _JoinedChannelID As String, ByVal _JoinedChannelNR As String, ByVal _JoinedChannelType As DrariRen.ACD.ChannelType, ByVal _customerid As String, ByVal _dialednr As String, ByVal serverID As String, ByVal _campaignid As String, ByVal _owner As line.owners)
            Me.id = _id
            Me.type = _type
            Me.channelId = _channelID
            Me.dialednr = _dialednr
            Me.state = _state
            Me.customerid = _customerid
            Me.JoinedChannelID = _JoinedChannelID
            Me.JoinedChannelNR = _JoinedChannelNR
            Me.JoinedChannelType = _JoinedChannelType
            Me.owner = _owner
            Me.serverID = serverID
            Me.campaignid = _campaignid
        End Sub
        Sub New(ByVal _id As String, ByVal _type As DrariRen.ACD.ChannelType, ByVal _channelID As String, ByVal _state As line.status, ByVal _JoinedChannelID As String, ByVal _JoinedChannelNR As String, ByVal _JoinedChannelType As DrariRen.ACD.ChannelType, ByVal _customerid As String, ByVal _dialednr As String, ByVal _serverID As String, ByVal _campaignid As String, ByVal _owner As line.owners, ByVal _iskilled As Boolean)
            Me.id = _id
            Me.type = _type
            Me.channelId = _channelID
            Me.dialednr = _dialednr
            Me.state = _state
            Me.customerid = _customerid
            Me.JoinedChannelID = _JoinedChannelID
            Me.JoinedChannelNR = _JoinedChannelNR
            Me.JoinedChannelType = _JoinedChannelType
            Me.owner = _owner
            Me.serverID = _serverID
            Me.campaignid = _campaignid
            Me.iskilled = _iskilled
        End Sub
        ''' <summary>
        ''' Only the fourteen-argument constructor below fills this.
        ''' </summary>
        Property contactid() As String
        Sub New(ByVal _id As String, ByVal _type As DrariRen.ACD.ChannelType, ByVal _channelID As String, ByVal _state As line.status, ByVal _JoinedChannelID As String, ByVal _JoinedChannelNR As String, ByVal _JoinedChannelType As DrariRen.ACD.ChannelType, ByVal _customerid As String, ByVal _dialednr As String, ByVal _serverID As String, ByVal _campaignid As String, ByVal _owner As line.owners, ByVal _iskilled As Boolean, ByVal _contactid As String)
            Me.id = _id
            Me.type = _type
            Me.channelId = _channelID
            Me.dialednr = _dialednr
            Me.state = _state
            Me.customerid = _customerid
            Me.JoinedChannelID = _JoinedChannelID
            Me.JoinedChannelNR = _JoinedChannelNR
            Me.JoinedChannelType = _JoinedChannelType
            Me.owner = _owner
            Me.serverID = _serverID
            Me.campaignid = _campaignid
            Me.iskilled = _iskilled
            Me.contactid = _contactid
        End Sub
    End Class
    ''' <summary>
    ''' Carries only id and state; OnStateChanged raises it.
    ''' </summary>
    Public Class OnChangeStatusEvent
        Inherits [Event]
        Sub New(ByVal _id As String, ByVal _state As line.status)
            Me.id = _id
            Me.state = _state
        End Sub
    End Class
    Public Structure ChanAndCallres
        Public channelid As String
        Public callresult As line.CallResults
    End Structure
    ''' <summary>
    ''' Key is serverid concatenated with a channel id. For example, server "s1" with channel "c9"
    ''' gives "s1c9". The value is the line id used as the Collection key.
    ''' </summary>
    Public channelDictx As New ConcurrentDictionary(Of String, String)
    ''' <summary>
    ''' Line id to line. This is a plain Dictionary, so Add throws on a duplicate id.
    ''' </summary>
    Public Collection As New Dictionary(Of String, line)

    Protected Delegate Sub DlgOnNewLIne(ByVal newone As line)

    ''' <summary>
    ''' Add calls this after the line is stored and wired; if it is Nothing the call is skipped.
    ''' </summary>
    Protected Property DelegateNewLIne As DlgOnNewLIne

    ''' <summary>
    ''' Collection.Add throws ArgumentException on a duplicate id before any wiring, so a rejected
    ''' line gets no callback. The item setter below stores a line without this wiring, so such a
    ''' line's channel ids never reach channelDictx.
    ''' </summary>
    Public Sub Add(ByVal newone As line)
        Me.Collection.Add(newone.id, newone)
        newone.DelegateChannelIdChanging = New line.DlgChannelIdChanging(AddressOf DelegateChannelIdChanging)
        If Not Me.DelegateNewLIne Is Nothing Then
            DelegateNewLIne.Invoke(newone)
        End If
    End Sub
    ''' <summary>
    ''' Reading a missing key returns Nothing instead of throwing. Setting a key adds or replaces
    ''' the entry, but unlike Add it neither wires the channel-id callback nor calls
    ''' DelegateNewLIne.
    ''' </summary>
    Default Public Property item(ByVal key As String) As line
        Get
            If Not Me.Collection.ContainsKey(key) Then
                Return Nothing
            End If
            Return Me.Collection.Item(key)
        End Get
        Set(ByVal Value As line)
            Me.Collection.Item(key) = Value
        End Set
    End Property
    ''' <summary>
    ''' Picks the first FREE line in Collection's enumeration order, marks it INUSE and fills in
    ''' owner, server, customer, handler and log file. It returns Nothing when no line is free.
    ''' Unlike the other two overloads, it leaves Timestamp and timers alone.
    ''' </summary>
    Function GetFree(owner As line.owners, eventhandler As ACD.DlgEvents, _customerid As String, _serverid As String, logfilename As String) As line
        Dim prep = From el In Me.Collection.Values Where el.state = line.status.FREE
        ' The query is lazy, so ElementAtOrDefault(0) stops at the first match and yields Nothing
        ' for an empty result.
        Dim chan = (From el In prep Select el).ElementAtOrDefault(0)

        If Not chan Is Nothing Then
            With Me.Collection(chan.id)
                .state = line.status.INUSE
                .owner = owner
                .serverid = _serverid
                .customer_id = _customerid
                .EventHandler = AddressOf eventhandler.Invoke
                .defaultlogfilename = logfilename
            End With
        End If
        Return chan
    End Function
    ''' <summary>
    ''' Stricter pick: the line must be FREE, not Locked, and its Timestamp must be more than 10
    ''' seconds old. For example, Timestamp 12:00:05 with Now 12:00:14 gives 9 and the line is
    ''' skipped; at 12:00:16 it gives 11 and the line qualifies. _contact must not be Nothing,
    ''' because its campaign_id is read below.
    ''' </summary>
    Function GetFree(owner As line.owners, eventhandler As ACD.DlgEvents, _customerid As String, _serverid As String, _contact As objects.contact, calledNr As String, logfilename As String) As line
        Dim prep = From el In Me.Collection.Values Where (el.state = line.status.FREE And el.Lock = False) AndAlso (DateDiff(DateInterval.Second, el.Timestamp, Now) > 10)
        Dim chan = (From el In prep Select el).ElementAtOrDefault(0)

        If Not chan Is Nothing Then
            With Me.Collection(chan.id)
                .state = line.status.INUSE
                .owner = owner
                ' Stamping now makes this overload skip the same line for the next ten seconds,
                ' unless Timestamp is rewritten elsewhere.
                .Timestamp = Now
                .serverid = _serverid
                .customer_id = _customerid
                .CampaignId = _contact.campaign_id
                .EventHandler = AddressOf eventhandler.Invoke
                .contact = _contact
                .calledNr = calledNr
                .defaultlogfilename = logfilename
                ' timers is created only when missing, so an existing one is reused and only its
                ' start is restarted, in DateTime ticks of 100 ns.
                If .timers Is Nothing Then
                    .timers = New line.timer
                End If
                .timers.start = Now.Ticks
            End With
        End If
        Return chan
    End Function

    ''' <summary>
    ''' Picks a line the same way as the first overload (FREE only, no Lock or age check), but also
    ''' records Timestamp, campaign id and called number, and restarts timers. The Else branch
    ''' returns the same Nothing the final Return would.
    ''' </summary>
    Function GetFree(owner As line.owners, eventhandler As ACD.DlgEvents, _customerid As String, _serverid As String, _campaignid As String, calledNr As String, logfilename As String) As line
        Dim prep = From el In Me.Collection.Values Where (el.state = line.status.FREE)
        Dim chan = (From el In prep Select el).ElementAtOrDefault(0)

        If Not chan Is Nothing Then
            With Me.Collection(chan.id)
                .state = line.status.INUSE
                .owner = owner
                .Timestamp = Now
                .serverid = _serverid
                .customer_id = _customerid
                .EventHandler = AddressOf eventhandler.Invoke
                .CampaignId = _campaignid
                .calledNr = calledNr
                .defaultlogfilename = logfilename
                If .timers Is Nothing Then
                    .timers = New line.timer
                End If
                .timers.start = Now.Ticks
            End With
        Else
            Return chan
        End If
        Return chan
    End Function

    ''' <summary>
    ''' Tries the key as given, then in lower case, and returns Nothing when both miss. The
    ''' lowercase retry only finds entries stored in lower case. A key mapping to an id no longer in
    ''' Collection makes the Dictionary indexer throw KeyNotFoundException.
    ''' </summary>
    Function GetByChannelID(serverid As String, channelid As String) As line
        Dim key As String = serverid + channelid
        If channelDictx.ContainsKey(key) Then
            Return Me.Collection(channelDictx(key))
        Else
            If channelDictx.ContainsKey(LCase(key)) Then
                Return Me.Collection(channelDictx(LCase(key)))
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Number is used as a Collection key, so it must be a line id. A missing key
    ''' (KeyNotFoundException), a Nothing key (ArgumentNullException) or any other exception all
    ''' come back as Nothing.
    ''' </summary>
    Function GetByNumber(Number As String) As line
        Try
            Return Me.Collection(Number)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Every SetMultiple overload follows one pattern: an unknown key returns False or Nothing, the
    ''' listed fields are overwritten, then one OnChangeEvent is built from the line's fields. This
    ''' overload also sets campaign and customer. It uses the twelve-argument event, so the event's
    ''' iskilled is False and its contactid Nothing whatever the line holds.
    ''' </summary>
    Function SetMultiple(key As String, ChannelId As String, joinedChannelnr As String, JoinedChanneldID As String, joinedChannetype As ACD.ChannelType, state As line.status, serverID As String, campaignid As String, customerid As String, owner As line.owners) As Boolean
        If Not Me.Collection.ContainsKey(key) Then
            Return False
        End If
        With Me.Collection(key)
            .JoinedChannelID = JoinedChanneldID
            .JoinedChannelType = joinedChannetype
            .JoinedChannelNR = joinedChannelnr
            .serverid = serverID
            .channelid = ChannelId
            .state = state
            .CampaignId = campaignid
            .customer_id = customerid
            .owner = owner
            If Not Me.DelegateEvents Is Nothing Then
                ' joinedChannelnr comes straight from the argument; every other event field is
                ' read back from the line after the writes above.
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, joinedChannelnr, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner))
            End If
        End With
        Return True
    End Function
    ''' <summary>
    ''' Same as the overload above, plus iskilled, which is also passed on in the event.
    ''' </summary>
    Function SetMultiple(key As String, ChannelId As String, joinedChannelnr As String, JoinedChanneldID As String, joinedChannetype As ACD.ChannelType, state As line.status, serverID As String, campaignid As String, customerid As String, owner As line.owners, iskilled As Boolean) As Boolean
        If Not Me.Collection.ContainsKey(key) Then
            Return False
        End If
        With Me.Collection(key)
            .JoinedChannelID = JoinedChanneldID
            .JoinedChannelType = joinedChannetype
            .JoinedChannelNR = joinedChannelnr
            .serverid = serverID
            .channelid = ChannelId
            .state = state
            .CampaignId = campaignid
            .customer_id = customerid
            .owner = owner
            .iskilled = iskilled
            If Not Me.DelegateEvents Is Nothing Then
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, joinedChannelnr, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner, .iskilled))
            End If
        End With
        Return True
    End Function
    ''' <summary>
    ''' Updates server, channel, join fields, state, callid and manualowner. Owner, customer and
    ''' campaign stay as they were. It returns the line instead of a Boolean.
    ''' </summary>
    Function SetMultiple(key As String, ChannelId As String, joinedChannelnr As String, JoinedChanneldID As String, joinedChannetype As ACD.ChannelType, state As line.status, callid As String, manualOwner As String, serverid As String) As line
        If Not Me.Collection.ContainsKey(key) Then
            Return Nothing
        End If
        With Me.Collection(key)
            .serverid = serverid
            .JoinedChannelID = JoinedChanneldID
            .JoinedChannelType = joinedChannetype
            .JoinedChannelNR = joinedChannelnr
            .channelid = ChannelId
            .state = state
            .callid = callid
            .manualowner = manualOwner
            If Not Me.DelegateEvents Is Nothing Then
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, joinedChannelnr, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner, .iskilled))
            End If
        End With
        Return Me.Collection(key)
    End Function
    ''' <summary>
    ''' Like the overload above, but stores raiseevents instead of serverid. raiseevents is only
    ''' stored on the line and does not decide whether DelegateEvents is raised here.
    ''' </summary>
    Function SetMultiple(key As String, ChannelId As String, joinedChannelnr As String, JoinedChanneldID As String, joinedChannetype As ACD.ChannelType, state As line.status, callid As String, manualOwner As String, raiseevents As Boolean) As line
        If Not Me.Collection.ContainsKey(key) Then
            Return Nothing
        End If
        With Me.Collection(key)
            .JoinedChannelID = JoinedChanneldID
            .JoinedChannelType = joinedChannetype
            .JoinedChannelNR = joinedChannelnr
            .channelid = ChannelId
            .state = state
            .callid = callid
            .manualowner = manualOwner
            .raiseevents = raiseevents
            If Not Me.DelegateEvents Is Nothing Then
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, joinedChannelnr, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner, .iskilled))
            End If
        End With
        Return Me.Collection(key)
    End Function
    ''' <summary>
    ''' Smallest form: only the channel id, join fields and state change, and the line's other
    ''' fields go into the event as they are.
    ''' </summary>
    Function SetMultiple(key As String, ChannelId As String, joinedChannelnr As String, JoinedChanneldID As String, joinedChannetype As ACD.ChannelType, state As line.status) As line
        If Not Me.Collection.ContainsKey(key) Then
            Return Nothing
        End If
        With Me.Collection(key)
            .JoinedChannelID = JoinedChanneldID
            .JoinedChannelType = joinedChannetype
            .JoinedChannelNR = joinedChannelnr
            .channelid = ChannelId
            .state = state
            If Not Me.DelegateEvents Is Nothing Then
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, joinedChannelnr, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner, .iskilled))
            End If
        End With
        Return Me.Collection(key)
    End Function
    ''' <summary>
    ''' channelid is left as it is; only the join fields and state are overwritten.
    ''' </summary>
    Function SetMultiple(key As String, joinedChannelnr As String, JoinedChanneldID As String, joinedChannetype As ACD.ChannelType, state As line.status) As line
        If Not Me.Collection.ContainsKey(key) Then
            Return Nothing
        End If
        With Me.Collection(key)
            .JoinedChannelID = JoinedChanneldID
            .JoinedChannelType = joinedChannetype
            .JoinedChannelNR = joinedChannelnr
            .state = state
            If Not Me.DelegateEvents Is Nothing Then
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, joinedChannelnr, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner, .iskilled))
            End If
        End With
        Return Me.Collection(key)
    End Function
    ''' <summary>
    ''' Also gives the line a new EventHandler, owner and callid, and returns a Boolean instead of
    ''' the line.
    ''' </summary>
    Function SetMultiple(key As String, ChannelId As String, joinedChannelnr As String, JoinedChanneldID As String, joinedChannetype As ACD.ChannelType, state As line.status, EventHandler As ACD.DlgEvents, serverid As String, owner As line.owners, callid As String) As Boolean
        If Not Me.Collection.ContainsKey(key) Then
            Return False
        End If
        With Me.Collection(key)
            .JoinedChannelID = JoinedChanneldID
            .JoinedChannelType = joinedChannetype
            .JoinedChannelNR = joinedChannelnr
            .serverid = serverid
            .channelid = ChannelId
            .state = state
            .EventHandler = EventHandler
            .owner = owner
            .callid = callid
            If Not Me.DelegateEvents Is Nothing Then
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, joinedChannelnr, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner, .iskilled))
            End If
        End With
        Return True
    End Function
    ''' <summary>
    ''' CampaignId and contact_id are taken from contact only when contact is not Nothing;
    ''' otherwise the earlier ones stay.
    ''' </summary>
    Function SetMultiple(key As String, ChannelId As String, joinedChannelnr As String, JoinedChanneldID As String, joinedChannetype As ACD.ChannelType, state As line.status, EventHandler As ACD.DlgEvents, serverid As String, owner As line.owners, contact As objects.contact, callid As String) As line
        If Not Me.Collection.ContainsKey(key) Then
            Return Nothing
        End If
        With Me.Collection(key)
            .JoinedChannelID = JoinedChanneldID
            .JoinedChannelType = joinedChannetype
            .JoinedChannelNR = joinedChannelnr
            .serverid = serverid
            .channelid = ChannelId
            .state = state
            .EventHandler = EventHandler
            .owner = owner
            ' contact is overwritten even when Nothing; only the two derived fields below keep
            ' their old values in that case.
            .contact = contact
            If Not .contact Is Nothing Then
                .CampaignId = .contact.campaign_id
                .contact_id = .contact.contact_id
            End If

            .callid = callid
            If Not Me.DelegateEvents Is Nothing Then
                ' The fourteen-argument constructor puts the line's contact_id into the event's
                ' contactid.
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, joinedChannelnr, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner, .iskilled, .contact_id))
            End If
        End With
        Return Me.Collection(key)
    End Function

    ''' <summary>
    ''' Takes contact_id and campaign id as plain values instead of from a contact object, and sets
    ''' manualowner. The line's contact object is left as it was.
    ''' </summary>
    Function SetMultiple(key As String, ChannelId As String, joinedChannelnr As String, JoinedChanneldID As String, joinedChannetype As ACD.ChannelType, state As line.status, EventHandler As ACD.DlgEvents, serverid As String, owner As line.owners, contact_id As String, campaignid As String, callid As String, manualowner As String) As line
        If Not Me.Collection.ContainsKey(key) Then
            Return Nothing
        End If
        With Me.Collection(key)
            .JoinedChannelID = JoinedChanneldID
            .JoinedChannelType = joinedChannetype
            .JoinedChannelNR = joinedChannelnr
            .serverid = serverid
            .channelid = ChannelId
            .state = state
            .EventHandler = EventHandler
            .owner = owner
            .contact_id = contact_id
            .CampaignId = campaignid
            .callid = callid
            .manualowner = manualowner
            If Not Me.DelegateEvents Is Nothing Then
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, joinedChannelnr, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner, .iskilled, .contact_id))
            End If
        End With
        Return Me.Collection(key)
    End Function

    ''' <summary>
    ''' Same as the overload above, plus raiseevents, which is stored but not checked before
    ''' DelegateEvents is raised here.
    ''' </summary>
    Function SetMultiple(key As String, ChannelId As String, joinedChannelnr As String, JoinedChanneldID As String, joinedChannetype As ACD.ChannelType, state As line.status, EventHandler As ACD.DlgEvents, serverid As String, owner As line.owners, contact_id As String, campaignid As String, callid As String, manualowner As String, raiseevents As Boolean) As line
        If Not Me.Collection.ContainsKey(key) Then
            Return Nothing
        End If
        With Me.Collection(key)
            .JoinedChannelID = JoinedChanneldID
            .JoinedChannelType = joinedChannetype
            .JoinedChannelNR = joinedChannelnr
            .serverid = serverid
            .channelid = ChannelId
            .state = state
            .EventHandler = EventHandler
            .owner = owner
            .contact_id = contact_id
            .CampaignId = campaignid
            .callid = callid
            .manualowner = manualowner
            .raiseevents = raiseevents
            If Not Me.DelegateEvents Is Nothing Then
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, joinedChannelnr, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner, .iskilled, .contact_id))
            End If
        End With
        Return Me.Collection(key)
    End Function
    ''' <summary>
    ''' Removes the line's channelDictx key, then calls line.reset, then raises an event with the
    ''' post-reset fields. The key is built before reset runs, from serverid and channelid as they
    ''' then stand. It returns False only for an unknown id.
    ''' </summary>
    Function reset(ChannelNr As String) As Boolean
        If Not Me.Collection.ContainsKey(ChannelNr) Then
            Return False
        End If
        Dim dummy As String
        ' When channelid is Nothing, no key is removed.
        If Not Me.Collection(ChannelNr).channelid Is Nothing Then

            ' TryRemove returns False and leaves the map unchanged when the key is absent, so a
            ' line that was never mapped goes through without error.
            channelDictx.TryRemove(Me.Collection(ChannelNr).serverid + Me.Collection(ChannelNr).channelid, dummy)
        End If
        With Me.Collection(ChannelNr)
            .reset()
            If Not Me.DelegateEvents Is Nothing Then
                ' Uses the thirteen-argument constructor, so contactid is Nothing in this event.
                DelegateEvents.Invoke(Me, New OnChangeEvent(.id, .type, .channelid, .state, .JoinedChannelID, .JoinedChannelNR, .JoinedChannelType, .customer_id, .calledNr, .serverid, .CampaignId, .owner, .iskilled))
            End If
        End With
        Return True
    End Function
    ''' <summary>
    ''' A new id adds or overwrites the entry for the new key, and an old id's key is removed. A
    ''' change from Nothing to Nothing leaves the map as it is. Keys keep the case they arrive in.
    ''' </summary>
    Private Sub DelegateChannelIdChanging(ServerId As String, oldchannelId As String, newChannelId As String, channelNr As String)
        ' Building both keys does not throw when an id is Nothing, because VB string concatenation
        ' treats Nothing as empty. Each key is only used under a check that its id is not Nothing.
        Dim key As String = ServerId + newChannelId
        Dim keyold As String = ServerId + oldchannelId
        If Not newChannelId Is Nothing Then
            If Not oldchannelId Is Nothing Then
                Dim dummy As String
                channelDictx.TryRemove(keyold, dummy)
            End If
            If channelDictx.ContainsKey(key) Then
                channelDictx(key) = channelNr
            Else
                channelDictx.TryAdd(key, channelNr)
            End If
        ElseIf Not oldchannelId Is Nothing AndAlso newChannelId Is Nothing Then
            Dim dummy As String
            channelDictx.TryRemove(keyold, dummy)
        End If
    End Sub
    ''' <summary>
    ''' Only forwards id and state through DelegateEvents. It does not read or change Collection, so
    ''' the stored line's state is not updated by this call.
    ''' </summary>
    Sub OnStateChanged(id As String, state As line.status)
        If Not Me.DelegateEvents Is Nothing Then
            DelegateEvents.Invoke(Me, New OnChangeStatusEvent(id, state))
        End If
    End Sub

End Class


End Namespace
