Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports VaxVoipDll
Imports Xunit

' The engine and the stand-in's registry of engines are shared by the whole process.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Job X1 on the SDK stand-in. Main.Init stays refused by the licence check (and shows a modal box,
' so no test calls it): the tests start the engine behind it, with the wrapper's VaxInitObject.
Public Class PhoneTests

    ' Starts an engine on one line for user sUser; each test uses its own users and uninitializes its engines.
    Private Shared Function Started(ByVal o As cVaxSIPUserAgent, ByVal sUser As String, Optional ByVal sProxy As String = "127.0.0.1") As cVaxSIPUserAgent
        Assert.True(o.VaxInitObject(sUser, sUser, "pwd", sUser, "127.0.0.1", sProxy, True, 1))
        Return o
    End Function

    Private Shared Function Logged(ByVal m As Main) As List(Of String)
        Dim log As New List(Of String)
        AddHandler m.OnPhoneEvent, Sub(ev, ok, code, desc) log.Add(Kind(ev, ok, code))
        Return log
    End Function

    ' By value: the kinds the agent desktop switches on are other names of the same values.
    Private Shared Function Kind(ByVal e As Main.EVENTS, ByVal ok As Boolean, Optional ByVal code As String = "") As String
        Return CInt(e) & " " & ok & " " & code
    End Function

    ' Init's "Invalid licence" box is modal: a timer on the same thread closes it.
    <Fact>
    Public Sub Init_IsRefusedByTheLicenceCheck()
        Dim m As New Main()
        Dim shown As Integer = 0
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        shown += 1
                                        f.Close()
                                    Next
                                End Sub
        closer.Start()
        Assert.False(m.Init("agent0", "agent0", "pwd", "agent0", "127.0.0.1", "127.0.0.1", True, 1))
        closer.Stop()
        Assert.Equal(1, shown)
        Assert.False(m.Initialized)
    End Sub

    <Fact>
    Public Sub Main_RegistersAnswersAndHangsUp()
        Dim m As New Main()
        Dim log = Logged(m)
        Started(Var.Phone, "agent1")
        Dim far = Started(New cVaxSIPUserAgent(), "far1")
        Assert.True(m.RegisterToProxy(1800))
        Assert.True(far.DialCall(0, "agent1", 0, 0))
        Dim sCallId = far.GetCallId(0)
        Assert.True(m.AcceptCall(0, sCallId, 0, 0))
        Assert.True(far.IsLineConnected(0))
        Assert.True(m.Hang(0))
        Assert.False(far.IsLineBusy(0))
        m.Uninitialize()
        far.UnInitialize()
        Assert.Equal({Kind(Main.EVENTS.INIT, True), Kind(Main.EVENTS.REGISTERING, True), Kind(Main.EVENTS.REGISTERED, True), Kind(Main.EVENTS.INVITE, True, sCallId), Kind(Main.EVENTS.CONNECTED, True, "127.0.0.1"),
                      Kind(Main.EVENTS.TRYUNREGISTER, True), Kind(Main.EVENTS.UNREGISTER, True), Kind(Main.EVENTS.UNINIT, True)}, log)
    End Sub

    ' A failure comes as the same kind with success False.
    <Fact>
    Public Sub Main_ReportsFailuresWithSuccessFalse()
        Dim m As New Main()
        Dim log = Logged(m)
        Started(Var.Phone, "agent2", "")
        m.RegisterToProxy(60)
        m.Uninitialize()
        ' A failed registration never comes as REGISTERED, the value of the desktop's REG_SUCCESS.
        Assert.Equal({Kind(Main.EVENTS.INIT, True), Kind(Main.EVENTS.REGISTERING, True), Kind(Main.EVENTS.REG_FAILURE, False), Kind(Main.EVENTS.TRYUNREGISTER, True), Kind(Main.EVENTS.UNREGISTER, False), Kind(Main.EVENTS.UNINIT, True)}, log)
    End Sub

    <Fact>
    Public Sub Main_AudioDevicesVolumesBoostAndMute()
        Dim m As New Main()
        Assert.True(m.GetAudioInDevTotal() > 0 AndAlso m.GetAudioOutDevTotal() > 0)
        Assert.NotEqual("", m.GetAudioInDevName(0))
        m.SetMicVolume(120)
        m.SetSpkVolume(80)
        Assert.Equal(120, m.GetMicVolume())
        Assert.Equal(80, m.GetSpkVolume())
        m.SetMicBoost(True)
        Assert.True(Var.Phone.IsMicBoostEnable())
        m.SetMicBoost(False)
        Assert.False(Var.Phone.IsMicBoostEnable())
        Started(Var.Phone, "agent3")
        m.SetActiveAudioInDevice(0)
        Assert.Equal(0, Var.Phone.GetActiveAudioInDevice())
        Assert.True(Var.Phone.MuteLineMIC(0, True))
        m.MuteSpk(True)
        Assert.Equal(0, m.GetMicSoundLevel())
        ' Uninitialize puts lines and active devices back to their first values.
        m.Uninitialize()
        Assert.Equal(-1, Var.Phone.GetActiveAudioInDevice())
        Assert.Equal(0, Var.Phone.GetTotalLine())
    End Sub

    <Fact>
    Public Sub Wrapper_DialHoldDtmfAndTransfer()
        Dim a = Started(New cVaxSIPUserAgent(), "a4"), b = Started(New cVaxSIPUserAgent(), "b4"), c = Started(New cVaxSIPUserAgent(), "c4")
        Dim log As New List(Of String)
        AddHandler b.evOnIncomingCall, Sub(id, name, user, sFrom, sTo) b.AcceptCall(0, id, 0, 0)
        AddHandler a.evOnSuccessToHold, Sub(n) log.Add("hold")
        AddHandler b.evOnDTMFDigit, Sub(n, d) log.Add("dtmf " & d)
        AddHandler b.evOnCallTransferAccepted, Sub(n) log.Add("transfer")
        AddHandler a.evOnDisconnectCall, Sub(n) log.Add("a hung up")
        AddHandler c.evOnIncomingCall, Sub(id, name, user, sFrom, sTo) log.Add("c rings from " & user)
        Assert.True(a.DialCall(0, "sip:b4@127.0.0.1", 0, 0))
        Assert.True(a.IsLineConnected(0) AndAlso b.IsLineConnected(0))
        Assert.True(a.HoldLine(0))
        Assert.True(a.IsLineHold(0))
        Assert.True(a.UnHoldLine(0))
        Assert.True(a.DigitDTMF(0, "5"))
        Assert.True(b.TransferCall(0, "c4"))
        Assert.False(b.IsLineBusy(0))
        For Each o In {a, b, c}
            o.UnInitialize()
        Next
        Assert.Equal({"hold", "dtmf 5", "transfer", "a hung up", "c rings from a4"}, log)
    End Sub

    <Fact>
    Public Sub Wrapper_RecordsAndPlaysTheWaveFileBack()
        Dim a = Started(New cVaxSIPUserAgent(), "a5")
        Dim sFile = Path.Combine(Path.GetTempPath(), "vaxvoip-test.wav")
        Dim done As New Threading.ManualResetEventSlim()
        AddHandler a.evOnPlayWaveDone, Sub(n) done.Set()
        Assert.True(a.StartRecording(0, 0, False))
        Assert.True(a.IsRecording(0))
        Threading.Thread.Sleep(1100)
        Assert.True(a.StopRecording(0))
        Assert.True(a.SaveRecordingToWaveFile(0, sFile))
        Assert.True(a.PlayWaveOpen(0, sFile))
        Assert.Equal(1, a.PlayWaveTotalTime(0))
        Assert.True(a.PlayWaveStart(0, True))
        Assert.True(a.IsWaveFilePlaying(0))
        Assert.True(done.Wait(5000))
        Assert.False(a.IsWaveFilePlaying(0))
        a.UnInitialize()
        File.Delete(sFile)
    End Sub

    <Fact>
    Public Sub Wrapper_ChatsWithContacts()
        Dim a = Started(New cVaxSIPUserAgent(), "a6"), b = Started(New cVaxSIPUserAgent(), "b6")
        Dim log As New List(Of String)
        AddHandler a.evOnChatContactStatus, Sub(u, s) log.Add(u & " status " & s)
        AddHandler b.evOnChatRecvMsgText, Sub(u, t) log.Add(u & ": " & t)
        AddHandler a.evOnChatSendMsgTextFail, Sub(u, code, r, t, v) log.Add(u & " " & code)
        Assert.True(a.ChatAddContact("b6"))
        Assert.True(b.ChatSetMyStatus(2))
        Assert.True(a.ChatSendMessageText("b6", "hello", 0, 1))
        Assert.True(a.ChatSendMessageText("nobody", "hello", 0, 1))
        a.UnInitialize()
        b.UnInitialize()
        Assert.Equal({"b6 status 0", "b6 status 2", "a6: hello", "nobody 404"}, log)
    End Sub

    ' Busy ports (error 11) are skipped, not reported: SIP and RTP start on the next free ones.
    <Fact>
    Public Sub VaxInitObject_SkipsBusyPorts()
        Dim nPort As Integer
        Using sip As New UdpClient(New IPEndPoint(IPAddress.Loopback, 6060)), rtp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 7000))
            Dim b = Started(New cVaxSIPUserAgent(), "b7"), a = Started(New cVaxSIPUserAgent(), "a7")
            AddHandler b.evOnIncomingCall, Sub(id, name, user, sFrom, sTo) b.AcceptCall(0, id, 0, 0)
            AddHandler a.evOnSuccessToConnect, Sub(n, ip, port) nPort = port
            Assert.Equal(1, b.GetTotalLine())
            a.DialCall(0, "b7", 0, 0)
            a.UnInitialize()
            b.UnInitialize()
        End Using
        Assert.Equal(7002, nPort)
    End Sub

    ' Recording failures come back as evOnStatusMsgREC with the code and its text, and only once
    ' recording was switched on.
    <Fact>
    Public Sub DialCallToREC_ReportsFailuresByEventOnceRecordingIsOn()
        Dim a = Started(New cVaxSIPUserAgent(), "a8")
        Dim log As New List(Of String)
        AddHandler a.evOnStatusMsgREC, Sub(n, code, msg) log.Add(n & " " & code & " " & msg)
        a.DialCallToREC(3)
        Assert.True(a.RegisterToProxyREC(False, 60, "rec", "rec", "pwd", "rec", "127.0.0.1", "127.0.0.1"))
        a.DialCallToREC(3)
        a.DialCallToREC(0)
        a.UnInitialize()
        Assert.Equal({"3 2 Invalid line number or the line is not open."}, log)
    End Sub

    ' The QoS loops run over the open lines only: no call on a line past the last (error 2).
    <Fact>
    Public Sub QosLoops_StayOnTheOpenLines()
        Dim a = Started(New cVaxSIPUserAgent(), "a9")
        a.ActivateQosRTP(5)
        Assert.NotEqual(2, a.GetVaxObjectError())
        a.DeactivateQosRTP()
        Assert.NotEqual(2, a.GetVaxObjectError())
        a.UnInitialize()
    End Sub

    <Fact>
    Public Sub GetSubjectSDP_ReadsTheSubjectNotTheUserAgent()
        Dim a As New cVaxSIPUserAgent()
        a.SetUserAgentSIP("agent/1.0")
        a.SetSubjectSDP("call")
        Assert.Equal("call", a.GetSubjectSDP())
    End Sub

End Class
