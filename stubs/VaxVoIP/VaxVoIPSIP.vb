' STAND-IN for the SIP softphone COM SDK (VAXSIPUSERAGENTCOMLib.VaxVoIPSIP), a Windows COM library
' that cannot be had here. It has only the members the wrapper in 006 calls and the events it
' handles. Plain: no SIP and no audio. It keeps the state the wrapper reads back (initialized,
' registered, lines open/connected/held, volumes, mute, devices, recording, wave playback) and
' raises, at once, the events that follow each call. Ports are really bound on 127.0.0.1, so a
' busy port gives error 11. Engines initialized in one process reach each other by user name, as
' through a proxy: a call, DTMF or chat message to "bob" arrives at the engine of user bob.
' SetLicenceKey ALWAYS returns False: the licence check stays in force and nothing passes it.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Each initialized instance adds itself to the shared Engines list, and FindEngine finds another
''' instance by the user part of a URI, ignoring case, while DialCall follows that engine's forward
''' target one step. DialCall gives the line a new call id, stores the caller and its line in the
''' callee's m_oIncoming under that id and raises OnIncomingCall there; the callee's AcceptCall or
''' RejectCall removes the entry and calls back PeerAnswered or PeerRejected on the caller. While
''' PeerLine is still -1 the call has not been answered, so Disconnect stops the far side's ringing
''' instead of hanging up its line. Events are raised inside the call that causes them, on the
''' caller's thread, except OnPlayWaveDone, which a timer thread raises. InitializeEx must run
''' before OpenLine, and most per-line calls need a line opened by OpenLine; a failing call leaves
''' its code for GetVaxObjectError.
''' </summary>
Public Class VaxVoIPSIP
    ' Error codes read back through GetVaxObjectError.
    Const ERR_NOT_INIT = 1, ERR_LINE = 2, ERR_BUSY = 3, ERR_NO_CALL = 4, ERR_CALL_ID = 5, ERR_FILE = 6, ERR_VALUE = 7, ERR_LICENCE = 10, ERR_PORT = 11

    Private Class Line
        Public Rtp As Socket
        Public Port As Integer
        Public CallId As String = ""
        Public Peer As VaxVoIPSIP
        Public PeerLine As Integer = -1
        Public Connected, Hold, Recording, RecOpen As Boolean
        Public MuteMic, MuteSpk As Boolean
        Public SpkVol As Integer = 255
        Public RecStart As DateTime
        Public RecSeconds As Double
        Public WaveFile As String
        Public WaveTotal, WavePos As Double
        Public WaveStart As DateTime
        Public WaveTimer As Threading.Timer

        Public Sub Clear()
            CallId = ""
            Peer = Nothing
            PeerLine = -1
            Connected = False
            Hold = False
        End Sub
    End Class

    Shared ReadOnly Engines As New List(Of VaxVoIPSIP)
    Shared ReadOnly InDevices() As String = {"Microphone (stand-in)"}
    Shared ReadOnly OutDevices() As String = {"Speakers (stand-in)"}

    Dim m_nError As Integer
    Dim m_bInit, m_bRegistered, m_bDND, m_bMicBoost, m_bMuteMic, m_bMuteSpk As Boolean
    Dim m_sUserName, m_sDisplayName, m_sProxy As String
    Dim m_sForwardTo As String = ""
    Dim m_oListen As Socket
    Dim m_aLines(-1) As Line
    ReadOnly m_oIncoming As New Dictionary(Of String, Tuple(Of VaxVoIPSIP, Integer))
    Dim m_nMicVolume As Integer = 255, m_nSpkVolume As Integer = 255, m_nSpkSoftVolume, m_nDTMFVolume As Integer
    Dim m_sUserAgent As String = "VaxVoIP stand-in", m_sSubjectSDP As String = ""
    ReadOnly m_oContacts As New List(Of String)
    Dim m_nChatStatus As Integer

    Private Function Fail(ByVal nError As Integer) As Boolean
        m_nError = nError
        Return False
    End Function

    ' The open line nLineNo, or Nothing with the error set.
    Private Function OpenedLine(ByVal nLineNo As Integer) As Line
        If Not m_bInit Then
            Fail(ERR_NOT_INIT)
        ElseIf nLineNo < 0 OrElse nLineNo >= m_aLines.Length OrElse m_aLines(nLineNo) Is Nothing Then
            Fail(ERR_LINE)
        Else
            Return m_aLines(nLineNo)
        End If
        Return Nothing
    End Function

    Private Function ConnectedLine(ByVal nLineNo As Integer) As Line
        Dim o = OpenedLine(nLineNo)
        If o IsNot Nothing AndAlso Not o.Connected Then
            Fail(ERR_NO_CALL)
            Return Nothing
        End If
        Return o
    End Function

    Private Function Bind(ByVal nPort As Integer) As Socket
        Dim oSocket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        Try
            ' Mono shares addresses by default; a port in use must fail here.
            oSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, False)
            oSocket.Bind(New IPEndPoint(IPAddress.Loopback, Math.Max(nPort, 0)))
            Return oSocket
        Catch ex As SocketException
            Fail(ERR_PORT)
        Catch ex As ArgumentException
            Fail(ERR_VALUE)
        End Try
        oSocket.Close()
        Return Nothing
    End Function

    ' The engine of the user a URI or number names ("sip:bob@host", "bob@host" or "bob").
    Private Shared Function FindEngine(ByVal sURI As String) As VaxVoIPSIP
        Dim sUser = ("" & sURI).Replace("sip:", "").Split("@"c)(0)
        SyncLock Engines
            Return Engines.FirstOrDefault(Function(e) String.Equals(e.m_sUserName, sUser, StringComparison.OrdinalIgnoreCase))
        End SyncLock
    End Function

    Public Function SetLicenceKey(ByVal sLicenceKey As String) As Boolean
        Return Fail(ERR_LICENCE)
    End Function

    Public Function GetVaxObjectError() As Integer
        Return m_nError
    End Function

    Public Function GetMyIP() As String
        Return "127.0.0.1"
    End Function

    Public Function InitializeEx(ByVal bBindToListenIP As Boolean, ByVal sListenIP As String, ByVal nListenPort As Integer, ByVal sUserName As String,
                                 ByVal sLogin As String, ByVal sLoginPwd As String, ByVal sDisplayName As String, ByVal sDomainRealm As String,
                                 ByVal sSIPProxy As String, ByVal sSIPOutBoundProxy As String, ByVal bUseSoundDevice As Boolean, ByVal nTotalLine As Integer) As Boolean
        If m_bInit Then UnInitialize()
        m_oListen = Bind(nListenPort)
        If m_oListen Is Nothing Then Return False
        m_sUserName = sUserName
        m_sDisplayName = sDisplayName
        m_sProxy = sSIPProxy
        m_aLines = New Line(Math.Max(nTotalLine, 0) - 1) {}
        m_bInit = True
        SyncLock Engines
            Engines.Add(Me)
        End SyncLock
        Return True
    End Function

    Public Function Initialize(ByVal bBindToListenIP As Boolean, ByVal sListenIP As String, ByVal nListenPort As Integer, ByVal sFromURI As String,
                               ByVal sSIPOutBoundProxy As String, ByVal sSIPProxy As String, ByVal sLoginId As String, ByVal sLoginPwd As String,
                               ByVal bUseSoundDevice As Boolean, ByVal nTotalLine As Integer) As Boolean
        Dim sUser = ("" & sFromURI).Replace("sip:", "").Split("@"c)(0)
        Return InitializeEx(bBindToListenIP, sListenIP, nListenPort, sUser, sLoginId, sLoginPwd, sUser, "", sSIPProxy, sSIPOutBoundProxy, bUseSoundDevice, nTotalLine)
    End Function

    Public Sub UnInitialize()
        If Not m_bInit Then Exit Sub
        For n = 0 To m_aLines.Length - 1
            If m_aLines(n) IsNot Nothing Then CloseLine(n)
        Next
        m_oListen.Close()
        SyncLock Engines
            Engines.Remove(Me)
        End SyncLock
        m_bInit = False
        m_bRegistered = False
    End Sub

    Public Function OpenLine(ByVal nLineNo As Integer, ByVal bBindToRTPRxIP As Boolean, ByVal sRTPRxIP As String, ByVal nRTPRxPort As Integer) As Boolean
        If Not m_bInit Then Return Fail(ERR_NOT_INIT)
        If nLineNo < 0 OrElse nLineNo >= m_aLines.Length Then Return Fail(ERR_LINE)
        If m_aLines(nLineNo) IsNot Nothing Then Return Fail(ERR_BUSY)
        Dim oRtp = Bind(nRTPRxPort)
        If oRtp Is Nothing Then Return False
        m_aLines(nLineNo) = New Line With {.Rtp = oRtp, .Port = CType(oRtp.LocalEndPoint, IPEndPoint).Port}
        Return True
    End Function

    Public Function CloseLine(ByVal nLineNo As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        If o.CallId <> "" Then Disconnect(nLineNo)
        PlayWaveClose(nLineNo)
        o.Rtp.Close()
        m_aLines(nLineNo) = Nothing
        Return True
    End Function

    Public Function IsLineOpen(ByVal nLineNo As Integer) As Boolean
        Return OpenedLine(nLineNo) IsNot Nothing
    End Function

    Public Function IsLineConnected(ByVal nLineNo As Integer) As Boolean
        Return ConnectedLine(nLineNo) IsNot Nothing
    End Function

    Public Function IsLineHold(ByVal nLineNo As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        Return o IsNot Nothing AndAlso o.Hold
    End Function

    Public Function IsLineBusy(ByVal nLineNo As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        Return o IsNot Nothing AndAlso o.CallId <> ""
    End Function

    Public Function GetCallId(ByVal nLineNo As Integer) As String
        Dim o = OpenedLine(nLineNo)
        Return If(o Is Nothing, "", o.CallId)
    End Function

    ' ---- registration: proxy and recording server ----

    Public Function RegisterToProxy(ByVal nExpire As Integer) As Boolean
        If Not m_bInit Then Return Fail(ERR_NOT_INIT)
        RaiseEvent OnTryingToRegister()
        m_bRegistered = m_sProxy <> ""
        If m_bRegistered Then
            RaiseEvent OnSuccessToRegister()
        Else
            RaiseEvent OnFailToRegister()
        End If
        Return True
    End Function

    Public Function UnRegisterToProxy() As Boolean
        If Not m_bInit Then Return Fail(ERR_NOT_INIT)
        RaiseEvent OnTryingToUnRegister()
        If m_bRegistered Then
            RaiseEvent OnSuccessToUnRegister()
        Else
            RaiseEvent OnFailToUnRegister()
        End If
        m_bRegistered = False
        Return True
    End Function

    Public Function EnableKeepAlive(ByVal nSeconds As Integer) As Boolean
        Return m_bInit OrElse Fail(ERR_NOT_INIT)
    End Function

    Public Sub DisableKeepAlive()
    End Sub

    Public Function RegisterToProxyREC(ByVal bRegister As Boolean, ByVal nExpire As Integer, ByVal sUserName As String, ByVal sLoginId As String,
                                       ByVal sLoginPwd As String, ByVal sDisplayName As String, ByVal sDomainRealm As String, ByVal sProxySIP As String) As Boolean
        Return m_bInit OrElse Fail(ERR_NOT_INIT)
    End Function

    Public Function UnRegisterToProxyREC() As Boolean
        Return m_bInit OrElse Fail(ERR_NOT_INIT)
    End Function

    Public Function OpenLineREC(ByVal nLineNo As Integer, ByVal bBindToRTPRxIP As Boolean, ByVal sRTPRxIP As String, ByVal nAudioPortRTP As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        o.RecOpen = True
        Return True
    End Function

    Public Function DialCallToREC(ByVal nLineNo As Integer, ByVal sDialNo As String) As Boolean
        Dim o = OpenedLine(nLineNo)
        Return o IsNot Nothing AndAlso (o.RecOpen OrElse Fail(ERR_LINE))
    End Function

    ' ---- calls: the far end is the engine of the user dialled ----

    Public Function DialCall(ByVal nLineNo As Integer, ByVal sDialNo As String, ByVal nInputDeviceId As Integer, ByVal nOutputDeviceId As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        If o.CallId <> "" Then Return Fail(ERR_BUSY)
        o.CallId = Guid.NewGuid().ToString("N") & "@127.0.0.1"
        RaiseEvent OnConnecting(nLineNo)
        Dim oPeer = FindEngine(sDialNo)
        If oPeer IsNot Nothing AndAlso oPeer.m_sForwardTo <> "" Then oPeer = FindEngine(oPeer.m_sForwardTo)
        If oPeer Is Nothing OrElse oPeer.m_bDND Then
            PeerRejected(nLineNo, If(oPeer Is Nothing, 404, 486), If(oPeer Is Nothing, "Not Found", "Busy Here"))
            Return True
        End If
        o.Peer = oPeer
        oPeer.m_oIncoming(o.CallId) = Tuple.Create(Me, nLineNo)
        RaiseEvent OnProvisionalResponse(nLineNo, 180, "Ringing")
        oPeer.Ring(o.CallId, m_sDisplayName, m_sUserName, "sip:" & m_sUserName & "@127.0.0.1", "sip:" & oPeer.m_sUserName & "@127.0.0.1")
        Return True
    End Function

    Public Function Connect(ByVal nLineNo As Integer, ByVal sToURI As String, ByVal nInputDeviceId As Integer, ByVal nOutputDeviceId As Integer) As Boolean
        Return DialCall(nLineNo, sToURI, nInputDeviceId, nOutputDeviceId)
    End Function

    Public Function AcceptCall(ByVal nLineNo As Integer, ByVal sCallId As String, ByVal nInputDeviceId As Integer, ByVal nOutputDeviceId As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        If o.CallId <> "" Then Return Fail(ERR_BUSY)
        Dim oFrom As Tuple(Of VaxVoIPSIP, Integer) = Nothing
        If Not m_oIncoming.TryGetValue("" & sCallId, oFrom) Then Return Fail(ERR_CALL_ID)
        m_oIncoming.Remove(sCallId)
        RaiseEvent OnIncomingCallRingingStop(sCallId)
        o.CallId = sCallId
        o.Peer = oFrom.Item1
        o.PeerLine = oFrom.Item2
        o.Connected = True
        RaiseEvent OnSuccessToConnect(nLineNo, "127.0.0.1", o.Peer.m_aLines(o.PeerLine).Port)
        o.Peer.PeerAnswered(o.PeerLine, nLineNo, o.Port)
        Return True
    End Function

    Public Function RejectCall(ByVal sCallId As String) As Boolean
        Dim oFrom As Tuple(Of VaxVoIPSIP, Integer) = Nothing
        If Not m_oIncoming.TryGetValue("" & sCallId, oFrom) Then Return Fail(ERR_CALL_ID)
        m_oIncoming.Remove(sCallId)
        RaiseEvent OnIncomingCallRingingStop(sCallId)
        oFrom.Item1.PeerRejected(oFrom.Item2, 603, "Decline")
        Return True
    End Function

    Public Function Disconnect(ByVal nLineNo As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        If o.CallId = "" Then Return Fail(ERR_NO_CALL)
        If o.PeerLine < 0 Then
            o.Peer.PeerCancelled(o.CallId)
        Else
            o.Peer.PeerHungUp(o.PeerLine)
        End If
        o.Clear()
        Return True
    End Function

    ' Blind transfer: the line is released and the far end calls sToURI.
    Public Function TransferCall(ByVal nLineNo As Integer, ByVal sToURI As String) As Boolean
        Dim o = ConnectedLine(nLineNo)
        If o Is Nothing Then Return False
        If FindEngine(sToURI) Is Nothing Then
            RaiseEvent OnFailToTransfer(nLineNo, 404, "Not Found")
            Return True
        End If
        RaiseEvent OnCallTransferAccepted(nLineNo)
        Dim oPeer = o.Peer, nPeerLine = o.PeerLine
        Disconnect(nLineNo)
        oPeer.DialCall(nPeerLine, sToURI, 0, 0)
        Return True
    End Function

    Public Function TransferCallEx(ByVal nLineNo As Integer, ByVal sToURI As String) As Boolean
        Return TransferCall(nLineNo, sToURI)
    End Function

    Public Function JoinTwoLine(ByVal nLineNoA As Integer, ByVal nLineNoB As Integer) As Boolean
        Return ConnectedLine(nLineNoA) IsNot Nothing AndAlso ConnectedLine(nLineNoB) IsNot Nothing
    End Function

    Public Function HoldLine(ByVal nLineNo As Integer) As Boolean
        Return SetHold(nLineNo, True)
    End Function

    Public Function UnHoldLine(ByVal nLineNo As Integer) As Boolean
        Return SetHold(nLineNo, False)
    End Function

    Private Function SetHold(ByVal nLineNo As Integer, ByVal bHold As Boolean) As Boolean
        Dim o = ConnectedLine(nLineNo)
        If o Is Nothing Then Return False
        If o.Hold = bHold Then Return Fail(ERR_VALUE)
        If bHold Then RaiseEvent OnTryingToHold(nLineNo) Else RaiseEvent OnTryingToUnHold(nLineNo)
        o.Hold = bHold
        If bHold Then RaiseEvent OnSuccessToHold(nLineNo) Else RaiseEvent OnSuccessToUnHold(nLineNo)
        Return True
    End Function

    Public Function DigitDTMF(ByVal nLineNo As Integer, ByVal sDigit As String) As Boolean
        Dim o = ConnectedLine(nLineNo)
        If o Is Nothing Then Return False
        If ("" & sDigit).Length <> 1 OrElse Not "0123456789*#ABCD".Contains(sDigit) Then Return Fail(ERR_VALUE)
        o.Peer.PeerDigit(o.PeerLine, sDigit)
        Return True
    End Function

    Public Function EnableDonotDisturb() As Boolean
        m_bDND = True
        Return True
    End Function

    Public Function DisableDonotDisturb() As Boolean
        m_bDND = False
        Return True
    End Function

    Public Function ForwardCall(ByVal bEnable As Boolean, ByVal sToUserName As String) As Boolean
        m_sForwardTo = If(bEnable, "" & sToUserName, "")
        Return True
    End Function

    ' What the far end sees of this engine's calls.
    Private Sub Ring(ByVal sCallId As String, ByVal sDisplayName As String, ByVal sUserName As String, ByVal sFromURI As String, ByVal sToURI As String)
        RaiseEvent OnIncomingCall(sCallId, sDisplayName, sUserName, sFromURI, sToURI)
        If m_oIncoming.ContainsKey(sCallId) Then RaiseEvent OnIncomingCallRingingStart(sCallId)
    End Sub

    Private Sub PeerAnswered(ByVal nLineNo As Integer, ByVal nPeerLine As Integer, ByVal nPeerPort As Integer)
        m_aLines(nLineNo).PeerLine = nPeerLine
        m_aLines(nLineNo).Connected = True
        RaiseEvent OnSuccessToConnect(nLineNo, "127.0.0.1", nPeerPort)
    End Sub

    Private Sub PeerRejected(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)
        m_aLines(nLineNo).Clear()
        RaiseEvent OnRequestFailureResponse(nLineNo, nStatusCode, sReasonPhrase)
        RaiseEvent OnFailToConnect(nLineNo)
    End Sub

    Private Sub PeerCancelled(ByVal sCallId As String)
        m_oIncoming.Remove(sCallId)
        RaiseEvent OnIncomingCallRingingStop(sCallId)
    End Sub

    Private Sub PeerHungUp(ByVal nLineNo As Integer)
        m_aLines(nLineNo).Clear()
        RaiseEvent OnDisconnectCall(nLineNo)
    End Sub

    Private Sub PeerDigit(ByVal nLineNo As Integer, ByVal sDigit As String)
        RaiseEvent OnDTMFDigit(nLineNo, sDigit)
    End Sub

    ' ---- codecs, DTMF modes, QoS, headers: accepted, nothing to do without SIP ----

    Public Sub SelectAllVoiceCodec()
    End Sub

    Public Sub DeselectAllVoiceCodec()
    End Sub

    Public Function SelectVoiceCodec(ByVal nCodecNo As Integer) As Boolean
        Return True
    End Function

    Public Function DeselectVoiceCodec(ByVal nCodecNo As Integer) As Boolean
        Return True
    End Function

    Public Function GetOutboundCodec(ByVal nLineNo As Integer) As Integer
        Return If(ConnectedLine(nLineNo) Is Nothing, -1, 0)
    End Function

    Public Function GetInboundCodec(ByVal nLineNo As Integer) As Integer
        Return GetOutboundCodec(nLineNo)
    End Function

    Public Function SetDTMFVolume(ByVal nVolume As Integer) As Boolean
        m_nDTMFVolume = nVolume
        Return True
    End Function

    Public Function GetDTMFVolume() As Integer
        Return m_nDTMFVolume
    End Function

    Public Function EnableForceInbandDTMF(ByVal nLineNo As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function DisableForceInbandDTMF(ByVal nLineNo As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function EnableForceInfoDTMF(ByVal nLineNo As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function DisableForceInfoDTMF(ByVal nLineNo As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function EnableForceRfc2833DTMF(ByVal nLineNo As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function DisableForceRfc2833DTMF(ByVal nLineNo As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function ActivateQosSIP(ByVal nPriorityQos As Integer) As Boolean
        Return m_bInit OrElse Fail(ERR_NOT_INIT)
    End Function

    Public Sub DeactivateQosSIP()
    End Sub

    Public Function ActivateQosRTP(ByVal nLineNo As Integer, ByVal nPriorityQos As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function DeactivateQosRTP(ByVal nLineNo As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function AddCustomHeader(ByVal nLineNo As Integer, ByVal nReqId As Integer, ByVal sName As String, ByVal sValue As String) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function RemoveCustomHeader(ByVal nLineNo As Integer, ByVal nReqId As Integer, ByVal sName As String) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function RemoveCustomHeaderAll(ByVal nLineNo As Integer, ByVal nReqId As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function CryptCOMM(ByVal bEnable As Boolean, ByVal sRemoteIP As String, ByVal nRemotePort As Integer) As Boolean
        Return True
    End Function

    Public Function SetUserAgentSIP(ByVal sUserAgentName As String) As Boolean
        m_sUserAgent = sUserAgentName
        Return True
    End Function

    Public Function GetUserAgentSIP() As String
        Return m_sUserAgent
    End Function

    Public Function SetSubjectSDP(ByVal sSubjectSDP As String) As Boolean
        m_sSubjectSDP = sSubjectSDP
        Return True
    End Function

    Public Function GetSubjectSDP() As String
        Return m_sSubjectSDP
    End Function

    Public Sub SetSessionLostTick(ByVal nMinute As Integer)
    End Sub

    Public Function GetVersionFile() As String
        Return GetType(VaxVoIPSIP).Assembly.GetName().Version.ToString()
    End Function

    Public Function GetVersionSDK() As String
        Return GetVersionFile()
    End Function

    Public Function GetSizeJitterBuffer(ByVal nLineNo As Integer) As Integer
        Return 0
    End Function

    Public Function GetCountPacketLost(ByVal nLineNo As Integer) As Integer
        Return 0
    End Function

    ' ---- audio devices, volumes, mute and boost (no sound: levels are always 0) ----

    Public Function GetAudioInDevTotal() As Integer
        Return InDevices.Length
    End Function

    Public Function GetAudioOutDevTotal() As Integer
        Return OutDevices.Length
    End Function

    Public Function GetAudioInDevName(ByVal nDeviceId As Integer) As String
        Return If(nDeviceId >= 0 AndAlso nDeviceId < InDevices.Length, InDevices(nDeviceId), "")
    End Function

    Public Function GetAudioOutDevName(ByVal nDeviceId As Integer) As String
        Return If(nDeviceId >= 0 AndAlso nDeviceId < OutDevices.Length, OutDevices(nDeviceId), "")
    End Function

    Public Function GetAudioInDevId(ByVal nDeviceId As Integer) As Integer
        Return If(nDeviceId >= 0 AndAlso nDeviceId < InDevices.Length, nDeviceId, -1)
    End Function

    Public Function GetAudioOutDevId(ByVal nDeviceId As Integer) As Integer
        Return If(nDeviceId >= 0 AndAlso nDeviceId < OutDevices.Length, nDeviceId, -1)
    End Function

    Public Function GetMicSoundLevel() As Integer
        Return 0
    End Function

    Public Function GetSpkSoundLevel() As Integer
        Return 0
    End Function

    Public Function GetMicVolume() As Integer
        Return m_nMicVolume
    End Function

    Public Function SetMicVolume(ByVal nVolume As Integer) As Boolean
        If nVolume < 0 OrElse nVolume > 255 Then Return Fail(ERR_VALUE)
        m_nMicVolume = nVolume
        Return True
    End Function

    Public Function GetSpkVolume() As Integer
        Return m_nSpkVolume
    End Function

    Public Function SetSpkVolume(ByVal nVolume As Integer) As Boolean
        If nVolume < 0 OrElse nVolume > 255 Then Return Fail(ERR_VALUE)
        m_nSpkVolume = nVolume
        Return True
    End Function

    Public Function SetSpkSoftVolume(ByVal nVolume As Integer) As Boolean
        If nVolume < 0 Then Return Fail(ERR_VALUE)
        m_nSpkSoftVolume = nVolume
        Return True
    End Function

    Public Function SetLineSpkVol(ByVal nLineNo As Integer, ByVal nVolume As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        If nVolume < 0 OrElse nVolume > 255 Then Return Fail(ERR_VALUE)
        o.SpkVol = nVolume
        Return True
    End Function

    Public Function GetLineSpkVol(ByVal nLineNo As Integer) As Integer
        Dim o = OpenedLine(nLineNo)
        Return If(o Is Nothing, -1, o.SpkVol)
    End Function

    Public Function EnableMicBoost() As Boolean
        m_bMicBoost = True
        Return True
    End Function

    Public Function DisableMicBoost() As Boolean
        m_bMicBoost = False
        Return True
    End Function

    Public Function IsMicBoostEnable() As Boolean
        Return m_bMicBoost
    End Function

    Public Function EnableAGC(ByVal nLevel As Integer) As Boolean
        Return True
    End Function

    Public Function DisableAGC() As Boolean
        Return True
    End Function

    Public Function EnableEchoNoiseCancellation() As Boolean
        Return True
    End Function

    Public Function DisableEchoNoiseCancellation() As Boolean
        Return True
    End Function

    Public Function VoiceChanger(ByVal nPitch As Integer) As Boolean
        Return True
    End Function

    Public Function MuteMic(ByVal bMute As Boolean) As Boolean
        m_bMuteMic = bMute
        Return True
    End Function

    Public Function MuteSpk(ByVal bMute As Boolean) As Boolean
        m_bMuteSpk = bMute
        Return True
    End Function

    Public Function MuteLineMIC(ByVal nLineNo As Integer, ByVal bEnable As Boolean) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        o.MuteMic = bEnable
        Return True
    End Function

    Public Function MuteLineSPK(ByVal nLineNo As Integer, ByVal bEnable As Boolean) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        o.MuteSpk = bEnable
        Return True
    End Function

    Public Function ConfAllowLine(ByVal nLineNo As Integer, ByVal bAllowListen As Boolean, ByVal bAllowSpeak As Boolean) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function LineVoiceChannelSPK(ByVal nLineNo As Integer, ByVal nChannel As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function PlayAddPCM(ByVal nLineNo As Integer, ByVal nDataPCM As Integer, ByVal nSizePCM As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function PlayResetPCM(ByVal nLineNo As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function CaptureStreamPCM(ByVal nLineNo As Integer, ByVal bEnable As Boolean) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    Public Function DetectAMD(ByVal nLineNo As Integer, ByVal bEnable As Boolean, ByVal nAnalysisTime As Integer,
                              ByVal nSilenceTime As Integer, ByVal nSilenceCount As Integer) As Boolean
        Return IsLineOpen(nLineNo)
    End Function

    ' ---- recording: the time is kept, the saved wave file holds that much silence (8 kHz, 16 bit, mono) ----

    Public Function StartRecording(ByVal nLineNo As Integer, ByVal nRecordVoice As Integer, ByVal bRecordCompress As Boolean) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        If o.Recording Then Return Fail(ERR_BUSY)
        o.Recording = True
        o.RecStart = DateTime.Now
        Return True
    End Function

    Public Function StopRecording(ByVal nLineNo As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        If o.Recording Then o.RecSeconds += (DateTime.Now - o.RecStart).TotalSeconds
        o.Recording = False
        Return True
    End Function

    Public Function ResetRecording(ByVal nLineNo As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        o.RecSeconds = 0
        o.RecStart = DateTime.Now
        Return True
    End Function

    Public Function IsRecording(ByVal nLineNo As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        Return o IsNot Nothing AndAlso o.Recording
    End Function

    Public Function SaveRecordingToWaveFile(ByVal nLineNo As Integer, ByVal sFileName As String) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        Dim nBytes = CInt(o.RecSeconds * 8000) * 2
        Try
            Using w As New BinaryWriter(File.Create(sFileName))
                w.Write("RIFF".ToCharArray())
                w.Write(36 + nBytes)
                w.Write("WAVEfmt ".ToCharArray())
                w.Write(16)
                w.Write(CShort(1))
                w.Write(CShort(1))
                w.Write(8000)
                w.Write(16000)
                w.Write(CShort(2))
                w.Write(CShort(16))
                w.Write("data".ToCharArray())
                w.Write(nBytes)
                w.Write(New Byte(nBytes - 1) {})
            End Using
        Catch ex As Exception
            Return Fail(ERR_FILE)
        End Try
        Return True
    End Function

    ' ---- wave playback: timed by the clock, OnPlayWaveDone when the file's time has run ----

    Public Function PlayWaveOpen(ByVal nLineNo As Integer, ByVal sFileName As String) As Boolean
        Dim o = OpenedLine(nLineNo)
        If o Is Nothing Then Return False
        Try
            Using r As New BinaryReader(File.OpenRead(sFileName))
                Dim aHead = r.ReadBytes(44)
                If aHead.Length < 44 OrElse Text.Encoding.ASCII.GetString(aHead, 8, 4) <> "WAVE" Then Return Fail(ERR_FILE)
                PlayWaveClose(nLineNo)
                o.WaveTotal = BitConverter.ToInt32(aHead, 40) / Math.Max(BitConverter.ToInt32(aHead, 28), 1)
            End Using
        Catch ex As Exception
            Return Fail(ERR_FILE)
        End Try
        o.WaveFile = sFileName
        Return True
    End Function

    Private Function WaveLine(ByVal nLineNo As Integer) As Line
        Dim o = OpenedLine(nLineNo)
        If o IsNot Nothing AndAlso o.WaveFile Is Nothing Then
            Fail(ERR_FILE)
            Return Nothing
        End If
        Return o
    End Function

    Public Function PlayWaveStart(ByVal nLineNo As Integer, ByVal bListen As Boolean) As Boolean
        Dim o = WaveLine(nLineNo)
        If o Is Nothing Then Return False
        If o.WaveTimer Is Nothing Then
            o.WaveStart = DateTime.Now
            o.WaveTimer = New Threading.Timer(Sub(x) WaveDone(nLineNo, o), Nothing, CInt((o.WaveTotal - o.WavePos) * 1000), Threading.Timeout.Infinite)
        End If
        Return True
    End Function

    Private Sub WaveDone(ByVal nLineNo As Integer, ByVal o As Line)
        PlayWavePause(nLineNo)
        o.WavePos = 0
        RaiseEvent OnPlayWaveDone(nLineNo)
    End Sub

    Public Function PlayWavePause(ByVal nLineNo As Integer) As Boolean
        Dim o = WaveLine(nLineNo)
        If o Is Nothing Then Return False
        If o.WaveTimer IsNot Nothing Then
            o.WavePos = PlayWavePosition(nLineNo)
            o.WaveTimer.Dispose()
            o.WaveTimer = Nothing
        End If
        Return True
    End Function

    Public Function PlayWaveStop(ByVal nLineNo As Integer) As Boolean
        If Not PlayWavePause(nLineNo) Then Return False
        m_aLines(nLineNo).WavePos = 0
        Return True
    End Function

    Public Function PlayWaveClose(ByVal nLineNo As Integer) As Boolean
        If Not PlayWaveStop(nLineNo) Then Return False
        m_aLines(nLineNo).WaveFile = Nothing
        Return True
    End Function

    Public Function PlayWaveSkipTo(ByVal nLineNo As Integer, ByVal nSeconds As Integer) As Boolean
        Dim o = WaveLine(nLineNo)
        If o Is Nothing Then Return False
        If nSeconds < 0 OrElse nSeconds > o.WaveTotal Then Return Fail(ERR_VALUE)
        Dim bPlaying = o.WaveTimer IsNot Nothing
        PlayWavePause(nLineNo)
        o.WavePos = nSeconds
        Return Not bPlaying OrElse PlayWaveStart(nLineNo, True)
    End Function

    Public Function PlayWaveTotalTime(ByVal nLineNo As Integer) As Integer
        Dim o = WaveLine(nLineNo)
        Return If(o Is Nothing, 0, CInt(Math.Floor(o.WaveTotal)))
    End Function

    Public Function PlayWavePosition(ByVal nLineNo As Integer) As Integer
        Dim o = WaveLine(nLineNo)
        If o Is Nothing Then Return 0
        Dim nPos = o.WavePos + If(o.WaveTimer Is Nothing, 0, (DateTime.Now - o.WaveStart).TotalSeconds)
        Return CInt(Math.Floor(Math.Min(nPos, o.WaveTotal)))
    End Function

    Public Function IsWaveFilePlaying(ByVal nLineNo As Integer) As Boolean
        Dim o = OpenedLine(nLineNo)
        Return o IsNot Nothing AndAlso o.WaveTimer IsNot Nothing
    End Function

    ' ---- video: no video device here ----

    Public Function GetVideoDevTotal() As Integer
        Return 0
    End Function

    Public Function GetVideoDevName(ByVal nDeviceId As Integer) As String
        Return ""
    End Function

    Public Function OpenVideoDev(ByVal nDeviceId As Integer, ByVal nQuality As Integer) As Boolean
        Return Fail(ERR_VALUE)
    End Function

    Public Sub CloseVideoDev()
    End Sub

    Public Sub SelectAllVideoCodec(ByVal nQuality As Integer)
    End Sub

    Public Sub DeselectAllVideoCodec()
    End Sub

    Public Function SelectVideoCodec(ByVal nCodecNo As Integer, ByVal nQuality As Integer) As Boolean
        Return True
    End Function

    Public Function DeselectVideoCodec(ByVal nCodecNo As Integer) As Boolean
        Return True
    End Function

    ' ---- chat between engines ----

    Public Function ChatAddContact(ByVal sUserName As String) As Boolean
        If Not m_bInit Then Return Fail(ERR_NOT_INIT)
        If m_oContacts.Contains(sUserName) Then Return Fail(ERR_VALUE)
        m_oContacts.Add(sUserName)
        Dim oPeer = FindEngine(sUserName)
        If oPeer IsNot Nothing Then RaiseEvent OnChatContactStatus(sUserName, oPeer.m_nChatStatus)
        Return True
    End Function

    Public Function ChatRemoveContact(ByVal sUserName As String) As Boolean
        Return m_oContacts.Remove(sUserName) OrElse Fail(ERR_VALUE)
    End Function

    Public Function ChatSetMyStatus(ByVal nStatusId As Integer) As Boolean
        If Not m_bInit Then Return Fail(ERR_NOT_INIT)
        m_nChatStatus = nStatusId
        SyncLock Engines
            For Each e In Engines.Where(Function(x) x.m_oContacts.Contains(m_sUserName)).ToList()
                e.ChatStatus(m_sUserName, nStatusId)
            Next
        End SyncLock
        Return True
    End Function

    Public Function ChatSendMessageTyping(ByVal sUserName As String, ByVal nUserValue32bit As Integer) As Boolean
        If Not m_bInit Then Return Fail(ERR_NOT_INIT)
        Dim oPeer = FindEngine(sUserName)
        If oPeer Is Nothing Then
            RaiseEvent OnChatSendMsgTypingFail(sUserName, 404, "Not Found", nUserValue32bit)
        Else
            oPeer.ChatReceive(m_sUserName, Nothing)
            RaiseEvent OnChatSendMsgTypingSuccess(sUserName, nUserValue32bit)
        End If
        Return True
    End Function

    Public Function ChatSendMessageText(ByVal sUserName As String, ByVal sMsgText As String, ByVal nMsgType As Integer, ByVal nUserValue32bit As Integer) As Boolean
        If Not m_bInit Then Return Fail(ERR_NOT_INIT)
        Dim oPeer = FindEngine(sUserName)
        If oPeer Is Nothing Then
            RaiseEvent OnChatSendMsgTextFail(sUserName, 404, "Not Found", sMsgText, nUserValue32bit)
        Else
            oPeer.ChatReceive(m_sUserName, sMsgText)
            RaiseEvent OnChatSendMsgTextSuccess(sUserName, sMsgText, nUserValue32bit)
        End If
        Return True
    End Function

    Private Sub ChatStatus(ByVal sUserName As String, ByVal nStatusId As Integer)
        RaiseEvent OnChatContactStatus(sUserName, nStatusId)
    End Sub

    ' Nothing as the text: the sender started typing.
    Private Sub ChatReceive(ByVal sFrom As String, ByVal sMsgText As String)
        If sMsgText Is Nothing Then
            RaiseEvent OnChatRecvMsgTypingStart(sFrom)
        Else
            RaiseEvent OnChatRecvMsgTypingStop()
            RaiseEvent OnChatRecvMsgText(sFrom, sMsgText)
        End If
    End Sub

    ' ---- events the wrapper handles ----

    Public Event OnTryingToRegister()
    Public Event OnSuccessToRegister()
    Public Event OnFailToRegister()
    Public Event OnFailToRegisterEx(ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)
    Public Event OnTryingToReRegister()
    Public Event OnSuccessToReRegister()
    Public Event OnFailToReRegister()
    Public Event OnFailToReRegisterEx(ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)
    Public Event OnTryingToUnRegister()
    Public Event OnSuccessToUnRegister()
    Public Event OnFailToUnRegister()
    Public Event OnConnecting(ByVal nLineNo As Integer)
    Public Event OnSuccessToConnect(ByVal nLineNo As Integer, ByVal sToRTPIP As String, ByVal nToRTPPort As Integer)
    Public Event OnFailToConnect(ByVal nLineNo As Integer)
    Public Event OnDisconnectCall(ByVal nLineNo As Integer)
    Public Event OnIncomingCall(ByVal sCallId As String, ByVal sDisplayName As String, ByVal sUserName As String, ByVal sFromURI As String, ByVal sToURI As String)
    Public Event OnIncomingCallRingingStart(ByVal sCallId As String)
    Public Event OnIncomingCallRingingStop(ByVal sCallId As String)
    Public Event OnCallTransferAccepted(ByVal nLineNo As Integer)
    Public Event OnFailToTransfer(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)
    Public Event OnProvisionalResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)
    Public Event OnRedirectionResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String, ByVal sContact As String)
    Public Event OnRequestFailureResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)
    Public Event OnServerFailureResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)
    Public Event OnGeneralFailureResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)
    Public Event OnTryingToHold(ByVal nLineNo As Integer)
    Public Event OnSuccessToHold(ByVal nLineNo As Integer)
    Public Event OnFailToHold(ByVal nLineNo As Integer)
    Public Event OnTryingToUnHold(ByVal nLineNo As Integer)
    Public Event OnSuccessToUnHold(ByVal nLineNo As Integer)
    Public Event OnFailToUnHold(ByVal nLineNo As Integer)
    Public Event OnDTMFDigit(ByVal nLineNo As Integer, ByVal sDigit As String)
    Public Event OnPlayWaveDone(ByVal nLineNo As Integer)
    Public Event OnChatContactStatus(ByVal sUserName As String, ByVal nStatusId As Integer)
    Public Event OnChatSendMsgTextSuccess(ByVal sUserName As String, ByVal sMsgText As String, ByVal nUserValue32bit As Integer)
    Public Event OnChatSendMsgTextFail(ByVal sUserName As String, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String, ByVal sMsgText As String, ByVal nUserValue32bit As Integer)
    Public Event OnChatSendMsgTypingSuccess(ByVal sUserName As String, ByVal nUserValue32bit As Integer)
    Public Event OnChatSendMsgTypingFail(ByVal sUserName As String, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String, ByVal nUserValue32bit As Integer)
    Public Event OnChatRecvMsgText(ByVal sUserName As String, ByVal sMsgText As String)
    Public Event OnChatRecvMsgTypingStart(ByVal sUserName As String)
    Public Event OnChatRecvMsgTypingStop()
    Public Event OnIncomingDiagnostic(ByVal sMsgSIP As String, ByVal sFromIP As String, ByVal nFromPort As Integer)
    Public Event OnOutgoingDiagnostic(ByVal sMsgSIP As String, ByVal sToIP As String, ByVal nToPort As Integer)
    Public Event OnVoiceMailMsg(ByVal bIsMsgWaiting As Boolean, ByVal nNewMsgCount As Integer, ByVal nOldMsgCount As Integer,
                                ByVal nNewUrgentMsgCount As Integer, ByVal nOldUrgentMsgCount As Integer, ByVal sMsgAccount As String)
    Public Event OnSessionLostEvent(ByVal nLineNo As Integer)
    Public Event OnMsgNOTIFY(ByVal sMsg As String)
    Public Event OnVoiceStreamPCM(ByVal nLineNo As Integer, ByVal nDataPCM As Integer, ByVal nSizePCM As Integer)
    Public Event OnDetectedAMD(ByVal nLineNo As Integer, ByVal bIsHuman As Integer)
End Class
