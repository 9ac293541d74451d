' Holds the state of one telephony line: call identifiers, joined channel, campaign, customer,
' result codes, owner, timers and status, together with enums that name the results, owners and
' states. Several setters raise PropertyChanged, but only when the matching Boolean in
' eventdispatcher is True, so observers hear nothing until those switches are turned on. Setting
' channelid to a different value calls DelegateChannelIdChanging first, so that delegate has to be
' assigned before any channel id change. reset returns the line to FREE and clears the data of the
' current call, but keeps lastcallresult.
Imports System.Threading
Imports DrariRen.logs
Imports DrariRen.logs.handlers
Imports System.Xml
Imports DrariRen.Ami
Imports System.Net.Sockets
Imports System.Xml.Serialization

Namespace objects
Partial Public MustInherit Class line
    Inherits base
    Implements System.ComponentModel.INotifyPropertyChanged
    ''' <summary>
    ''' Listeners receive the line itself as sender and the property name as text.
    ''' </summary>
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged


    ''' <summary>
    ''' Raises the event unconditionally. Each caller in this class checks its own eventdispatcher
    ''' switch before calling it.
    ''' </summary>
    Private Sub NotifyPropertyChanged(propertyname As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyname))
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Members are compared by value, so each alias below is equal to its server name (for example
    ''' RisultatoOccupato = BUSY = 302). The desktop-only values 1 to 8 lie below every server code,
    ''' and the server codes start at 300.
    ''' </summary>
    Enum CallResults
        NONE = 0
        ANSWER = 300
        DEST_VOICEMAIL = 304
        DEST_FAX = 303
        NOANSWER = 301
        BUSY = 302
        CONGESTION = 305
        NO_DIAL_TONE = 306
        DEST_NOT_EXTST = 307
        LINE_OUT_OF_BOUND = 308
        STATION_OUT_OF_ORDER = 309
        TEMPORARLY_UNAVAILABLE = 310
        CALL_REJECTED = 311
        CHANUNAVAIL = 312
        FORBIDDEN = 313
        NO_CONTEXT = 314
        BLACKLIST = 315 'not used
        CALL_KILLED = 800
        CALL_ABBANDONED = 801
        TERMINALS_CONNECTED = 999
        NORMAL_CLEARING = 998
        HANG_FROM_PARKED_CALL = 995
        RECORD_FAILED = 996
        RECORD_SUCCESS = 993
        STOP_RECORD_SUCCESS = 994
        STOP_RECORD_FAILED = 997
        ' The same results under the names the agent desktop reads.
        RisultatoChiamataCollegata = 300
        RisultatoNonRisponde = 301
        RisultatoOccupato = 302
        RisultatoErroreCongestione = 305
        RisultatoErroreUtenteInesistente = 307
        RisultatoApp = 311
        RisultatoUtenteBlacklist = 315
        ' Results of the agent desktop with no server counterpart.
        noresult = 1
        inizio_chiamata = 2
        CallInbound = 3
        closed = 4
        LeadNotAllowed = 5
        LeadBlackList = 6
        DoppiaChiamata = 7
        PhoneNotHere = 8
    End Enum

    ''' <summary>
    ''' Objection markers of a call that are not objections of the campaign (ko_obiezione ids).
    ''' </summary>
    Enum CallObjections
        ''' <summary>
        ''' This is 0 here, while the CallResults member with the same name is 2. The two enums are
        ''' separate and must not be mixed.
        ''' </summary>
        inizio_chiamata = 0
    End Enum

    ''' <summary>
    ''' NONE is 0; the owner property starts with it and reset restores it. The name of a manual
    ''' owner is kept apart, as text, in manualowner.
    ''' </summary>
    Enum owners
        NONE = 0
        OM_AUTO = 1
        OM_MANUAL = 2
        OM_STATION_THREAD = 3
        INBOUND_MGR = 4
    End Enum


    ''' <summary>
    ''' The numbering skips 4, so a stored 4 matches no named member. FREE is 0 and is the value
    ''' that reset restores.
    ''' </summary>
    Enum status
        FREE = 0  'La posizione è libera
        INUSE = 1 'La posizione è in mano ad un agente che non vuole assolutamente ricevere chiamate
        DIALING_PROPOSAL = 2
        DIALING = 3 'la posizione è impegnata a chiamare un numero. tuttavia può ricevere chiamate.
        RINGING = 5  'la posizione sta squillando
        CONNECTED = 6
        MOVING_TO_ROOM = 7
        BRIDGING = 8
        BRIDGED = 9

        PARKED = 10
        TRANSFERED = 11
    End Enum

    ''' <summary>
    ''' Tick timestamps for one call. The constructor stamps start when the object is created, and
    ''' reset sets all four fields back to 0.
    ''' </summary>
    Public Class timer
        Public Sub New()
            With Me
                ' Now.Ticks counts 100-nanosecond intervals in local time, so time_startd can
                ' rebuild the moment with New DateTime(start).
                .start = Now.Ticks
            End With
        End Sub
        Public Property start As Long
        Public Property ring As Long
        Public Property connected As Long
        Public Property [stop] As Long
    End Class

    ''' <summary>
    ''' Holds one switch for each notifying property of line. Every switch starts False, so a new
    ''' line raises no PropertyChanged until a switch is set. Properties without a switch, such as
    ''' callerid and LastCheck, never notify.
    ''' </summary>
    Public Class dispatchpropertyChange
        Public Property callid As Boolean
        Public Property calledNr As Boolean

        Public Property state As Boolean
        Public Property channelid As Boolean

        Public Property JoinedChannelID As Boolean
        Public Property JoinedChannelNR As Boolean

        Public Property customer_id As Boolean
        Public Property campaignid As Boolean

        Public Property lastcallresult As Boolean
        Public Property serverid As Boolean

        Public Property isrecall As Boolean
        Public Property iskilled As Boolean
    End Class


