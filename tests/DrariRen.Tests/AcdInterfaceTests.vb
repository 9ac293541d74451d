Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports DrariRen.ACD
Imports DrariRen.objects
Imports Xunit

' The ACD interface (R7) against the Asterisk stand-in stubs/AmiServer, which tests/run.sh starts on
' 127.0.0.1:5038 (user drariren, secret drariren; contexts "outbound" dial DAHDI/1, "stations" SIP).
Public Class AcdInterfaceTests
    Implements IDisposable

    Private ReadOnly got As New List(Of EventArgs)
    Private ReadOnly stations As New stations
    Private ReadOnly trunks As New Trunks
    Private ReadOnly zombie As New Zombie With {.id = "z1", .JoinedChannelNR = "1"}
    Private ReadOnly acd As New [interface] With {.hostname = "127.0.0.1", .username = "drariren", .password = "drariren",
                                                  .zombiecontext = "zombies", .interfaceid = 1}

    Public Sub New()
        stations.Add(New station With {.id = "101"})
        trunks.Add(New trunk With {.id = "1", .serverid = "1"})
        For Each l In New line() {zombie, stations("101"), trunks("1")}
            ' Each of the zombie, the station and the trunk gets Collect as its handler, so the
            ' events of the lines and of the interface all land in the one list.
            l.EventHandler = AddressOf Collect
        Next
        acd.EventHandler = AddressOf Collect
        acd.DelegateGetZombie = Function(nr) If(nr = zombie.id, zombie, Nothing)
        ' The zombie is not tied to its channel here: the interface finds it by the channel's name.
        acd.DelegateGetZombieByChannelId = Function(server, channel) Nothing
        acd.DelegateGetStationByNumber = AddressOf stations.GetByNumber
        acd.DelegateGetTrunkByNumber = AddressOf trunks.GetByNumber
        acd.DelegateGetTrunkByChannelId = AddressOf trunks.GetByChannelID
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for every test and disposes it after that test. Logging out only
    ''' when connected leaves alone an interface whose login failed or never ran, because logout on
    ''' an unconnected interface returns False.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If acd.connected Then acd.logout()
    End Sub

    ''' <summary>
    ''' Collect and WaitFor both lock got, because the handlers may run on another thread than the
    ''' one that polls.
    ''' </summary>
    Private Sub Collect(sender As Object, e As EventArgs)
        SyncLock got
            got.Add(e)
        End SyncLock
    End Sub

    ''' <summary>
    ''' WaitFor polls every 50 ms for up to 10 s and returns the earliest event of type T that
    ''' matches. Events are never removed, so the same match asked again returns the same event.
    ''' </summary>
    Private Function WaitFor(Of T As EventArgs)(match As Func(Of T, Boolean)) As T
        Dim deadline = Now.AddSeconds(10)
        Do
            SyncLock got
                Dim hit = got.OfType(Of T)().FirstOrDefault(match)
                If hit IsNot Nothing Then Return hit
            End SyncLock
            ' The deadline is checked after each lookup, so an event that arrives just before the
            ' deadline is still found. After the deadline the assert fails the test with the
            ' type's name.
            Assert.True(Now < deadline, "no " & GetType(T).Name & " came")
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>
    ''' A manager session of the test's own, standing for the far end of the calls: it sends raw
    ''' actions and keeps every packet the server sends.
    ''' </summary>
    Private Class Wire
        Implements IDisposable
        ''' <summary>
        ''' The client connects when the Wire is built, so the port must already be listening.
        ''' </summary>
        Private ReadOnly client As New TcpClient("127.0.0.1", 5038)
        Private ReadOnly packets As New List(Of String)

        Sub New()
            Dim reader As New StreamReader(client.GetStream())
            ' The reader cuts the stream into packets at blank lines. Each packet starts with vbLf
            ' and each line ends with vbLf, so Seen can look for vbLf & line & vbLf and match only
            ' whole lines, the first one included. For example, "Response: Success" is stored
            ' inside "\nResponse: Success\n".
            Dim t As New Thread(Sub()
                                    Dim packet = vbLf
                                    Try
                                        Dim line = reader.ReadLine()
                                        Do While line IsNot Nothing
                                            If line = "" Then
                                                SyncLock packets
                                                    packets.Add(packet)
                                                End SyncLock
                                                packet = vbLf
                                            Else
                                                packet &= line & vbLf
                                            End If
                                            line = reader.ReadLine()
                                        Loop
                                    Catch ex As IOException
                                    Catch ex As ObjectDisposedException
                                        ' Dispose closed the wire while ReadLine waited.
                                    End Try
                                End Sub) With {.IsBackground = True}
            ' The thread starts before the login is sent, so the reply is collected for Seen.
            ' IsBackground keeps a reader that is still blocked from holding the process open.
            t.Start()
            Send("Action: Login", "Username: drariren", "Secret: drariren")
            ' The constructor returns only after the server has accepted the login, so every Wire
            ' is ready to send actions.
            Seen("Response: Success")
        End Sub

        Sub Send(ParamArray lines As String())
            ' A manager action is its lines joined by CRLF, and a blank line ends it, hence the
            ' two closing CRLFs.
            Dim bytes = Text.Encoding.UTF8.GetBytes(String.Join(vbCrLf, lines) & vbCrLf & vbCrLf)
            client.GetStream().Write(bytes, 0, bytes.Length)
        End Sub

        ''' <summary>Waits for a packet that holds all these lines.</summary>
        Sub Seen(ParamArray lines As String())
            Dim deadline = Now.AddSeconds(10)
            Do
                SyncLock packets
                    If packets.Any(Function(p) lines.All(Function(l) p.Contains(vbLf & l & vbLf))) Then Return
                End SyncLock
                Assert.True(Now < deadline, "the server sent no packet with " & String.Join(", ", lines))
                Thread.Sleep(50)
            Loop
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Closing the client ends the reader's blocking ReadLine with one of the two
            ' exceptions it catches.
            client.Close()
        End Sub
    End Class

    <Fact>
    Public Sub DialJoinsTheTrunkAndTheServerEventsReachZombieStationAndTrunk()
        Assert.True(acd.login())
        Assert.True(acd.connected)

        ' With zombiecontext "zombies", dialing for zombie "z1" leads to a Local channel named
        ' "Local/z1@zombies-…" that is joined to the DAHDI trunk.
        Assert.True(acd.Dial("0612345", "z1", "outbound"))
        Dim toTrunk = WaitFor(Of events.ZombieJoinEvent)(Function(e) e.joinedChannelType = ChannelType.Trunk)
        Dim trunk = trunks("1")
        Assert.StartsWith("Local/z1@zombies-", toTrunk.channelid)
        Assert.StartsWith("DAHDI/1-", toTrunk.joinedChannelID)
        Assert.Equal("z1", toTrunk.zombieChannelnr)
        ' The trunk and the zombie now point at each other's channels both ways, and the trunk can
        ' be found again through its server id "1".
        Assert.Equal(toTrunk.joinedChannelID, trunk.channelid)
        Assert.Equal(toTrunk.channelid, trunk.JoinedChannelID)
        Assert.Equal("z1", trunk.JoinedChannelNR)
        Assert.Equal(ChannelType.Local, trunk.JoinedChannelType)
        Assert.Equal(toTrunk.joinedChannelID, zombie.JoinedChannelID)
        Assert.Same(trunk, trunks.GetByChannelID("1", toTrunk.joinedChannelID))

        Assert.True(acd.Dial("101", "z1", "stations"))
        Dim toStation = WaitFor(Of events.ZombieJoinEvent)(Function(e) e.joinedChannelType = ChannelType.Station)
        Dim stationChannel = toStation.joinedChannelID
        Assert.StartsWith("SIP/101-", stationChannel)
        Dim live = acd.GetAllChannels()
        ' Each entry of GetAllChannels starts with a channel name followed by "!". Matching on
        ' name & "!" stops "…;1" from also matching a longer name. A Local channel shows up as its
        ' two halves, ";1" and ";2".
        For Each ch In {toTrunk.channelid & ";1", toTrunk.channelid & ";2", toTrunk.joinedChannelID, stationChannel}
            Assert.Contains(live, Function(l) l.StartsWith(ch & "!"))
        Next

        Assert.True(acd.MeetMe("101", stationChannel, False))
        Dim meet = WaitFor(Of events.MeetMeEvent)(Function(e) e.roomid = "101")
        Assert.Equal(events.base.codes.STATION_MEET, meet.eventCode)

        ' The far end hangs the trunk up as busy; the station is hung up from here.
        Using farEnd As New Wire
            farEnd.Send("Action: Hangup", "Channel: " & toTrunk.joinedChannelID, "Cause: 17")
        End Using
        ' Cause 17 on the trunk comes back as the BUSY call result.
        Dim trunkDown = WaitFor(Of events.HangUpEvent)(Function(e) e.ChannelType = ChannelType.Trunk)
        Assert.Equal(line.CallResults.BUSY, trunkDown.callResult)
        Assert.Equal(CType(17, HangupCause), trunkDown.hangupcause)
        ' The zombie's own Local channel also gets a HANGUP event, and it carries the trunk's BUSY
        ' result under the zombie's number "z1".
        Dim zombieDown = WaitFor(Of events.HangUpEvent)(Function(e) e.channelid = toTrunk.channelid AndAlso e.hangupMode = events.HangUpEvent.Mode.HANGUP)
        Assert.Equal(line.CallResults.BUSY, zombieDown.callResult)
        Assert.Equal("z1", zombieDown.ChannelNr)

        Assert.True(acd.Hang(stationChannel))
        Dim stationDown = WaitFor(Of events.HangUpEvent)(Function(e) e.ChannelType = ChannelType.Station)
        Assert.Equal(line.CallResults.NORMAL_CLEARING, stationDown.callResult)
        Assert.Equal("101", stationDown.ChannelNr)
        ' Hangs up the Local half of the station call as well, and leaves its result unchecked.
        acd.Hang(toStation.channelid & ";1")

        Assert.True(acd.logout())
        Assert.False(acd.connected)
    End Sub

    <Fact>
    Public Sub HangRecordDtmfParkAndBridgeReachTheServerAsTheirActions()
        ' The Wire logs in before the interface does, so its session also receives the events
        ' caused by the interface's actions. Each Seen then proves that one action reached the
        ' server.
        Using server As New Wire
            acd.login()
            acd.Dial("0612345", "z1", "outbound")
            Dim join = WaitFor(Of events.ZombieJoinEvent)(Function(e) True)
            ' zombieChannel is the ";1" half of the Local channel that is joined to the trunk.
            Dim trunkChannel = join.joinedChannelID, zombieChannel = join.channelid & ";1"

            Assert.True(acd.Record(trunkChannel, "c1", "/rec/"))
            ' The recording file is path & id & ".mp3": "/rec/" & "c1" & ".mp3" gives
            ' "/rec/c1.mp3".
            server.Seen("Event: VarSet", "Channel: " & trunkChannel, "Variable: MIXMONITOR_FILENAME", "Value: /rec/c1.mp3")
            Assert.True(acd.StopRecord(trunkChannel))
            server.Seen("Event: MixMonitorStop", "Channel: " & trunkChannel)

            ' The digits are set on the channel before it is sent to play them.
            Assert.True(acd.SendDtmf("SIP/101-0000000f", trunkChannel, "12#"))
            ' SendDtmf sends the trunk channel into context "playdtmf". The target channel's name
            ' is the extension and the digits are the SendDTMF data.
            server.Seen("Event: Newexten", "Channel: " & trunkChannel, "Context: playdtmf", "Extension: SIP/101-0000000f", "Application: SendDTMF", "AppData: 12#")
            Assert.True(acd.Park(trunkChannel, "default"))
            server.Seen("Event: Newexten", "Channel: " & trunkChannel, "Context: park", "Extension: default", "Application: MusicOnHold")
            ' Parking also raises a NewExtenEvent. Its ChannelNr "1" is the trunk's id.
            Dim parked = WaitFor(Of events.NewExtenEvent)(Function(e) e.context = "park")
            Assert.Equal("1", parked.ChannelNr)

            Assert.True(acd.Bridge(zombieChannel, trunkChannel))
            server.Seen("Event: Bridge", "Channel1: " & zombieChannel, "Channel2: " & trunkChannel)
            Assert.True(acd.Hang(trunkChannel))
            ' Hanging up the trunk clears both it and the bridged Local half with cause 16.
            server.Seen("Event: Hangup", "Channel: " & trunkChannel, "Cause: 16")
            server.Seen("Event: Hangup", "Channel: " & zombieChannel, "Cause: 16")
        End Using
    End Sub

    ''' <summary>Hands the interface one server event, as its connection does.</summary>
    Private Sub Raise(handler As String, e As DrariRen.Ami.Manager.Event.ManagerEvent)
        ' Calls the interface's non-public handler by name, with a Nothing sender. If the handler
        ' is renamed, GetMethod returns Nothing and Invoke throws.
        GetType([interface]).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(acd, {Nothing, e})
    End Sub

    <Fact>
    Public Sub EventsOfLinesNotHereAndOfOtherTechnologiesAreLeftAlone()
        ' A zombie and a trunk that no line of this server stands for, bridged or sent to a meetme.
        Raise("connection_BridgeEvent", New DrariRen.Ami.Manager.Event.BridgeEvent With {.Channel1 = "Local/z9@zombies-00000001;1", .Channel2 = "SIP/101-00000002"})
        Raise("connection_BridgeEvent", New DrariRen.Ami.Manager.Event.BridgeEvent With {.Channel1 = "DAHDI/2-00000003", .Channel2 = "SIP/101-00000002"})
        Raise("connection_MeetMeJoin", New DrariRen.Ami.Manager.Event.MeetmeJoinEvent With {.Channel = "DAHDI/2-00000003", .Meetme = "101"})
        Assert.Equal(ChannelType.NONE, acd.getchanneltype("IAX2/peer-00000004"))
        Assert.Empty(got)
    End Sub

    <Fact>
    Public Sub LoginNeedsItsSettingsAndTheRightSecret()
        Dim noHost As New [interface] With {.username = "drariren", .password = "drariren"}
        ' A missing hostname is refused before any connection is tried, and logout without a login
        ' returns False.
        Assert.Throws(Of DrariRen.exceptions.missingparameterexception)(Function() noHost.login())
        Assert.False(noHost.logout())

        acd.password = "wrong"
        ' A wrong secret may fail with any exception, and the interface stays disconnected.
        Assert.ThrowsAny(Of Exception)(Function() acd.login())
        Assert.False(acd.connected)
        ' A new login starts from a new connection.
        acd.password = "drariren"
        Assert.True(acd.login())
        Assert.True(acd.connected)
    End Sub
End Class
