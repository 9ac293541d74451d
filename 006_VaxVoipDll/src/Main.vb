' Wraps one SIP user agent COM object, kept in Var.Phone, for a host application. The constructor
' creates the agent and hooks its event delegate, so every agent event passes through
' POnPhoneEvent and then reaches the host as OnPhoneEvent. Init checks the licence before
' initialising the agent, and Uninitialize unregisters and then tears it down. Most other members
' pass their arguments straight to the agent and return its result.
Imports VAXSIPUSERAGENTCOMLib
Public Class Main
    ''' <summary>
    ''' Codes 0 to 11 arrive from the agent. The aliases share those numeric values, so a host that
    ''' compares against LOGIN also matches INIT.
    ''' </summary>
    Enum EVENTS As Integer
        INIT = 0
        UNINIT = 1
        REGISTERING = 2
        REREGISTERING = 3
        REGISTERED = 4
        UNREGISTER = 5
        TRYUNREGISTER = 6
        INVITE = 7
        CONNECTING = 8
        CONNECTED = 9
        DISCONNECT = 10
        LOG = 11
        ' The names the agent desktop switches on, for the events above they stand for.
        LOGIN = INIT
        STATUS_LOCKDOWN = UNINIT
        REG_ATTEMPTS = REGISTERING
        REG_SUCCESS = REGISTERED
        INCOMINGCALL = INVITE
        ''' <summary>
        ''' A REGISTERED that failed: it never reaches the host as REG_SUCCESS.
        ''' </summary>
        REG_FAILURE = 12
    End Enum

    Public Event OnPhoneEvent(ByVal ev As EVENTS, ByVal success As Boolean, ByVal nStatusCode As String, ByVal desc As String)

    ''' <summary>
    ''' Creates a new agent and points its delegate at this instance's POnPhoneEvent, so the shared
    ''' agent's events are raised from the most recently constructed Main.
    ''' </summary>
    Sub New()
        Var.Phone = New cVaxSIPUserAgent()
        Var.Phone.DlgOnPhoneEvent = AddressOf POnPhoneEvent

    End Sub

    ''' <summary>
    ''' A REGISTERED event with success False is renumbered to REG_FAILURE (12) before it is raised.
    ''' Every other event passes through unchanged, so a successful REGISTERED compares equal to
    ''' REG_SUCCESS.
    ''' </summary>
    Private Sub POnPhoneEvent(ByVal ev As EVENTS, ByVal success As Boolean, ByVal nStatusCode As String, ByVal desc As String)
        If ev = EVENTS.REGISTERED AndAlso Not success Then ev = EVENTS.REG_FAILURE
        RaiseEvent OnPhoneEvent(ev, success, nStatusCode, desc)

    End Sub

    Public Function Init(ByVal sUserName As String, ByVal sLogin As String, ByVal sLoginPwd As String, ByVal sDisplayName As String, ByVal sDomainRealm As String, ByVal sSIPProxy As String, ByVal bUseSoundDevice As Boolean, ByVal nTotalLine As Integer) As Boolean

        ' If the agent rejects the licence key, a message box is shown and False is returned
        ' without VaxInitObject running. Otherwise the result is whatever VaxInitObject returns.
        If Var.Phone.SetLicenceKey("YOUR-VAXVOIP-LICENCE-KEY") = True Then
            Return Var.Phone.VaxInitObject(sUserName, sLogin, sLoginPwd, sDisplayName, sDomainRealm, sSIPProxy, bUseSoundDevice, nTotalLine)
        Else
            MessageBox.Show("Invalid licence")
            Return False
        End If
    End Function

    ReadOnly Property Initialized As Boolean
        Get
            Return Var.Phone.Initialized
        End Get
    End Property
    Function EnableKeepAlive(ByVal nSeconds As Integer) As Boolean
        Return Var.Phone.EnableKeepAlive(nSeconds)
    End Function

    Function RegisterToProxy(ByVal nexpire As Integer) As Boolean
        Return Var.Phone.RegisterToProxy(nexpire)
    End Function

    Function GetAudioOutDevTotal() As Integer
        Return Var.Phone.GetAudioOutDevTotal()
    End Function

    Function GetAudioInDevTotal() As Integer
        Return Var.Phone.GetAudioInDevTotal()
    End Function

    Function GetAudioInDevName(ByVal DeviceId As Integer) As String
        Return Var.Phone.GetAudioInDevName(DeviceId)
    End Function

    Function GetAudioOutDevName(ByVal DeviceId As Integer) As String
        Return Var.Phone.GetAudioOutDevName(DeviceId)
    End Function

    Sub SetActiveAudioOutDevice(ByVal DeviceId As Integer)
        Var.Phone.SetActiveAudioOutDevice(DeviceId)
    End Sub

    Sub SetActiveAudioInDevice(ByVal DeviceId As Integer)
        Var.Phone.SetActiveAudioInDevice(DeviceId)
    End Sub

    Function GetMicVolume() As Integer
        Return Var.Phone.GetMicVolume()
    End Function

    Function GetSpkVolume() As Integer
        Return Var.Phone.GetSpkVolume()
    End Function

    Sub SetMicVolume(ByVal value As Integer)
        Var.Phone.SetMicVolume(value)
    End Sub

    Sub SetSpkVolume(ByVal value As Integer)
        Var.Phone.SetSpkVolume(value)
    End Sub

    Sub SetMicBoost(ByVal value As Boolean)
        If value = True Then
            Var.Phone.EnableMicBoost()
        Else
            Var.Phone.DisableMicBoost()
        End If
    End Sub

    ''' <summary>
    ''' Boost on passes 7 and off passes 0 to the agent's soft speaker volume, replacing any soft
    ''' volume set before.
    ''' </summary>
    Sub SetSpkBoost(ByVal value As Boolean)
        If value = True Then
            Var.Phone.SetSpkSoftVolume(7)
        Else
            Var.Phone.SetSpkSoftVolume(0)
        End If
    End Sub

    Sub MuteMic(ByVal enable As Boolean)
        Var.Phone.MuteLineMIC(0, enable)
    End Sub
    Sub MuteSpk(ByVal enable As Boolean)
        Var.Phone.MuteLineSPK(0, enable)
    End Sub

    Function AcceptCall(ByVal nLineNo As Integer, ByVal sCallId As String, ByVal nInputDeviceId As Integer, ByVal nOutputDeviceId As Integer) As Boolean
        Return Var.Phone.AcceptCall(nLineNo, sCallId, nInputDeviceId, nOutputDeviceId)
    End Function

    Function Hang(ByVal nLineNo As Integer) As Boolean
        Return Var.Phone.Disconnect(nLineNo)
    End Function

    ''' <summary>
    ''' If the agent throws, the exception is swallowed and the function ends without a Return, so
    ''' it yields the Integer default 0. A caller cannot tell that apart from a real reading of 0.
    ''' GetSpkSoundLevel behaves the same way.
    ''' </summary>
    Function GetMicSoundLevel() As Integer
        Try
            Return Var.Phone.GetMicSoundLevel()
        Catch ex As Exception

        End Try
    End Function

    Function GetSpkSoundLevel() As Integer
        Try
            Return Var.Phone.GetSpkSoundLevel()
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Unregisters from the proxy while the agent is still initialised, then uninitialises it. The
    ''' results of both calls are ignored.
    ''' </summary>
    Sub Uninitialize()
        Var.Phone.UnRegisterToProxy()

        Var.Phone.UnInitialize()

    End Sub


End Class