#Region "properties"
    Public Shadows Property EventHandler As ACD.DlgEvents
    Public Property Timestamp As DateTime = #1/1/1900#
    Public Property Lock As Boolean


    ''' <summary>
    ''' Logs first, while serverid, id and channelid still hold the call's values, and only then
    ''' clears them. Setting callresult to NONE does not touch lastcallresult, so the last outcome
    ''' survives: a line that ended BUSY still reports lastcallresult 302 after reset. Once
    ''' timers.start is 0, time_start returns 0 and time_startd returns New DateTime(0).
    ''' </summary>
    Friend Overridable Sub reset()
        Me.BuildLog(Level.INFO, handlers.LogAction.Reset, Me.serverid, Me.id, Me.channelid, Me.defaultlogfilename)

        With Me.timers
            .connected = 0
            .ring = 0
            .start = 0
            .stop = 0
        End With

        With Me
            .lastreset = Now.Ticks
            .LastCheck = 0
            .state = status.FREE
            .lastcallresult = lastcallresult
            .callresult = CallResults.NONE
            .owner = owners.NONE
            .JoinedChannelID = Nothing
            .JoinedChannelNR = Nothing
            ' This assignment goes through the channelid setter. When a non-empty id was set,
            ' DelegateChannelIdChanging is called with Nothing as the new id, so the delegate also
            ' runs during reset.
            .channelid = Nothing
            .uniqueid = Nothing
            .serverid = Nothing
            .calledNr = Nothing
            .callerid = Nothing
            .CampaignId = Nothing
            ' The numeric 0 converts to False for these Boolean properties.
            .iskilled = 0
            .callid = Nothing
            .manualowner = Nothing
            .callAlreadyEnd = 0
            .callAlreadyConnected = 0
            .iskilled = 0
            .isrecall = 0
            .barcallendnotified = 0
            .raiseevents = True
            .JoinedChannelType = ACD.ChannelType.NONE
            ' Agent lines keep their customer_id across resets, while lines of every other type
            ' lose it.
            If Me.type <> ACD.ChannelType.AGENT Then
                Me.customer_id = Nothing
            End If

            .defaultlogfilename = "appl"
        End With

    End Sub

    ''' <summary>
    ''' Each line gets its own switch object, and assigning a new one replaces every notification
    ''' setting at once.
    ''' </summary>
    Public Property eventdispatcher As New dispatchpropertyChange

    Private _state As status = status.FREE
    ''' <summary>
    ''' The setter stores every value, even an unchanged one, and notifies whenever
    ''' eventdispatcher.state is True.
    ''' </summary>
    Public Property state As status
        Get
            Return Me._state
        End Get
        Set(value As status)
            Me._state = value
            If eventdispatcher.state = True Then
                Me.NotifyPropertyChanged("state")
            End If
        End Set
    End Property
    Public Property uniqueid As String
    ''' <summary>
    ''' the channelid is the A part of a channel ex. " Sip/xxx-1231321"
    ''' </summary>
    Friend Delegate Sub DlgChannelIdChanging(Serverid As String, OldchannelId As String, newChannelID As String, ChannelNr As String)
    ''' <summary>
    ''' Receives serverid, the old id, the new id and the line id, in that order, before the new id
    ''' is stored.
    ''' </summary>
    Friend Property DelegateChannelIdChanging As DlgChannelIdChanging

    Private _ChannelId As String
    Public Property channelid As String
        Get
            Return Me._ChannelId
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so switching
            ' between them neither calls the delegate nor notifies. The delegate runs before the
            ' field changes, so a handler that reads channelid still sees the old id.
            If value <> Me._ChannelId Then
                Me.DelegateChannelIdChanging.Invoke(Me.serverid, Me._ChannelId, value, Me.id)
                Me._ChannelId = value
                If eventdispatcher.channelid = True Then
                    Me.NotifyPropertyChanged("channelid")
                End If
            End If
        End Set
    End Property

    Private _calledNr As String
    Public Property calledNr As String 'ascoltatore asterisk dice che è obbligatorio mettere il numero di telefono...
        Get
            Return Me._calledNr
        End Get
        Set(value As String)
            Me._calledNr = value
            If eventdispatcher.calledNr = True Then
                Me.NotifyPropertyChanged("calledNr")
            End If
        End Set
    End Property

    ''' <summary>
    ''' the callerid is a number that i can use as a displayed caller
    ''' not necessary the identifier of the line we can call it
    ''' </summary>
    Private _callid As String
    Public Property callid As String
        Get
            Return Me._callid
        End Get
        Set(value As String)
            Me._callid = value
            If eventdispatcher.callid = True Then
                Me.NotifyPropertyChanged("callid")
            End If
        End Set
    End Property

    Private _JoinedChannelID As String
    Public Property JoinedChannelID As String
        Get
            Return Me._JoinedChannelID
        End Get
        Set(value As String)
            Me._JoinedChannelID = value
            If eventdispatcher.JoinedChannelID = True Then
                Me.NotifyPropertyChanged("JoinedChannelID")
            End If
        End Set
    End Property

    Public Property callAlreadyEnd As Boolean
    Public Property callAlreadyConnected As Boolean


    Private _JoinedChannelNR As String
    Public Property JoinedChannelNR As String
        Get
            Return Me._JoinedChannelNR
        End Get
        Set(value As String)
            Me._JoinedChannelNR = value
            If eventdispatcher.JoinedChannelNR = True Then
                Me.NotifyPropertyChanged("JoinedChannelNR")
            End If
        End Set
    End Property

    Private Property _customer_id As String
    ''' <summary>
    ''' Shadows the base member, so code that holds the line typed as base reaches the base version
    ''' and gets no notification.
    ''' </summary>
    Public Shadows Property customer_id() As String
        Get
            Return Me._customer_id
        End Get
        Set(ByVal value As String)
            Me._customer_id = value
            If eventdispatcher.customer_id = True Then
                Me.NotifyPropertyChanged("customer_id")
            End If
        End Set
    End Property

    Public Property barcallendnotified As Boolean
    Private _callresult As CallResults
    ''' <summary>
    ''' Does not notify by itself. Every value other than NONE is copied into lastcallresult, whose
    ''' setter notifies. For example, setting BUSY and then NONE leaves lastcallresult at BUSY
    ''' (302).
    ''' </summary>
    Public Property callresult() As CallResults
        Get
            Return Me._callresult
        End Get
        Set(ByVal value As CallResults)
            Me._callresult = value
            If value <> CallResults.NONE Then
                Me.lastcallresult = value
            End If
        End Set
    End Property

    Private _lastcallresult As CallResults
    Public Property lastcallresult() As CallResults
        Get
            Return Me._lastcallresult
        End Get
        Set(ByVal value As CallResults)
            Me._lastcallresult = value
            If eventdispatcher.lastcallresult = True Then
                Me.NotifyPropertyChanged("lastcallresult")
            End If
        End Set
    End Property

    Private _serverid As String
    Public Property serverid() As String
        Get
            Return Me._serverid
        End Get
        Set(ByVal value As String)
            Me._serverid = value
            If eventdispatcher.serverid = True Then
                Me.NotifyPropertyChanged("serverid")
            End If
        End Set
    End Property

    Private _campaignid As String
    Public Property CampaignId() As String
        Get
            Return Me._campaignid
        End Get
        Set(ByVal value As String)
            Me._campaignid = value
            If eventdispatcher.campaignid = True Then
                Me.NotifyPropertyChanged("campaignid")
            End If
        End Set
    End Property
