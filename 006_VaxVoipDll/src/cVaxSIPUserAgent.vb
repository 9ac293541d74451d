' Wraps one COM SIP user-agent object so the rest of the program can set it up, open call lines,
' register with a proxy, place and answer calls, and drive audio, recording, wave playback, chat,
' QoS and video through plain methods. Most methods pass their arguments straight to the COM
' object. Many of them also show an error message through cVaxErrorMsg when the call returns
' False. VaxInitObject is the start-up path: it looks for a free SIP listen port, opens each line
' on its own RTP port, and records the line count that GetTotalLine and the all-line QoS subs rely
' on; UnInitialize clears that count again. The COM object's events arrive in the Handles subs
' near the end, and each of those either calls the single DlgOnPhoneEvent callback, when one is
' set, or raises the matching ev-prefixed event.
Option Strict Off
Option Explicit On

Imports VAXSIPUSERAGENTCOMLib

Class cVaxSIPUserAgent
    ''' <summary>
    ''' Single callback signature that can replace many of the ev events. ev says what happened and
    ''' success says whether it worked. The two String slots carry event-specific data: call id and
    ''' display name for INVITE, status code and reason for failed registration, remote RTP IP and
    ''' port for CONNECTED, SIP text and sender IP for LOG. Other events pass Nothing in both slots.
    ''' </summary>
    Public Delegate Sub OnPhoneEvent(ev As EVENTS, success As Boolean, nStatusCode As String, desc As String)
    ''' <summary>
    ''' When this is set, the routing handlers below invoke it and skip their ev event, so a
    ''' consumer hears those notifications through one path only. Handlers for hold, chat, transfer,
    ''' responses, PCM, DTMF and several others raise their events whatever this holds.
    ''' </summary>
    Public Property DlgOnPhoneEvent As OnPhoneEvent
    ''' <summary>
    ''' Created once in New and kept for the object's whole life; WithEvents is what connects the
    ''' Handles clauses below to this object's events.
    ''' </summary>
    Dim WithEvents m_objVaxVoIP As VAXSIPUSERAGENTCOMLib.VaxVoIPSIP
    ''' <summary>
    ''' Values passed as the first delegate argument. Some values cover more than one outcome and
    ''' are told apart only by the success flag. REGISTERED carries both register success and plain
    ''' register failure, UNREGISTER carries both unregister outcomes, and REREGISTERING carries
    ''' trying, success and failure of re-registration.
    ''' </summary>
    Enum EVENTS As Integer
        INIT = 0
        UNINIT
        REGISTERING
        REREGISTERING
        REGISTERED
        UNREGISTER
        TRYUNREGISTER
        INVITE
        CONNECTING
        CONNECTED
        DISCONNECT
        LOG
    End Enum
    ''' <summary>
    ''' Turns the object's numeric error codes into text; ShowErrorMsg displays it, while
    ''' OnStatusMsgREC only fetches the text and passes it on in an event.
    ''' </summary>
    Dim m_objVaxErrorMsg As cVaxErrorMsg
    ''' <summary>
    ''' Gate for the recording leg: DialCallToREC and UnRegisterToProxyREC do nothing while it is
    ''' False. It starts False and only RegisterToProxyREC changes it.
    ''' </summary>
    Dim m_bEnableREC As Boolean
    ''' <summary>
    ''' Number of lines opened by VaxInitObject. It stays 0 until that succeeds and goes back to 0
    ''' in UnInitialize. The all-line QoS subs loop from 0 to this value minus 1.
    ''' </summary>
    Dim m_nTotalLine As Integer
    ''' <summary>
    ''' Public video settings read by CaptureVideoDevice, SelectAllVideoCodec and SelectVideoCodec.
    ''' Writing these fields directly does not reopen the device; the SetActiveVideoDevice,
    ''' SetVideoQuality and ActivateVideoDevice subs do.
    ''' </summary>
    Public m_nVideoDeviceId As Integer
    Public m_nVideoQuality As Integer
    Public m_bActivateVideoDevice As Boolean
    ''' <summary>
    ''' Audio device ids chosen by the caller, with -1 meaning none chosen. They are only stored and
    ''' returned; no method of this class passes them to the COM object.
    ''' </summary>
    Dim m_nActiveAudioInDeviceId As Integer
    Dim m_nActiveAudioOutDeviceId As Integer
    Friend MainForm As Main

    ''' <summary>
    ''' Sets the defaults: video device 0, quality 1, video capture on. UnInitialize later restores
    ''' the line count of 0 and the audio ids of -1 set here.
    ''' </summary>
    Public Sub New()
        m_objVaxVoIP = New VAXSIPUSERAGENTCOMLib.VaxVoIPSIP
        m_objVaxErrorMsg = New cVaxErrorMsg
        m_nTotalLine = 0
        m_nVideoDeviceId = 0
        m_nVideoQuality = 1
        m_bActivateVideoDevice = True
        m_nActiveAudioInDeviceId = -1
        m_nActiveAudioOutDeviceId = -1
    End Sub

    ''' <summary>
    ''' The returned call id is the same kind of value OnIncomingCall delivers and AcceptCall and
    ''' RejectCall take.
    ''' </summary>
    Public Function GetCallId(ByVal nLineNo As Integer) As String
        GetCallId = m_objVaxVoIP.GetCallId(nLineNo)
    End Function

    ''' <summary>
    ''' Returns 0 unless VaxInitObject has succeeded since the last UnInitialize; calling
    ''' InitializeEx or Initialize alone does not change it.
    ''' </summary>
    Public Function GetTotalLine() As Integer
        GetTotalLine = m_nTotalLine
    End Function

    '初始化模塊
    Public Property Initialized() As Boolean
        Get
            Return _Initialized
        End Get
        Set(ByVal value As Boolean)
            _Initialized = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field. In this class only InitializeEx sets it, and UnInitialize leaves it as it
    ''' was.
    ''' </summary>
    Dim _Initialized As Boolean
    ''' <summary>
    ''' Stores the COM result in Initialized before returning it. A failed port attempt in
    ''' VaxInitObject therefore leaves Initialized False, and the first successful one leaves it
    ''' True.
    ''' </summary>
    Public Function InitializeEx(ByVal bBindToListenIP As Boolean, ByVal sListenIP As String, _
                                 ByVal nListenPort As Integer, ByVal sUserName As String, _
                                 ByVal sLogin As String, ByVal sLoginPwd As String, _
                                 ByVal sDisplayName As String, ByVal sDomainRealm As String, _
                                 ByVal sSIPProxy As String, ByVal sSIPOutBoundProxy As String, _
                                 ByVal bUseSoundDevice As Boolean, ByVal nTotalLine As Integer) As Boolean
        Initialized = m_objVaxVoIP.InitializeEx(bBindToListenIP, sListenIP, nListenPort, sUserName, _
                                sLogin, sLoginPwd, sDisplayName, sDomainRealm, _
                                sSIPProxy, sSIPOutBoundProxy, bUseSoundDevice, nTotalLine)
        Return Initialized
    End Function

    ''' <summary>
    ''' Error code that the port loops in VaxInitObject and OpenLines treat as "this port is taken,
    ''' try another". Any other code ends the attempt with an error message.
    ''' </summary>
    Const VAX_LISTEN_PORT_ERROR As Integer = 11
    ''' <summary>
    ''' Start-up sequence: find a SIP listen port, open nTotalLine lines, then record the line count
    ''' and report INIT. It returns False at the first failure that is not a port conflict, and on
    ''' any failure it leaves m_nTotalLine unchanged.
    ''' </summary>
    Public Function VaxInitObject(ByVal sUserName As String, _
                                  ByVal sLogin As String, ByVal sLoginPwd As String, _
                                  ByVal sDisplayName As String, ByVal sDomainRealm As String, _
                                  ByVal sSIPProxy As String, ByVal bUseSoundDevice As Boolean, _
                                  ByVal nTotalLine As Integer) As Boolean
        Dim bRet As Boolean
        Dim nListenPort As Integer
        Dim sMyIP As String

        bRet = False

        ' The same local address serves as the SIP listen address and, through OpenLines, as the
        ' RTP address of each line.
        sMyIP = GetMyIP()
        ' Example: if 6060 and 6061 both fail with error 11 and 6062 succeeds, Exit For leaves
        ' nListenPort at 6062 and Initialized True.
        For nListenPort = 6060 To 6999
            bRet = InitializeEx(False, sMyIP, nListenPort, sUserName, _
                    sLogin, sLoginPwd, sDisplayName, sDomainRealm, _
                    sSIPProxy, "", bUseSoundDevice, nTotalLine)
            If bRet = True Then
                Exit For
            End If

            ' Only a port conflict moves on to the next port. Any other error code shows its
            ' message and stops here without trying further ports.
            If VAX_LISTEN_PORT_ERROR <> GetVaxObjectError() Then
                ShowErrorMsg()
                Return False
            End If
        Next

        ' When the For loop runs to its end without Exit For, nListenPort is left at 7000, one past the
        ' last port. So this test catches the case where all 940 ports were busy. A port that
        ' worked leaves nListenPort below 7000.
        If nListenPort >= 7000 Then
            MsgBox("Cann't open SIP communication port.")
            Return False
        End If

        ' If nTotalLine is 0 the line loop never runs and OpenLines returns False, so start-up
        ' fails even though the listener came up.
        bRet = OpenLines(sMyIP, nTotalLine)
        If bRet = False Then
            Return False
        End If


        ' Set only after all lines opened, so GetTotalLine and the QoS loops see the count only
        ' for a fully completed start-up.
        m_nTotalLine = nTotalLine
        ' INIT goes only to the delegate; with no delegate set, nothing is raised here, as
        ' evOnInitialize is not raised anywhere in this class.
        If DlgOnPhoneEvent IsNot Nothing Then Call DlgOnPhoneEvent.Invoke(EVENTS.INIT, True, Nothing, Nothing)
        Return bRet
    End Function

    Private Function OpenLines(ByVal sMyIP As String, ByVal nTotalNoOfLine As Integer) As Boolean
        Dim bRet As Boolean
        Dim nLineNo As Integer
        ' Holds the RTP port handed to OpenLine; it only grows by 2 per attempt and is never reset
        ' between lines.
        Dim nRtpPort As Short
        Dim nCount As Integer

        bRet = False
        nRtpPort = 7000
        nCount = 0
        For nLineNo = 0 To nTotalNoOfLine - 1 Step 1
            ' Always passes a real port, never -1, so OpenLine's own fallback scan of the
            ' 4000-6000 range is not used on this path.
            bRet = OpenLine(nLineNo, False, sMyIP, nRtpPort)
            If bRet = False Then
                If VAX_LISTEN_PORT_ERROR <> GetVaxObjectError() Then
                    ShowErrorMsg()
                    Return False
                End If
                nCount = nCount + 1
                nLineNo = nLineNo - 1
            End If

            nRtpPort = nRtpPort + 2
            ' nCount counts failed attempts only, so the limit is nTotalNoOfLine + 1000 conflicts.
            ' With 4 lines, up to 1003 busy ports are skipped, and the 1004th conflict aborts with
            ' a message.
            If nCount >= nTotalNoOfLine + 1000 Then
                MsgBox("Unable to open RTP communication port.")
                bRet = False
                Exit For
            End If
        Next

        ' Returns False after an abort; when the loop runs to its end this holds the last OpenLine
        ' result, which is True because a failed last line would have been retried.
        Return bRet
    End Function

    ''' <summary>
    ''' Opens the line's recording leg and dials it, but only when m_bEnableREC is True. Failures
    ''' raise evOnStatusMsgREC through OnStatusMsgREC, with the error code and text, and show no
    ''' message box. DialCall and AcceptCall call this after their own COM call whatever its result.
    ''' </summary>
    Public Sub DialCallToREC(ByVal nLineNo As Integer)
        If m_bEnableREC = False Then
            Exit Sub
        End If

        If OpenLineREC(nLineNo, False, "", -1) = False Then
            OnStatusMsgREC(nLineNo)
            Exit Sub
        End If

        ' Runs only after OpenLineREC succeeded on this line; each failure path reports the error
        ' code that the object holds at that moment.
        If Not m_objVaxVoIP.DialCallToREC(nLineNo, "0000") Then
            OnStatusMsgREC(nLineNo)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns False without calling the object when recording is disabled, so a False result can
    ''' mean either "not enabled" or a failed COM call.
    ''' </summary>
    Public Function UnRegisterToProxyREC() As Boolean
        If Not m_bEnableREC Then
            Return False
        End If

        Return m_objVaxVoIP.UnRegisterToProxyREC
    End Function

    ''' <summary>
    ''' Clears m_bEnableREC first, so a failed call leaves recording disabled. After a successful
    ''' call the flag ends True only when bRegister is False; with bRegister True it stays False and
    ''' DialCallToREC does nothing.
    ''' </summary>
    Public Function RegisterToProxyREC(ByVal bRegister As Boolean, ByVal nExpire As Integer, ByVal sUserName As String, _
                                    ByVal sLoginId As String, ByVal sLoginPwd As String, _
                                    ByVal sDisplayName As String, ByVal sDomainRealm As String, _
                                    ByVal sProxySIP As String) As Boolean
        m_bEnableREC = False
        If Not m_objVaxVoIP.RegisterToProxyREC(bRegister, nExpire, sUserName, sLoginId, _
                                                sLoginPwd, sDisplayName, _
                                                sDomainRealm, sProxySIP) Then
            ShowErrorMsg()
            Return False
        End If

        If bRegister = False Then
            m_bEnableREC = True
        End If
        Return True
    End Function

    Public Function OpenLineREC(ByVal nLineNo As Integer, _
                                ByVal bBindToRTPRxIP As Boolean, ByVal sRTPRxIP As String, _
                                ByVal nAudioPortRTP As Integer) As Boolean
        OpenLineREC = m_objVaxVoIP.OpenLineREC(nLineNo, bBindToRTPRxIP, sRTPRxIP, nAudioPortRTP)
    End Function

    ''' <summary>
    ''' Other start-up entry taking a From URI. Unlike InitializeEx it leaves the Initialized
    ''' property unchanged, and like InitializeEx it does not set the line count, which only
    ''' VaxInitObject does.
    ''' </summary>
    Public Function Initialize(ByVal bBindToListenIP As Boolean, ByVal sListenIP As String, _
                         ByVal nListenPort As Integer, ByVal sFromURI As String, _
                         ByVal sSIPOutBoundProxy As String, ByVal sSIPProxy As String, _
                         ByVal sLoginId As String, ByVal sLoginPwd As String, _
                         ByVal bUseSoundDevice As Boolean, ByVal nTotalLine As Integer) As Boolean
        Initialize = m_objVaxVoIP.Initialize(bBindToListenIP, sListenIP, nListenPort, _
                                             sFromURI, sSIPOutBoundProxy, sSIPProxy, _
                                             sLoginId, sLoginPwd, _
                                             bUseSoundDevice, nTotalLine)
    End Function

    ''' <summary>
    ''' Shuts the object down, then reports UNINIT through the delegate or evOnUnInitialize, then
    ''' resets the line count and the audio ids to their constructor values. Initialized is left as
    ''' it was.
    ''' </summary>
    Public Sub UnInitialize()
        m_objVaxVoIP.UnInitialize()
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.UNINIT, True, Nothing, Nothing)
        Else
            RaiseEvent evOnUnInitialize()
        End If
        m_nTotalLine = 0
        m_nActiveAudioInDeviceId = -1
        m_nActiveAudioOutDeviceId = -1
    End Sub

    Public Function Connect(ByVal nLineNo As Integer, ByVal sToURI As String, _
                             ByVal nInputDeviceId As Integer, ByVal nOutputDeviceId As Integer) As Boolean
        ' Returns the raw COM result with no error message, unlike DialCall.
        Connect = m_objVaxVoIP.Connect(nLineNo, sToURI, nInputDeviceId, nOutputDeviceId)
    End Function

    ''' <summary>
    ''' Shows an error message when the dial fails but still calls DialCallToREC, which acts only
    ''' when recording is enabled.
    ''' </summary>
    Public Function DialCall(ByVal nLineNo As Integer, ByVal sDialNo As String, _
                             ByVal nInputDeviceId As Integer, ByVal nOutputDeviceId As Integer) As Boolean
        DialCall = m_objVaxVoIP.DialCall(nLineNo, sDialNo, nInputDeviceId, nOutputDeviceId)
        If DialCall = False Then
            ShowErrorMsg()
        End If
        DialCallToREC(nLineNo)
    End Function

    ''' <summary>
    ''' Shows an error message on failure. The line's teardown is reported separately through
    ''' OnDisconnectCall.
    ''' </summary>
    Public Function Disconnect(ByVal nLineNo As Integer) As Boolean
        Disconnect = m_objVaxVoIP.Disconnect(nLineNo)
        If Disconnect = False Then
            ShowErrorMsg()
        End If
    End Function

    ''' <summary>
    ''' sCallId is the id delivered by OnIncomingCall, or by the delegate's INVITE event in its
    ''' status-code slot. The recording leg is attempted after the accept, as in DialCall.
    ''' </summary>
    Public Function AcceptCall(ByVal nLineNo As Integer, ByVal sCallId As String, _
                               ByVal nInputDeviceId As Integer, ByVal nOutputDeviceId As Integer) As Boolean
        AcceptCall = m_objVaxVoIP.AcceptCall(nLineNo, sCallId, nInputDeviceId, nOutputDeviceId)
        If AcceptCall = False Then
            ShowErrorMsg()
        End If

        DialCallToREC(nLineNo)
    End Function

    ''' <summary>
    ''' Takes only the call id, because no line has been given to the incoming call yet.
    ''' </summary>
    Public Function RejectCall(ByVal sCallId As String) As Boolean
        RejectCall = m_objVaxVoIP.RejectCall(sCallId)
        If RejectCall = False Then
            ShowErrorMsg()
        End If
    End Function

    ''' <summary>
    ''' TransferCallEx shows an error message on failure; TransferCall below returns False silently.
    ''' Transfer failures reported later arrive through OnFailToTransfer.
    ''' </summary>
    Public Function TransferCallEx(ByVal nLineNo As Integer, ByVal sToURI As String) As Boolean
        TransferCallEx = m_objVaxVoIP.TransferCallEx(nLineNo, sToURI)
        If TransferCallEx = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function TransferCall(ByVal nLineNo As Integer, ByVal sToURI As String) As Boolean
        TransferCall = m_objVaxVoIP.TransferCall(nLineNo, sToURI)
    End Function

    ''' <summary>
    ''' Shows an error message when the two lines cannot be joined.
    ''' </summary>
    Public Function JoinTwoLine(ByVal nLineNoA As Integer, ByVal nLineNoB As Integer) As Boolean
        JoinTwoLine = m_objVaxVoIP.JoinTwoLine(nLineNoA, nLineNoB)
        If JoinTwoLine = False Then
            ShowErrorMsg()
        End If
    End Function

    ''' <summary>
    ''' Shows an error message on failure; progress arrives through the hold handlers below, which
    ''' always raise their ev events.
    ''' </summary>
    Public Function HoldLine(ByVal nLineNo As Integer) As Boolean
        HoldLine = m_objVaxVoIP.HoldLine(nLineNo)
        If HoldLine = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function UnHoldLine(ByVal nLineNo As Integer) As Boolean
        UnHoldLine = m_objVaxVoIP.UnHoldLine(nLineNo)
        If UnHoldLine = False Then
            ShowErrorMsg()
        End If
    End Function

    ''' <summary>
    ''' Shows an error message and returns False when the request fails. Registration progress is
    ''' reported separately by the register handlers below.
    ''' </summary>
    Public Function RegisterToProxy(ByVal nExpire As Integer) As Boolean
        If m_objVaxVoIP.RegisterToProxy(nExpire) = False Then
            ShowErrorMsg()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the raw result; unregister progress is reported through the UNREGISTER and
    ''' TRYUNREGISTER routing below.
    ''' </summary>
    Public Function UnRegisterToProxy() As Boolean
        UnRegisterToProxy = m_objVaxVoIP.UnRegisterToProxy()
    End Function

    ''' <summary>
    ''' Both keep-alive calls pass straight through with no error message.
    ''' </summary>
    Public Function EnableKeepAlive(ByVal nSeconds As Integer) As Boolean
        EnableKeepAlive = m_objVaxVoIP.EnableKeepAlive(nSeconds)
    End Function

    Public Sub DisableKeepAlive()
        m_objVaxVoIP.DisableKeepAlive()
    End Sub


    ''' <summary>
    ''' Voice codec selection takes no quality value, unlike the video codec calls further down,
    ''' which use m_nVideoQuality.
    ''' </summary>
    Public Sub DeselectAllVoiceCodec()
        m_objVaxVoIP.DeselectAllVoiceCodec()
    End Sub

    Public Sub SelectAllVoiceCodec()
        m_objVaxVoIP.SelectAllVoiceCodec()
    End Sub

    Public Function SelectVoiceCodec(ByVal nCodecNo As Integer) As Boolean
        SelectVoiceCodec = m_objVaxVoIP.SelectVoiceCodec(nCodecNo)
    End Function

    Public Function DeselectVoiceCodec(ByVal nCodecNo As Integer) As Boolean
        DeselectVoiceCodec = m_objVaxVoIP.DeselectVoiceCodec(nCodecNo)
    End Function

    ''' <summary>
    ''' Tries the requested RTP port first. Only when that fails and nRTPRxPort is -1 does it scan:
    ''' 5061 up to 6000, then 5059 down to 4000, stopping at the first port that opens, so the scan
    ''' never tries 5060. Any other port value gets exactly one attempt, and no error message is
    ''' shown either way.
    ''' </summary>
    Public Function OpenLine(ByVal nLineNo As Integer, ByVal bBindToRTPRxIP As Boolean, _
                             ByVal sRTPRxIP As String, ByVal nRTPRxPort As Integer) As Boolean

        Dim nPortNo As Integer

        OpenLine = m_objVaxVoIP.OpenLine(nLineNo, bBindToRTPRxIP, sRTPRxIP, nRTPRxPort)

        If OpenLine = False Then
            If nRTPRxPort = -1 Then
                ' Example: if the -1 attempt fails and 5061 to 5063 are taken, the line opens on
                ' 5064 and the downward scan is skipped.
                For nPortNo = 5061 To 6000
                    OpenLine = m_objVaxVoIP.OpenLine(nLineNo, bBindToRTPRxIP, sRTPRxIP, nPortNo)
                    If OpenLine = True Then
                        Exit For
                    End If
                Next

                If OpenLine = False Then
                    ' Reached only when every port from 5061 to 6000 failed; the result is False
                    ' only if 5059 down to 4000 all fail too.
                    For nPortNo = 5059 To 4000 Step -1
                        OpenLine = m_objVaxVoIP.OpenLine(nLineNo, bBindToRTPRxIP, sRTPRxIP, nPortNo)
                        If OpenLine = True Then
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
    End Function

    Public Function CloseLine(ByVal nLineNo As Integer) As Boolean
        CloseLine = m_objVaxVoIP.CloseLine(nLineNo)
    End Function

    ''' <summary>
    ''' Returns the raw result without an error message.
    ''' </summary>
    Public Function SetLicenceKey(ByVal sLicenceKey As String) As Boolean
        SetLicenceKey = m_objVaxVoIP.SetLicenceKey(sLicenceKey)
    End Function

    ''' <summary>
    ''' Reads the object's current error code. ShowErrorMsg, OnStatusMsgREC and both port loops read
    ''' it directly after the call that failed.
    ''' </summary>
    Public Function GetVaxObjectError() As Integer
        GetVaxObjectError = m_objVaxVoIP.GetVaxObjectError()
    End Function

    ''' <summary>
    ''' Used by VaxInitObject for both the listen address and the line RTP address.
    ''' </summary>
    Public Function GetMyIP() As String
        GetMyIP = m_objVaxVoIP.GetMyIP()
    End Function

    Public Function DigitDTMF(ByVal nLineNo As Integer, ByVal sDigit As String) As Boolean
        DigitDTMF = m_objVaxVoIP.DigitDTMF(nLineNo, sDigit)
    End Function

    Public Function SetDTMFVolume(ByVal nVolume As Integer) As Boolean
        SetDTMFVolume = m_objVaxVoIP.SetDTMFVolume(nVolume)
    End Function

    Public Function GetDTMFVolume() As Integer
        GetDTMFVolume = m_objVaxVoIP.GetDTMFVolume()
    End Function


    ''' <summary>
    ''' Each Enable/Disable Force*DTMF pair acts on one line and returns the COM result without an
    ''' error message.
    ''' </summary>
    Public Function EnableForceInbandDTMF(ByVal nLineNo As Integer) As Boolean
        EnableForceInbandDTMF = m_objVaxVoIP.EnableForceInbandDTMF(nLineNo)
    End Function

    Public Function DisableForceInbandDTMF(ByVal nLineNo As Integer) As Boolean
        DisableForceInbandDTMF = m_objVaxVoIP.DisableForceInbandDTMF(nLineNo)
    End Function

    Public Function EnableForceInfoDTMF(ByVal nLineNo As Integer) As Boolean
        EnableForceInfoDTMF = m_objVaxVoIP.EnableForceInfoDTMF(nLineNo)
    End Function

    Public Function DisableForceInfoDTMF(ByVal nLineNo As Integer) As Boolean
        DisableForceInfoDTMF = m_objVaxVoIP.DisableForceInfoDTMF(nLineNo)
    End Function

    Public Function EnableForceRfc2833DTMF(ByVal nLineNo As Integer) As Boolean
        EnableForceRfc2833DTMF = m_objVaxVoIP.EnableForceRfc2833DTMF(nLineNo)
    End Function

    Public Function DisableForceRfc2833DTMF(ByVal nLineNo As Integer) As Boolean
        DisableForceRfc2833DTMF = m_objVaxVoIP.DisableForceRfc2833DTMF(nLineNo)
    End Function
    ''' <summary>
    ''' These mute and volume calls take no line number; the per-line counterparts are MuteLineSPK,
    ''' MuteLineMIC and SetLineSpkVol further down.
    ''' </summary>
    Public Function MuteMic(ByVal bMute As Boolean) As Boolean
        MuteMic = m_objVaxVoIP.MuteMic(bMute)
    End Function

    Public Function MuteSpk(ByVal bMute As Boolean) As Boolean
        MuteSpk = m_objVaxVoIP.MuteSpk(bMute)
    End Function

    Public Function GetMicVolume() As Integer
        GetMicVolume = m_objVaxVoIP.GetMicVolume()
    End Function

    Public Function SetMicVolume(ByVal nVolume As Integer) As Boolean
        SetMicVolume = m_objVaxVoIP.SetMicVolume(nVolume)
    End Function

    Public Function GetSpkVolume() As Integer
        GetSpkVolume = m_objVaxVoIP.GetSpkVolume()
    End Function

    Public Function SetSpkVolume(ByVal nVolume As Integer) As Boolean
        SetSpkVolume = m_objVaxVoIP.SetSpkVolume(nVolume)
    End Function

    ''' <summary>
    ''' Mic boost, AGC and echo/noise calls pass through with no error message.
    ''' </summary>
    Public Function EnableMicBoost() As Boolean
        EnableMicBoost = m_objVaxVoIP.EnableMicBoost()
    End Function

    Public Function DisableMicBoost() As Boolean
        DisableMicBoost = m_objVaxVoIP.DisableMicBoost()
    End Function

    Public Function IsMicBoostEnable() As Boolean
        IsMicBoostEnable = m_objVaxVoIP.IsMicBoostEnable()
    End Function

    Public Function EnableAGC(ByVal nLevel As Integer) As Boolean
        EnableAGC = m_objVaxVoIP.EnableAGC(nLevel)
    End Function

    Public Function DisableAGC() As Boolean
        DisableAGC = m_objVaxVoIP.DisableAGC()
    End Function

    Public Function EnableEchoNoiseCancellation() As Boolean
        EnableEchoNoiseCancellation = m_objVaxVoIP.EnableEchoNoiseCancellation()
    End Function

    Public Function DisableEchoNoiseCancellation() As Boolean
        DisableEchoNoiseCancellation = m_objVaxVoIP.DisableEchoNoiseCancellation()
    End Function


    ''' <summary>
    ''' The IsLine* queries return the object's answer unchanged and show no message.
    ''' </summary>
    Public Function IsLineOpen(ByVal nLineNo As Integer) As Boolean
        IsLineOpen = m_objVaxVoIP.IsLineOpen(nLineNo)
    End Function

    Public Function IsLineConnected(ByVal nLineNo As Integer) As Boolean
        IsLineConnected = m_objVaxVoIP.IsLineConnected(nLineNo)
    End Function

    Public Function IsLineHold(ByVal nLineNo As Integer) As Boolean
        IsLineHold = m_objVaxVoIP.IsLineHold(nLineNo)
    End Function

    Public Function IsLineBusy(ByVal nLineNo As Integer) As Boolean
        IsLineBusy = m_objVaxVoIP.IsLineBusy(nLineNo)
    End Function

    Public Function IsRecording(ByVal nLineNo As Integer) As Boolean
        IsRecording = m_objVaxVoIP.IsRecording(nLineNo)
    End Function

    ''' <summary>
    ''' Shows an error message on failure. StopRecording and ResetRecording below show none.
    ''' </summary>
    Public Function StartRecording(ByVal nLineNo As Integer, ByVal nRecordVoice As Integer, _
                                    ByVal bRecordCompress As Boolean) As Boolean
        StartRecording = m_objVaxVoIP.StartRecording(nLineNo, nRecordVoice, bRecordCompress)
        If StartRecording = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function StopRecording(ByVal nLineNo As Integer) As Boolean
        StopRecording = m_objVaxVoIP.StopRecording(nLineNo)
    End Function

    Public Function ResetRecording(ByVal nLineNo As Integer) As Boolean
        ResetRecording = m_objVaxVoIP.ResetRecording(nLineNo)
    End Function

    ''' <summary>
    ''' Shows an error message when saving fails; otherwise returns True from the COM call.
    ''' </summary>
    Public Function SaveRecordingToWaveFile(ByVal nLineNo As Integer, ByVal sFileName As String) As Boolean
        SaveRecordingToWaveFile = m_objVaxVoIP.SaveRecordingToWaveFile(nLineNo, sFileName)
        If SaveRecordingToWaveFile = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function IsWaveFilePlaying(ByVal nLineNo As Integer) As Boolean
        IsWaveFilePlaying = m_objVaxVoIP.IsWaveFilePlaying(nLineNo)
    End Function

    ''' <summary>
    ''' Open, skip-to, pause, start and stop show an error message on failure; total time, position
    ''' and close return the raw value. Completion is raised as evOnPlayWaveDone whether or not a
    ''' delegate is set.
    ''' </summary>
    Public Function PlayWaveOpen(ByVal nLineNo As Integer, ByVal sFileName As String) As Boolean
        PlayWaveOpen = m_objVaxVoIP.PlayWaveOpen(nLineNo, sFileName)
        If PlayWaveOpen = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function PlayWaveSkipTo(ByVal nLineNo As Integer, ByVal nSeconds As Integer) As Boolean
        PlayWaveSkipTo = m_objVaxVoIP.PlayWaveSkipTo(nLineNo, nSeconds)
        If PlayWaveSkipTo = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function PlayWaveTotalTime(ByVal nLineNo As Integer) As Integer
        PlayWaveTotalTime = m_objVaxVoIP.PlayWaveTotalTime(nLineNo)
    End Function

    Public Function PlayWavePause(ByVal nLineNo As Integer) As Boolean
        PlayWavePause = m_objVaxVoIP.PlayWavePause(nLineNo)
        If PlayWavePause = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function PlayWaveStart(ByVal nLineNo As Integer, ByVal bListen As Boolean) As Boolean
        PlayWaveStart = m_objVaxVoIP.PlayWaveStart(nLineNo, bListen)
        If PlayWaveStart = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function PlayWaveStop(ByVal nLineNo As Integer) As Boolean
        PlayWaveStop = m_objVaxVoIP.PlayWaveStop(nLineNo)
        If PlayWaveStop = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function PlayWavePosition(ByVal nLineNo As Integer) As Integer
        PlayWavePosition = m_objVaxVoIP.PlayWavePosition(nLineNo)
    End Function

    ''' <summary>
    ''' Do-not-disturb calls pass through with no error message.
    ''' </summary>
    Public Function EnableDonotDisturb() As Boolean
        EnableDonotDisturb = m_objVaxVoIP.EnableDonotDisturb()
    End Function

    Public Function DisableDonotDisturb() As Boolean
        DisableDonotDisturb = m_objVaxVoIP.DisableDonotDisturb()
    End Function

    Public Function GetMicSoundLevel() As Integer
        GetMicSoundLevel = m_objVaxVoIP.GetMicSoundLevel()
    End Function

    Public Function GetSpkSoundLevel() As Integer
        GetSpkSoundLevel = m_objVaxVoIP.GetSpkSoundLevel()
    End Function

    ''' <summary>
    ''' The device count and name calls return the object's values unchanged; GetAudioInDevId and
    ''' GetAudioOutDevId further down do the same for ids.
    ''' </summary>
    Public Function GetAudioInDevTotal() As Integer
        Return m_objVaxVoIP.GetAudioInDevTotal()
    End Function

    Public Function GetAudioOutDevTotal() As Integer
        Return m_objVaxVoIP.GetAudioOutDevTotal()
    End Function

    Public Function GetAudioOutDevName(ByVal nDeviceId As Integer) As String
        Return m_objVaxVoIP.GetAudioOutDevName(nDeviceId)
    End Function

    Public Function GetAudioInDevName(ByVal nDeviceId As Integer) As String
        Return m_objVaxVoIP.GetAudioInDevName(nDeviceId)
    End Function

    Public Function GetOutboundCodec(ByVal nLineNo As Integer) As Integer
        GetOutboundCodec = m_objVaxVoIP.GetOutboundCodec(nLineNo)
    End Function

    Public Function GetInboundCodec(ByVal nLineNo As Integer) As Integer
        GetInboundCodec = m_objVaxVoIP.GetInboundCodec(nLineNo)
    End Function

    Public Function GetVersionFile() As String
        GetVersionFile = m_objVaxVoIP.GetVersionFile()
    End Function

    Public Function GetVersionSDK() As String
        Return m_objVaxVoIP.GetVersionSDK()
    End Function

    Public Sub SetSessionLostTick(ByVal nMinute As Integer)
        m_objVaxVoIP.SetSessionLostTick(nMinute)
    End Sub

    ''' <summary>
    ''' Per-line mute: shows an error message on failure, unlike the device-wide MuteSpk and MuteMic
    ''' above.
    ''' </summary>
    Public Function MuteLineSPK(ByVal nLineNo As Integer, ByVal bEnable As Boolean) As Boolean
        MuteLineSPK = m_objVaxVoIP.MuteLineSPK(nLineNo, bEnable)
        If MuteLineSPK = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function MuteLineMIC(ByVal nLineNo As Integer, ByVal bEnable As Boolean) As Boolean
        MuteLineMIC = m_objVaxVoIP.MuteLineMIC(nLineNo, bEnable)
        If MuteLineMIC = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function PlayWaveClose(ByVal nLineNo As Integer) As Boolean
        PlayWaveClose = m_objVaxVoIP.PlayWaveClose(nLineNo)
    End Function

    ''' <summary>
    ''' Per-line volume calls return the raw result with no error message.
    ''' </summary>
    Public Function SetLineSpkVol(ByVal nLineNo As Integer, ByVal nVolume As Integer) As Boolean
        SetLineSpkVol = m_objVaxVoIP.SetLineSpkVol(nLineNo, nVolume)
    End Function

    Public Function GetLineSpkVol(ByVal nLineNo As Integer) As Integer
        GetLineSpkVol = m_objVaxVoIP.GetLineSpkVol(nLineNo)
    End Function

    Public Function SetSpkSoftVolume(ByVal nVolume As Integer) As Boolean
        SetSpkSoftVolume = m_objVaxVoIP.SetSpkSoftVolume(nVolume)
    End Function

    Public Function SetUserAgentSIP(ByVal sUserAgentName As String) As Boolean
        SetUserAgentSIP = m_objVaxVoIP.SetUserAgentSIP(sUserAgentName)
    End Function

    Public Function GetUserAgentSIP() As String
        GetUserAgentSIP = m_objVaxVoIP.GetUserAgentSIP()
    End Function

    Public Function SetSubjectSDP(ByVal sSubjectSDP As String) As Boolean
        SetSubjectSDP = m_objVaxVoIP.SetSubjectSDP(sSubjectSDP)
    End Function

    Public Function GetSubjectSDP() As String
        GetSubjectSDP = m_objVaxVoIP.GetSubjectSDP()
    End Function

    ''' <summary>
    ''' Shows an error message when the line's listen and speak permissions cannot be set.
    ''' </summary>
    Public Function ConfAllowLine(ByVal nLineNo As Integer, ByVal bAllowListen As Boolean, ByVal bAllowSpeak As Boolean) As Boolean
        ConfAllowLine = m_objVaxVoIP.ConfAllowLine(nLineNo, bAllowListen, bAllowSpeak)
        If ConfAllowLine = False Then
            ShowErrorMsg()
        End If
    End Function


    Public Function LineVoiceChannelSPK(ByVal nLineNo As Integer, ByVal nChannel As Integer) As Boolean
        LineVoiceChannelSPK = m_objVaxVoIP.LineVoiceChannelSPK(nLineNo, nChannel)
        If LineVoiceChannelSPK = False Then
            ShowErrorMsg()
        End If
    End Function


    ''' <summary>
    ''' Adding, removing, sending text and setting status show an error message on failure; typing
    ''' notices do not. The OnChatSendMsg* handlers below always raise their ev events, whether or
    ''' not a delegate is set.
    ''' </summary>
    Public Function ChatAddContact(ByVal sUserName As String) As Boolean
        ChatAddContact = m_objVaxVoIP.ChatAddContact(sUserName)
        If ChatAddContact = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function ChatRemoveContact(ByVal sUserName As String) As Boolean
        ChatRemoveContact = m_objVaxVoIP.ChatRemoveContact(sUserName)
        If ChatRemoveContact = False Then
            ShowErrorMsg()
        End If
    End Function

    ''' <summary>
    ''' nUserValue32bit is passed on unchanged, and the typing-send handlers below report an
    ''' nUserValue32bit back.
    ''' </summary>
    Public Function ChatSendMessageTyping(ByVal sUserName As String, ByVal nUserValue32bit As Integer) As Boolean
        ChatSendMessageTyping = m_objVaxVoIP.ChatSendMessageTyping(sUserName, nUserValue32bit)
    End Function

    Public Function ChatSendMessageText(ByVal sUserName As String, ByVal sMsgText As String, _
                                        ByVal nMsgType As Integer, ByVal nUserValue32bit As Integer) As Boolean
        ChatSendMessageText = m_objVaxVoIP.ChatSendMessageText(sUserName, sMsgText, nMsgType, nUserValue32bit)
        If ChatSendMessageText = False Then
            ShowErrorMsg()
        End If
    End Function
    Public Function ChatSetMyStatus(ByVal nStatusId As Integer) As Boolean
        ChatSetMyStatus = m_objVaxVoIP.ChatSetMyStatus(nStatusId)
        If ChatSetMyStatus = False Then
            ShowErrorMsg()
        End If
    End Function


    ''' <summary>
    ''' Returns the raw result; no error message.
    ''' </summary>
    Public Function VoiceChanger(ByVal nPitch As Integer) As Boolean
        VoiceChanger = m_objVaxVoIP.VoiceChanger(nPitch)
    End Function

    ''' <summary>
    ''' Shows an error message when forwarding cannot be enabled or disabled.
    ''' </summary>
    Public Function ForwardCall(ByVal bEnable As Boolean, ByVal sToUserName As String) As Boolean
        ForwardCall = m_objVaxVoIP.ForwardCall(bEnable, sToUserName)
        If ForwardCall = False Then
            ShowErrorMsg()
        End If
    End Function

    ''' <summary>
    ''' The PCM add and reset calls show an error message on failure and pass nDataPCM and nSizePCM
    ''' through unchanged.
    ''' </summary>
    Public Function PlayAddPCM(ByVal nLineNo As Integer, ByVal nDataPCM As Integer, ByVal nSizePCM As Integer) As Boolean
        PlayAddPCM = m_objVaxVoIP.PlayAddPCM(nLineNo, nDataPCM, nSizePCM)
        If PlayAddPCM = False Then
            ShowErrorMsg()
        End If
    End Function

    Public Function PlayResetPCM(ByVal nLineNo As Integer) As Boolean
        PlayResetPCM = m_objVaxVoIP.PlayResetPCM(nLineNo)
        If PlayResetPCM = False Then
            ShowErrorMsg()
        End If
    End Function

    ''' <summary>
    ''' Returns the raw result with no error message, unlike the PCM play calls above.
    ''' </summary>
    Public Function CaptureStreamPCM(ByVal nLineNo As Integer, ByVal bEnable As Boolean) As Boolean
        Return m_objVaxVoIP.CaptureStreamPCM(nLineNo, bEnable)
    End Function

    ''' <summary>
    ''' Returns the raw result; detections are raised through evOnDetectedAMD.
    ''' </summary>
    Public Function DetectAMD(ByVal nLineNo As Integer, _
                              ByVal bEnable As Boolean, _
                              ByVal nAnalysisTime As Integer, _
                              ByVal nSilenceTime As Integer, _
                              ByVal nSilenceCount As Integer) As Boolean
        Return m_objVaxVoIP.DetectAMD(nLineNo, bEnable, nAnalysisTime, nSilenceTime, nSilenceCount)
    End Function

    ''' <summary>
    ''' The three custom-header methods show an error message on failure and then return the COM
    ''' result.
    ''' </summary>
    Public Function AddCustomHeader(nLineNo As Integer, nReqId As Integer, sName As String, sValue As String) As Boolean
        Dim bRet As Boolean

        bRet = m_objVaxVoIP.AddCustomHeader(nLineNo, nReqId, sName, sValue)
        If bRet = False Then
            ShowErrorMsg()
        End If
        Return bRet
    End Function

    Public Function RemoveCustomHeader(nLineNo As Integer, nReqId As Integer, sName As String) As Boolean
        Dim bRet As Boolean

        bRet = m_objVaxVoIP.RemoveCustomHeader(nLineNo, nReqId, sName)
        If bRet = False Then
            ShowErrorMsg()
        End If
        Return bRet
    End Function

    Public Function RemoveCustomHeaderAll(nLineNo As Integer, nReqId As Integer) As Boolean
        Dim bRet As Boolean

        bRet = m_objVaxVoIP.RemoveCustomHeaderAll(nLineNo, nReqId)
        If bRet = False Then
            ShowErrorMsg()
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' Shows an error message on failure; DeactivateQosSIP returns nothing to check.
    ''' </summary>
    Public Function ActivateQosSIP(nPriorityQos As Integer) As Boolean
        Dim bRet As Boolean

        bRet = m_objVaxVoIP.ActivateQosSIP(nPriorityQos)
        If bRet = False Then
            ShowErrorMsg()
        End If

        Return bRet
    End Function
    Public Sub DeactivateQosSIP()
        m_objVaxVoIP.DeactivateQosSIP()
    End Sub
    ''' <summary>
    ''' Per-line overload with an error message. The overload taking only a priority, further down,
    ''' applies to every line and shows nothing.
    ''' </summary>
    Public Function ActivateQosRTP(nLineNo As Integer, nPriorityQos As Integer) As Boolean
        Dim bRet As Boolean

        bRet = m_objVaxVoIP.ActivateQosRTP(nLineNo, nPriorityQos)
        If bRet = False Then
            ShowErrorMsg()
        End If
        Return bRet
    End Function
    Public Sub DeactivateQosRTP(nLineNo As Integer)
        m_objVaxVoIP.DeactivateQosRTP(nLineNo)
    End Sub
    Public Function GetAudioInDevId(ByVal nDeviceId As Integer) As Integer
        Return m_objVaxVoIP.GetAudioInDevId(nDeviceId)
    End Function

    Public Function GetAudioOutDevId(ByVal nDeviceId As Integer) As Integer
        Return m_objVaxVoIP.GetAudioOutDevId(nDeviceId)
    End Function

    ''' <summary>
    ''' Only records the id for GetActiveAudioInDevice; nothing is sent to the COM object and no
    ''' device is opened.
    ''' </summary>
    Public Sub SetActiveAudioInDevice(ByVal nDeviceId As Integer)
        m_nActiveAudioInDeviceId = nDeviceId
    End Sub

    Public Function GetActiveAudioInDevice() As Integer
        Return m_nActiveAudioInDeviceId
    End Function

    ''' <summary>
    ''' Same as the input setter: the id is stored only, and UnInitialize resets it to -1.
    ''' </summary>
    Public Sub SetActiveAudioOutDevice(ByVal nDeviceId As Integer)
        m_nActiveAudioOutDeviceId = nDeviceId
    End Sub

    Public Function GetActiveAudioOutDevice() As Integer
        Return m_nActiveAudioOutDeviceId
    End Function

    ''' <summary>
    ''' Jitter-buffer size and lost-packet count are read straight from the object for one line.
    ''' </summary>
    Public Function GetSizeJitterBuffer(ByVal nLineNo As Integer) As Integer
        Return m_objVaxVoIP.GetSizeJitterBuffer(nLineNo)
    End Function

    Public Function GetCountPacketLost(ByVal nLineNo As Integer) As Integer
        Return m_objVaxVoIP.GetCountPacketLost(nLineNo)
    End Function

    ''' <summary>
    ''' CaptureVideoDevice uses this count to skip all video work when there are no devices.
    ''' </summary>
    Public Function GetVideoDevTotal() As Integer
        Return m_objVaxVoIP.GetVideoDevTotal()
    End Function

    Public Function GetVideoDevName(ByVal nDeviceId As Integer) As String
        Return m_objVaxVoIP.GetVideoDevName(nDeviceId)
    End Function

    Public Sub DeselectAllVideoCodec()
        m_objVaxVoIP.DeselectAllVideoCodec()
    End Sub

    ''' <summary>
    ''' Uses the current m_nVideoQuality, so call SetVideoQuality, or write the field, before
    ''' selecting codecs if a different quality is wanted.
    ''' </summary>
    Public Sub SelectAllVideoCodec()
        m_objVaxVoIP.SelectAllVideoCodec(m_nVideoQuality)
    End Sub

    Public Function SelectVideoCodec(ByVal nCodecNo As Integer) As Boolean
        Return m_objVaxVoIP.SelectVideoCodec(nCodecNo, m_nVideoQuality)
    End Function

    Public Function DeselectVideoCodec(ByVal nCodecNo As Integer) As Boolean
        Return m_objVaxVoIP.DeselectVideoCodec(nCodecNo)
    End Function


    ''' <summary>
    ''' No error message here; CaptureVideoDevice shows one when this returns False.
    ''' </summary>
    Public Function OpenVideoDev(ByVal nDeviceId As Integer, ByVal nQuality As Integer) As Boolean
        Return m_objVaxVoIP.OpenVideoDev(nDeviceId, nQuality)
    End Function
    Public Sub CloseVideoDev()
        m_objVaxVoIP.CloseVideoDev()
    End Sub

    ''' <summary>
    ''' Each of these three setters stores its value and then reapplies it at once through
    ''' CaptureVideoDevice.
    ''' </summary>
    Public Sub SetActiveVideoDevice(nDeviceId As Integer)
        m_nVideoDeviceId = nDeviceId
        CaptureVideoDevice()
    End Sub

    Public Sub ActivateVideoDevice(bActivate As Boolean)
        m_bActivateVideoDevice = bActivate
        CaptureVideoDevice()
    End Sub

    Public Sub SetVideoQuality(nQuality As Integer)
        m_nVideoQuality = nQuality
        CaptureVideoDevice()
    End Sub

    ''' <summary>
    ''' Reapplies the video settings: it closes the device and, when capture is on, reopens it with
    ''' the stored id and quality. With no video devices it returns before closing anything. Because
    ''' the close comes first, turning capture off leaves the device closed, and a new id or quality
    ''' takes effect on the reopen.
    ''' </summary>
    Private Sub CaptureVideoDevice()
        If GetVideoDevTotal() = 0 Then
            Exit Sub
        End If

        CloseVideoDev()

        If m_bActivateVideoDevice = False Then
            Exit Sub
        End If

        If OpenVideoDev(m_nVideoDeviceId, m_nVideoQuality) = False Then
            ShowErrorMsg()
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' No return type is declared, so under Option Strict Off this returns Object holding the
    ''' Boolean. An error message is shown on False.
    ''' </summary>
    Public Function CryptCOMM(ByVal bEnable As Boolean, sRemoteIP As String, nRemotePort As Integer)
        Dim bRet As Boolean

        bRet = m_objVaxVoIP.CryptCOMM(bEnable, sRemoteIP, nRemotePort)
        If bRet = False Then
            ShowErrorMsg()
        End If
        Return bRet
    End Function

    Public Sub ActivateQosRTP(nPriorityQos As Integer)
        Dim nLineNo As Integer
        For nLineNo = 0 To m_nTotalLine - 1 Step 1
            m_objVaxVoIP.ActivateQosRTP(nLineNo, nPriorityQos)
        Next
    End Sub

    ''' <summary>
    ''' Same line range as the overload above; does nothing while m_nTotalLine is 0.
    ''' </summary>
    Public Sub DeactivateQosRTP()
        Dim nLineNo As Integer
        For nLineNo = 0 To m_nTotalLine - 1 Step 1
            m_objVaxVoIP.DeactivateQosRTP(nLineNo)
        Next
    End Sub


    ''' <summary>
    ''' The handlers from here on run when the COM object fires its events. Some route to the
    ''' delegate when one is set; the rest, like this one, always raise the matching ev event.
    ''' </summary>
    Private Sub OnFailToTransfer(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String) Handles m_objVaxVoIP.OnFailToTransfer
        RaiseEvent evOnFailToTransfer(nLineNo, nStatusCode, sReasonPhrase)
    End Sub

    ''' <summary>
    ''' With a delegate, the incoming SIP text and sender IP go out as LOG and the port is dropped.
    ''' Outgoing diagnostics never reach the delegate; they are always raised as
    ''' evOnOutgoingDiagnostic.
    ''' </summary>
    Private Sub OnIncomingDiagnostic(ByVal sMsgSIP As String, ByVal sFromIP As String, ByVal nFromPort As Integer) Handles m_objVaxVoIP.OnIncomingDiagnostic
        'Its better for you to suppressed Diagnostic.
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.LOG, True, sMsgSIP, sFromIP)
        Else
            RaiseEvent evOnIncomingDiagnostic(sMsgSIP, sFromIP, nFromPort)
        End If
    End Sub

    Private Sub OnOutgoingDiagnostic(ByVal sMsgSIP As String, ByVal sToIP As String, ByVal nToPort As Integer) Handles m_objVaxVoIP.OnOutgoingDiagnostic
        RaiseEvent evOnOutgoingDiagnostic(sMsgSIP, sToIP, nToPort)
    End Sub

    Private Sub OnVoiceMailMsg(ByVal bIsMsgWaiting As Boolean, ByVal nNewMsgCount As Integer, _
             ByVal nOldMsgCount As Integer, ByVal nNewUrgentMsgCount As Integer, _
             ByVal nOldUrgentMsgCount As Integer, ByVal sMsgAccount As String) Handles m_objVaxVoIP.OnVoiceMailMsg
        RaiseEvent evOnVoiceMailMsg(bIsMsgWaiting, nNewMsgCount, nOldMsgCount, _
                                      nNewUrgentMsgCount, nOldUrgentMsgCount, sMsgAccount)
    End Sub

    Private Sub OnSessionLostEvent(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnSessionLostEvent
        RaiseEvent evOnSessionLostEvent(nLineNo)
    End Sub

    Private Sub OnMsgNOTIFY(ByVal sMsg As String) Handles m_objVaxVoIP.OnMsgNOTIFY
        RaiseEvent evOnMsgNOTIFY(sMsg)
    End Sub

    Private Sub OnDTMFDigit(ByVal nLineNo As Integer, ByVal sDigit As String) Handles m_objVaxVoIP.OnDTMFDigit
        RaiseEvent evOnDTMFDigit(nLineNo, sDigit)
    End Sub

    Private Sub OnPlayWaveDone(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnPlayWaveDone
        RaiseEvent evOnPlayWaveDone(nLineNo)
    End Sub

    ''' <summary>
    ''' TRYUNREGISTER is the only unregister code sent with its own value; success and failure both
    ''' use UNREGISTER and differ only by the flag.
    ''' </summary>
    Private Sub OnTryingToUnRegister() Handles m_objVaxVoIP.OnTryingToUnRegister
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.TRYUNREGISTER, True, Nothing, Nothing)
        Else
            RaiseEvent evOnTryingToUnRegister()
        End If
    End Sub

    Private Sub OnFailToUnRegister() Handles m_objVaxVoIP.OnFailToUnRegister
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.UNREGISTER, False, Nothing, Nothing)
        Else
            RaiseEvent evOnFailToUnRegister()
        End If
    End Sub

    Private Sub OnSuccessToUnRegister() Handles m_objVaxVoIP.OnSuccessToUnRegister
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.UNREGISTER, True, Nothing, Nothing)
        Else
            RaiseEvent evOnSuccessToUnRegister()
        End If
    End Sub

    Private Sub OnTryingToReRegister() Handles m_objVaxVoIP.OnTryingToReRegister
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.REREGISTERING, True, Nothing, Nothing)
        Else
            RaiseEvent evOnTryingToReRegister()
        End If
    End Sub

    ''' <summary>
    ''' Plain re-register failure is always raised as an event; only the Ex form, which carries a
    ''' status code, reaches the delegate.
    ''' </summary>
    Private Sub OnFailToReRegister() Handles m_objVaxVoIP.OnFailToReRegister
        RaiseEvent evOnFailToReRegister()
    End Sub
    Private Sub OnFailToReRegisterEx(nStatusCode As Integer, sReasonPhrase As String) Handles m_objVaxVoIP.OnFailToReRegisterEx
        If DlgOnPhoneEvent IsNot Nothing Then
            ' Option Strict Off lets the Integer status code go into the delegate's String
            ' parameter, where it arrives as its decimal text: 403 becomes "403".
            Call DlgOnPhoneEvent.Invoke(EVENTS.REREGISTERING, False, nStatusCode, sReasonPhrase)
        Else
            RaiseEvent evOnFailToReRegisterEx(nStatusCode, sReasonPhrase)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same REREGISTERING and True as OnTryingToReRegister, so a delegate cannot tell an
    ''' attempt from a success.
    ''' </summary>
    Private Sub OnSuccessToReRegister() Handles m_objVaxVoIP.OnSuccessToReRegister
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.REREGISTERING, True, Nothing, Nothing)
        Else
            RaiseEvent evOnSuccessToReRegister()
        End If
    End Sub

    Private Sub OnTryingToRegister() Handles m_objVaxVoIP.OnTryingToRegister
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.REGISTERING, True, Nothing, Nothing)
        Else
            RaiseEvent evOnTryingToRegister()
        End If
    End Sub

    ''' <summary>
    ''' Plain failure goes to the delegate as REGISTERED with success False. The Ex failure below
    ''' goes as REGISTERING with False, plus a status code and reason.
    ''' </summary>
    Private Sub OnFailToRegister() Handles m_objVaxVoIP.OnFailToRegister
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.REGISTERED, False, Nothing, Nothing)
        Else
            RaiseEvent evOnFailToRegister()
        End If
    End Sub

    Private Sub OnFailToRegisterEx(nStatusCode As Integer, sReasonPhrase As String) Handles m_objVaxVoIP.OnFailToRegisterEx
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.REGISTERING, False, nStatusCode, sReasonPhrase)
        Else
            RaiseEvent evOnFailToRegisterEx(nStatusCode, sReasonPhrase)
        End If
    End Sub

    Private Sub OnSuccessToRegister() Handles m_objVaxVoIP.OnSuccessToRegister
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.REGISTERED, True, Nothing, Nothing)
        Else
            RaiseEvent evOnSuccessToRegister()
        End If
    End Sub

    ''' <summary>
    ''' Connect failure always goes to evOnFailToConnect; the delegate hears nothing of it.
    ''' </summary>
    Private Sub OnFailToConnect(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnFailToConnect
        RaiseEvent evOnFailToConnect(nLineNo)
    End Sub

    ''' <summary>
    ''' The delegate gets the remote RTP IP in the status-code slot and the port, converted to text,
    ''' in the description slot; the line number is not passed.
    ''' </summary>
    Private Sub OnSuccessToConnect(ByVal nLineNo As Integer, ByVal sToRTPIP As String, ByVal nToRTPPort As Integer) Handles m_objVaxVoIP.OnSuccessToConnect
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.CONNECTED, True, sToRTPIP, nToRTPPort)
        Else
            RaiseEvent evOnSuccessToConnect(nLineNo, sToRTPIP, nToRTPPort)
        End If

    End Sub


    ''' <summary>
    ''' CONNECTING to the delegate carries no line number; only evOnConnecting subscribers learn
    ''' which line it is.
    ''' </summary>
    Private Sub OnConnecting(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnConnecting
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.CONNECTING, True, Nothing, Nothing)
        Else
            RaiseEvent evOnConnecting(nLineNo)
        End If


    End Sub

    ''' <summary>
    ''' The delegate receives INVITE with only the call id and display name; the user name and both
    ''' URIs reach evOnIncomingCall subscribers only. The call id is what AcceptCall and RejectCall
    ''' take.
    ''' </summary>
    Private Sub OnIncomingCall(ByVal sCallId As String, _
                                ByVal sDisplayName As String, _
                                ByVal sUserName As String, _
                                ByVal sFromURI As String, _
                               ByVal sToURI As String) Handles m_objVaxVoIP.OnIncomingCall
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.INVITE, True, sCallId, sDisplayName)
        Else
            RaiseEvent evOnIncomingCall(sCallId, sDisplayName, sUserName, sFromURI, sToURI)
        End If

    End Sub

    ''' <summary>
    ''' Ringing start and stop always raise their events, keyed by call id rather than line.
    ''' </summary>
    Private Sub OnIncomingCallRingingStart(ByVal sCallId As String) Handles m_objVaxVoIP.OnIncomingCallRingingStart
        RaiseEvent evOnIncomingCallRingingStart(sCallId)
    End Sub

    Private Sub OnIncomingCallRingingStop(ByVal sCallId As String) Handles m_objVaxVoIP.OnIncomingCallRingingStop
        RaiseEvent evOnIncomingCallRingingStop(sCallId)
    End Sub

    Private Sub OnCallTransferAccepted(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnCallTransferAccepted
        RaiseEvent evOnCallTransferAccepted(nLineNo)
    End Sub

    ''' <summary>
    ''' DISCONNECT to the delegate carries no line number, so a delegate handling several lines
    ''' cannot tell which call ended.
    ''' </summary>
    Private Sub OnDisconnectCall(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnDisconnectCall
        If DlgOnPhoneEvent IsNot Nothing Then
            Call DlgOnPhoneEvent.Invoke(EVENTS.DISCONNECT, True, Nothing, Nothing)
        Else
            RaiseEvent evOnDisconnectCall(nLineNo)
        End If

    End Sub

    ''' <summary>
    ''' The four SIP response handlers always raise their events with line, status code and reason,
    ''' whatever DlgOnPhoneEvent holds.
    ''' </summary>
    Private Sub OnProvisionalResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String) Handles m_objVaxVoIP.OnProvisionalResponse

        RaiseEvent evOnProvisionalResponse(nLineNo, nStatusCode, sReasonPhrase)
    End Sub

    Private Sub OnRedirectionResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String, ByVal sContact As String) Handles m_objVaxVoIP.OnRedirectionResponse
        RaiseEvent evOnRedirectionResponse(nLineNo, nStatusCode, sReasonPhrase, sContact)
    End Sub

    Private Sub OnRequestFailureResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String) Handles m_objVaxVoIP.OnRequestFailureResponse
        RaiseEvent evOnRequestFailureResponse(nLineNo, nStatusCode, sReasonPhrase)
    End Sub

    Private Sub OnServerFailureResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String) Handles m_objVaxVoIP.OnServerFailureResponse
        RaiseEvent evOnServerFailureResponse(nLineNo, nStatusCode, sReasonPhrase)
    End Sub

    Private Sub OnGeneralFailureResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String) Handles m_objVaxVoIP.OnGeneralFailureResponse
        RaiseEvent evOnGeneralFailureResponse(nLineNo, nStatusCode, sReasonPhrase)
    End Sub

    ''' <summary>
    ''' All six hold and unhold handlers always raise their events; none reach the delegate.
    ''' </summary>
    Private Sub OnSuccessToHold(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnSuccessToHold
        RaiseEvent evOnSuccessToHold(nLineNo)
    End Sub

    Private Sub OnTryingToHold(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnTryingToHold

        RaiseEvent evOnTryingToHold(nLineNo)
    End Sub

    Private Sub OnFailToHold(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnFailToHold
        RaiseEvent evOnFailToHold(nLineNo)
    End Sub

    Private Sub OnSuccessToUnHold(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnSuccessToUnHold
        RaiseEvent evOnSuccessToUnHold(nLineNo)
    End Sub

    Private Sub OnTryingToUnHold(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnTryingToUnHold
        RaiseEvent evOnTryingToUnHold(nLineNo)
    End Sub

    Private Sub OnFailToUnHold(ByVal nLineNo As Integer) Handles m_objVaxVoIP.OnFailToUnHold
        RaiseEvent evOnFailToUnHold(nLineNo)
    End Sub

    Private Sub OnChatContactStatus(ByVal sUserName As String, ByVal nStatusId As Integer) Handles m_objVaxVoIP.OnChatContactStatus

        RaiseEvent evOnChatContactStatus(sUserName, nStatusId)
    End Sub

    Private Sub OnChatSendMsgTextSuccess(ByVal sUserName As String, ByVal sMsgText As String, _
                                            ByVal nUserValue32bit As Integer) Handles m_objVaxVoIP.OnChatSendMsgTextSuccess
        RaiseEvent evOnChatSendMsgTextSuccess(sUserName, sMsgText, nUserValue32bit)
    End Sub

    Private Sub OnChatSendMsgTextFail(ByVal sUserName As String, ByVal nStatusCode As Integer, _
                                    ByVal sReasonPhrase As String, ByVal sMsgText As String, _
                                    ByVal nUserValue32bit As Integer) Handles m_objVaxVoIP.OnChatSendMsgTextFail

        RaiseEvent evOnChatSendMsgTextFail(sUserName, nStatusCode, sReasonPhrase, sMsgText, nUserValue32bit)
    End Sub

    Private Sub OnChatSendMsgTypingSuccess(ByVal sUserName As String, ByVal nUserValue32bit As Integer) Handles m_objVaxVoIP.OnChatSendMsgTypingSuccess
        RaiseEvent evOnChatSendMsgTypingSuccess(sUserName, nUserValue32bit)
    End Sub

    Private Sub OnChatSendMsgTypingFail(ByVal sUserName As String, ByVal nStatusCode As Integer, _
                                        ByVal sReasonPhrase As String, ByVal nUserValue32bit As Integer) Handles m_objVaxVoIP.OnChatSendMsgTypingFail

        RaiseEvent evOnChatSendMsgTypingFail(sUserName, nStatusCode, sReasonPhrase, nUserValue32bit)
    End Sub


    Private Sub OnChatRecvMsgText(ByVal sUserName As String, ByVal sMsgText As String) Handles m_objVaxVoIP.OnChatRecvMsgText

        RaiseEvent evOnChatRecvMsgText(sUserName, sMsgText)
    End Sub

    Private Sub OnChatRecvMsgTypingStart(ByVal sUserName As String) Handles m_objVaxVoIP.OnChatRecvMsgTypingStart

        RaiseEvent evOnChatRecvMsgTypingStart(sUserName)
    End Sub

    Private Sub OnChatRecvMsgTypingStop() Handles m_objVaxVoIP.OnChatRecvMsgTypingStop

        RaiseEvent evOnChatRecvMsgTypingStop()
    End Sub

    ''' <summary>
    ''' PCM values are passed through unchanged, as in PlayAddPCM.
    ''' </summary>
    Private Sub OnVoiceStreamPCM(ByVal nLineNo As Integer, ByVal nDataPCM As Integer, ByVal nSizePCM As Integer) Handles m_objVaxVoIP.OnVoiceStreamPCM

        RaiseEvent evOnVoiceStreamPCM(nLineNo, nDataPCM, nSizePCM)
    End Sub

    ''' <summary>
    ''' The detection result arrives as an Integer and is passed on as such.
    ''' </summary>
    Private Sub OnDetectedAMD(ByVal nLineNo As Integer, ByVal bIsHuman As Integer) Handles m_objVaxVoIP.OnDetectedAMD
        RaiseEvent evOnDetectedAMD(nLineNo, bIsHuman)
    End Sub


    ''' <summary>
    ''' Reads the current error code and passes it to cVaxErrorMsg to display. Callers run it right
    ''' after the call that returned False.
    ''' </summary>
    Private Sub ShowErrorMsg()
        Dim nErrorNo As Integer

        nErrorNo = GetVaxObjectError()
        m_objVaxErrorMsg.ShowErrorMsg(nErrorNo)
    End Sub

    ''' <summary>
    ''' Recording-leg counterpart of ShowErrorMsg: instead of displaying anything, it raises
    ''' evOnStatusMsgREC with the line, error code and message text.
    ''' </summary>
    Private Sub OnStatusMsgREC(ByVal nLineNo As Integer)
        Dim nErrorNo As Integer
        Dim sErrorMsg As String

        sErrorMsg = ""

        nErrorNo = GetVaxObjectError()
        sErrorMsg = m_objVaxErrorMsg.GetErrorMsg(nErrorNo)
        RaiseEvent evOnStatusMsgREC(nLineNo, nErrorNo, sErrorMsg)
    End Sub

    ''' <summary>
    ''' Events raised by the handlers above, by UnInitialize and by OnStatusMsgREC, some always and
    ''' some only when DlgOnPhoneEvent is Nothing.
    ''' </summary>
    Public Event evOnDTMFDigit(ByVal nLineNo As Integer, ByVal sDigit As String)

    Public Event evOnFailToRegister()
    Public Event evOnFailToRegisterEx(nStatusCode As Integer, sReasonPhrase As String)
    Public Event evOnFailToRegisterREC(nStatusCode As Integer, sReasonPhrase As String)

    Public Event evOnSuccessToRegister()
    Public Event evOnSuccessToRegisterREC()

    Public Event evOnTryingToRegister()
    Public Event evOnTryingToRegisterREC()

    Public Event evOnFailToReRegister()
    ''' <summary>
    ''' Raised by OnFailToReRegisterEx when no delegate is set; the plain evOnFailToReRegister above
    ''' is raised whether or not one is set.
    ''' </summary>
    Public Event evOnFailToReRegisterEx(nStatusCode As Integer, sReasonPhrase As String)
    Public Event evOnFailToReRegisterREC(nStatusCode As Integer, sReasonPhrase As String)
    Public Event evOnSuccessToReRegister()
    Public Event evOnSuccessToReRegisterREC()
    Public Event evOnTryingToReRegister()
    Public Event evOnTryingToReRegisterREC()

    Public Event evOnFailToUnRegister()
    Public Event evOnFailToUnRegisterREC()
    Public Event evOnSuccessToUnRegister()
    Public Event evOnSuccessToUnRegisterREC()
    Public Event evOnTryingToUnRegister()
    Public Event evOnTryingToUnRegisterREC()


    Public Event evOnMsgNOTIFY(ByVal sMsg As String)

    Public Event evOnSuccessToConnect(ByVal nLineNo As Integer, ByVal sToRTPIP As String, ByVal nToRTPPort As Integer)

    Public Event evOnFailToConnect(ByVal nLineNo As Integer)

    Public Event evOnConnecting(ByVal nLineNo As Integer)

    Public Event evOnIncomingCall(ByVal sCallId As String, _
                                ByVal sDisplayName As String, _
                                ByVal sUserName As String, _
                                ByVal sFromURI As String, _
                                ByVal sToURI As String)
    Public Event evOnIncomingCallRingingStart(sCallId As String)

    Public Event evOnIncomingCallRingingStop(sCallId As String)

    Public Event evOnCallTransferAccepted(ByVal nLineNo As Integer)

    Public Event evOnDisconnectCall(ByVal nLineNo As Integer)

    Public Event evOnProvisionalResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)

    Public Event evOnRedirectionResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String, ByVal sContact As String)

    Public Event evOnRequestFailureResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)

    Public Event evOnServerFailureResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)

    Public Event evOnGeneralFailureResponse(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)

    Public Event evOnSuccessToHold(ByVal nLineNo As Integer)

    Public Event evOnTryingToHold(ByVal nLineNo As Integer)

    Public Event evOnFailToHold(ByVal nLineNo As Integer)

    Public Event evOnSuccessToUnHold(ByVal nLineNo As Integer)

    Public Event evOnTryingToUnHold(ByVal nLineNo As Integer)

    Public Event evOnFailToUnHold(ByVal nLineNo As Integer)

    Public Event evOnChatContactStatus(ByVal sUserName As String, ByVal nStatusId As Integer)

    Public Event evOnChatSendMsgTextSuccess(ByVal sUserName As String, ByVal sMsgText As String, _
                                            ByVal nUserValue32bit As Integer)

    Public Event evOnChatSendMsgTextFail(ByVal sUserName As String, ByVal nStatusCode As Integer, _
                                    ByVal sReasonPhrase As String, ByVal sMsgText As String, _
                                    ByVal nUserValue32bit As Integer)

    Public Event evOnChatSendMsgTypingSuccess(ByVal sUserName As String, ByVal nUserValue32bit As Integer)

    Public Event evOnChatSendMsgTypingFail(ByVal sUserName As String, ByVal nStatusCode As Integer, _
                                        ByVal sReasonPhrase As String, ByVal nUserValue32bit As Integer)

    Public Event evOnChatRecvMsgText(ByVal sUserName As String, ByVal sMsgText As String)

    Public Event evOnChatRecvMsgTypingStart(ByVal sUserName As String)

    Public Event evOnChatRecvMsgTypingStop()

    Public Event evOnVoiceStreamPCM(ByVal nLineNo As Integer, ByVal nDataPCM As Integer, ByVal nSizePCM As Integer)

    Public Event evOnDetectedAMD(ByVal nLineNo As Integer, ByVal bIsHuman As Integer)

    Public Event evOnVoiceMailMsg(ByVal bIsMsgWaiting As Boolean, ByVal nNewMsgCount As Integer, _
             ByVal nOldMsgCount As Integer, ByVal nNewUrgentMsgCount As Integer, _
             ByVal nOldUrgentMsgCount As Integer, ByVal sMsgAccount As String)

    Public Event evOnFailToTransfer(ByVal nLineNo As Integer, ByVal nStatusCode As Integer, ByVal sReasonPhrase As String)

    Public Event evOnSessionLostEvent(ByVal nLineNo As Integer)


    Public Event evOnInitialize()
    ''' <summary>
    ''' Raised by UnInitialize only when no delegate is set.
    ''' </summary>
    Public Event evOnUnInitialize()

    ''' <summary>
    ''' Raised only when no delegate is set; the delegate gets LOG in its place.
    ''' </summary>
    Public Event evOnIncomingDiagnostic(ByVal sMsgSIP As String, ByVal sFromIP As String, ByVal nFromPort As Integer)

    Public Event evOnOutgoingDiagnostic(ByVal sMsgSIP As String, ByVal sToIP As String, ByVal nToPort As Integer)

    Public Event evOnPlayWaveDone(ByVal nLineNo As Integer)

    ''' <summary>
    ''' Raised through OnStatusMsgREC when opening or dialing the recording leg fails in
    ''' DialCallToREC.
    ''' </summary>
    Public Event evOnStatusMsgREC(ByVal nLineNo As Integer, ByVal nVaxObjectError As Integer, ByVal sErrorMsg As String)

    Public Event evOnServerConnectingREC(nLineNo As Integer, nStatusCode As Integer, sReasonPhrase As String)
    Public Event evOnServerConnectedREC(nLineNo As Integer)
    Public Event evOnServerFailedREC(nLineNo As Integer, nStatusCode As Integer, sReasonPhrase As String)
    Public Event evOnServerHungupREC(nLineNo As Integer)

    Public Event evOnVideoDeviceShowRGB(ByVal nLineNo As Integer, ByVal lFrameRGB As UInt64, ByVal nFrameSize As Integer, _
                                     ByVal nFrameWidth As Integer, ByVal nFrameHeight As Integer)
    Public Event evOnVideoRemoteShowStart(ByVal nLineNo As Integer)
    Public Event evOnVideoRemoteShowRGB(ByVal nLineNo As Integer, ByVal lFrameRGB As UInt64, ByVal nFrameSize As Integer, _
                                     ByVal nFrameWidth As Integer, ByVal nFrameHeight As Integer)
    Public Event evOnVideoRemoteShowStop(ByVal nLineNo As Integer)

End Class