#End Region
    Private _iskilled As Boolean
    Public Property iskilled() As Boolean
        Get
            Return Me._iskilled
        End Get
        Set(ByVal value As Boolean)
            Me._iskilled = value
            If eventdispatcher.iskilled = True Then
                Me.NotifyPropertyChanged("iskilled")
            End If
        End Set
    End Property

    Private _isrecall As Boolean
    Public Property isrecall() As Boolean
        Get
            Return Me._isrecall
        End Get
        Set(ByVal value As Boolean)
            Me._isrecall = value
            If eventdispatcher.isrecall = True Then
                Me.NotifyPropertyChanged("isrecall")
            End If
        End Set
    End Property

    Private _callerid As String
    ''' <summary>
    ''' A plain store with no notification, unlike the call identifiers around it.
    ''' </summary>
    Public Property callerid() As String
        Get
            Return Me._callerid
        End Get
        Set(ByVal value As String)
            Me._callerid = value
        End Set
    End Property

    Private _LastCheck As Integer
    Public Property LastCheck As Integer
        Get
            Return Me._LastCheck
        End Get
        Set(value As Integer)
            Me._LastCheck = value
        End Set
    End Property

    Public Property timers As New timer


    Public Property owner() As owners = owners.NONE

    Private _manualowner As String
    Public Property manualowner() As String
        Get
            Return Me._manualowner
        End Get
        Set(ByVal value As String)
            Me._manualowner = value
        End Set
    End Property

    ''' <summary>
    ''' True by default, and reset sets it back to True.
    ''' </summary>
    Public Property raiseevents As Boolean = True

    ''' <summary>
    ''' Returns 0 when timers has been set to Nothing, the same value as after a reset.
    ''' </summary>
    Public ReadOnly Property time_start() As Long
        Get
            Dim ret As Long
            If Not Me.timers Is Nothing Then
                ret = Me.timers.start
            End If

            Return ret
        End Get

    End Property

    ''' <summary>
    ''' Both branches give New DateTime(0) once reset has zeroed start; with a live timer, the
    ''' result is the moment that timer was created.
    ''' </summary>
    Public ReadOnly Property time_startd() As DateTime
        Get
            Dim ret As DateTime
            If Not Me.timers Is Nothing Then
                ret = New DateTime(Me.timers.start)
            Else
                ret = New DateTime(0)
            End If
            Return ret
        End Get
    End Property

    Private _lastreset As Long
    ''' <summary>
    ''' reset stamps this with Now.Ticks, so it holds the time of the most recent reset.
    ''' </summary>
    Public Property lastreset As Long
        Get
            Return Me._lastreset
        End Get
        Set(value As Long)
            Me._lastreset = value
        End Set
    End Property

    Private _contact_id As String
    Public Property contact_id() As String
        Get
            Return Me._contact_id
        End Get
        Set(ByVal value As String)
            Me._contact_id = value
        End Set
    End Property

    Private _contact As contact
    Public Property contact As contact
        Get
            Return Me._contact
        End Get
        Set(value As contact)
            Me._contact = value
        End Set
    End Property

    Public Property JoinedChannelType As ACD.ChannelType = ACD.ChannelType.NONE

    Private _type As ACD.ChannelType
    ''' <summary>
    ''' reset compares this with ACD.ChannelType.AGENT to decide whether customer_id is kept.
    ''' </summary>
    Public Property type As ACD.ChannelType
        Get
            Return Me._type
        End Get
        Set(value As ACD.ChannelType)
            Me._type = value
        End Set
    End Property

End Class


End Namespace
