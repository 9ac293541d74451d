' Wraps one Asterisk Manager Interface connection for a call-distribution system. It logs in,
' sends actions such as originate, redirect, hangup, bridge and CLI commands, and turns incoming
' manager events into the program's own events. Outgoing calls start from a Local channel named
' after a zombie's number, so later events on that channel can be traced back to that zombie. Each
' incoming event has its channel name stripped of the ";n" suffix and is classified by its
' technology prefix. It then goes to the EventHandler of the zombie, station or trunk found
' through lookup delegates that the owner assigns, or to the interface-wide EventHandler or
' UnmanagedEventHandler. login must run first, and the lookup delegates must be set before traffic
' for their channel type arrives.
Imports DrariRen.Ami.Manager.Action
Imports DrariRen.objects
Imports DrariRen.Ami.Manager
Imports DrariRen.Ami
Imports DrariRen.Ami.Manager.Event
Imports DrariRen.Ami.Manager.Response
Imports DrariRen.exceptions
Imports DrariRen.logs
Imports DrariRen.logs.handlers
Imports System.Threading


Namespace ACD
''' <summary>
''' One instance owns one manager connection. Every event it raises carries interfaceid converted to
''' a string, and trunk and zombie lookups by channel also receive it.
''' </summary>
Public Class [interface]
    Inherits DrariRen.base

#Region "Constants"

    ''' <summary>
    ''' Member names must match the technology prefix of an Asterisk channel name exactly, including
    ''' case, because getchanneltype parses the text before "/" into this enum by name.
    ''' </summary>
    Private Enum AsteriskChannelType
        NONE = 0
        Local = 1
        SIP = 2
        DAHDI = 3
        Bridge = 6
        AsyncGoto = 7

    End Enum

#End Region

#Region "Properties"
    ''' <summary>
    ''' WithEvents makes the Handles clauses below follow whatever object is stored here. Assigning
    ''' a new connection in login detaches them from the old one and attaches them to the new one.
    ''' </summary>
    Dim WithEvents connection As ManagerConnection
    ''' <summary>
    ''' Catch-all handler used when no zombie, station or trunk owns a channel. It also receives
    ''' VarSet events passed through connection_UnhandledEvent.
    ''' </summary>
    Public Property EventHandler As DlgEvents

    Public Property hostname As String = Nothing
    ''' <summary>
    ''' Default Asterisk manager port. Change it before calling login, because login reads it when
    ''' building the connection.
    ''' </summary>
    Public Property port As Integer = 5038
    Public Property username As String = Nothing
    Public Property password As String = Nothing
    ''' <summary>
    ''' When set, Dial places the zombie's Local channel in this dialplan context. When Nothing,
    ''' Dial logs a warning and leaves the context out of the channel name.
    ''' </summary>
    Public Property zombiecontext As String = Nothing
    ''' <summary>
    ''' Integer default is 0. The value is sent as a string in every raised event and passed to the
    ''' by-channel lookups.
    ''' </summary>
    Public Property interfaceid As Integer = Nothing

    ''' <summary>
    ''' Lookups supplied by the owner that map numbers or channel ids to zombie, station and trunk
    ''' objects. Several handlers call them without a Nothing check, so they must be assigned before
    ''' events of the matching channel type arrive.
    ''' </summary>
    Public Property DelegateGetZombie As DlgGetZombie
    Public Property DelegateGetStationByNumber As GetLineByNumber
    Public Property DelegateGetTrunkByNumber As GetLineByNumber
    Public Property DelegateGetZombieByChannelId As GetLineByChannelID
    Public Property DelegateGetTrunkByChannelId As GetLineByChannelID
    ''' <summary>
    ''' Receives trunk hangups whose channel no known trunk claims. The event also carries the
    ''' caller id number so the owner can still identify the call.
    ''' </summary>
    Public Property UnmanagedEventHandler As DlgEvents
    Public Property DelegateTrunksDictContain As ChannelDictContain
    Public Property DelegateStationsDictContain As ChannelDictContain

#End Region

#Region "Delegates"

    Delegate Sub SetUnknownTrunk(channelid As String, uniqueId As String, callresult As line.CallResults)
    Delegate Function GetLineByNumber(number As String) As line

    Delegate Function GetLineByChannelID(serverid As String, channelid As String) As line


    Delegate Function DlgGetZombie(numero As String) As Zombie


    Delegate Function ChannelDictContain(channelID As String) As Boolean


#End Region

#Region "Events"
    ''' <summary>
    ''' Raised once per meetme channel reported in reply to QueryChannels, with that channel's
    ''' extension and context.
    ''' </summary>
    Public Event QueryChannelResult(channelid As String, telnum As String, context As String)
    Public Event QueryChannelsComplete()
#End Region

#Region "reliability"
    ''' <summary>
    ''' False before the first login, because connection is still Nothing. After that it reports the
    ''' library's own connection state.
    ''' </summary>
    Public ReadOnly Property connected As Boolean
        Get
            If connection Is Nothing Then
                Return False
            End If

            Return connection.IsConnected()
        End Get
    End Property
    ''' <summary>
    ''' Overwritten with Now on each successful login. Until then it keeps its far-future initial
    ''' value.
    ''' </summary>
    Public Property lastconnection As Date = #1/1/2100#
#End Region
    ''' <summary>
    ''' Login to asterisk.
    ''' Starts the event listener
    ''' </summary>
    ''' <remarks> </remarks>
    ''' <exception cref="exceptions.missingparameterexception">hostname or username or password none declare </exception>
    Public Function login() As Boolean

        If hostname Is Nothing Then Throw New DrariRen.exceptions.missingparameterexception("hostname")
        If username Is Nothing Then Throw New DrariRen.exceptions.missingparameterexception("username")
        If password Is Nothing Then Throw New DrariRen.exceptions.missingparameterexception("password")
        ' Any earlier connection is logged off first and errors are ignored, so calling login
        ' again replaces the session instead of failing.
        If Not connection Is Nothing Then
            Try
                connection.Logoff()
            Catch ex As Exception

            End Try

            connection = Nothing
        End If

        ' Storing the new object in the WithEvents field rewires every Handles-declared handler to
        ' it.
        connection = New ManagerConnection(hostname, port, username, password)

        With connection
            If .IsConnected Then Throw New Exception("system is already connected @ " & hostname)

            .DefaultResponseTimeout = 10000
            .ReconnectIntervalFast = 1

            .KeepAlive = True
            .PingInterval = 0
            .FireAllEvents = False
            ' Login comes before AddHandler. If Login throws, the Dial handler is never attached
            ' and lastconnection keeps its previous value.
            .Login()
            ' Dial is the only event attached by hand and not by a Handles clause. It is bound to
            ' this specific connection object, and logout removes it from the same object.
            AddHandler .Dial, AddressOf connection_Dial
            lastconnection = Now

        End With


        Return True

    End Function
    ''' <summary>
    ''' Logout 
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Public Function logout() As Boolean
        ' If login never ran, connection is Nothing and .Logoff throws. The exception is logged
        ' and False is returned.
        Try
            With connection
                .Logoff()
                RemoveHandler .Dial, AddressOf connection_Dial
            End With

            Return True
        Catch ex As Exception

            BuildLog(Level.ERROR_, ex)
            Return False
        End Try
    End Function

#Region "action function"
    ''' <summary>
    ''' Dial a number
    ''' </summary>
    ''' <param name="number">number to dial</param>
    ''' <param name="zombie">worker to use as caller</param>
    ''' <param name="context">how to dial out</param>
    ''' <param name="callerid"></param>
    ''' <param name="timeout"></param>
    ''' <param name="callid">unique ID that we can use later to track which call is still live. This can be null</param>
    ''' <param name="Account"></param>
    ''' <param name="PutInConference">if this argument has value, the call will be redirected to the specified conference when the number is picked up.
    ''' This argument indicate the conference number</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Dial(number As String, zombie As String, context As String, Optional callerid As String = "anonymous", Optional timeout As Integer = 30, Optional callid As String = Nothing, Optional Account As String = Nothing, Optional PutInConference As String = Nothing) As Boolean

        If zombiecontext Is Nothing Then
            BuildLog(Level.WARNING, "WARNING:  zombiecontext is nothing.... try with default ")
        End If

        Dim andiamo As New OriginateAction

        andiamo.Exten = number
        andiamo.Context = context
        andiamo.Priority = 1


        ' Example: zombie "1001" with zombiecontext "zombies" gives "Local/1001@zombies/n".
        ' Without a context it gives "Local/1001/n". The trailing "/n" asks Asterisk not to
        ' optimise the Local channel away, so events keep arriving on it.
        If zombiecontext Is Nothing Then
            andiamo.Channel = "Local/" & zombie & "/n"
        Else
            andiamo.Channel = "Local/" & zombie & "@" & zombiecontext & "/n"
        End If

        If callerid Is Nothing Then
            callerid = "anonymous"
        End If

        ' callid becomes the ActionId, so responses and events for this originate can be matched
        ' to the caller's identifier. Nothing leaves the ActionId empty.
        andiamo.ActionId = callid
        andiamo.Timeout = timeout
        andiamo.CallerId = callerid
        andiamo.Account = Account
        ' vTO passes the timeout to the dialplan as a channel variable, next to the Originate
        ' Timeout field.
        andiamo.SetVariable("vTO", timeout)
        andiamo.Async = True
        ' Example: PutInConference "500" sets OPT to "G(meetme,500,1)". The dialplan reads it when
        ' the number answers.
        If PutInConference IsNot Nothing Then andiamo.SetVariable("OPT", "G(meetme," & PutInConference & ",1)")

        ' With Async set, Asterisk replies before the call is answered. True therefore means only
        ' that the originate was handed to the connection; the call's outcome arrives later
        ' through connection_Dial and connection_Hangup.
        Return SendAsync(andiamo)
    End Function
    ''' <summary>
    ''' return list of all channel
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetAllChannels() As List(Of String)

        ' Unlike the other actions, this one waits for the reply and returns the CLI output lines.
        ' Exceptions from an absent connection or a reply that is not a CommandResponse reach the
        ' caller.
        Return CType(connection.SendAction(New CommandAction("core show channels concise")), CommandResponse).Result


    End Function
    ''' <summary>
    ''' provoke an event for each channel active
    ''' </summary>
    ''' <remarks>For avoiding data lost in case of network error, 
    ''' please check Zombie when a call is active by the LastCatchedChannel,
    ''' delta time between this time and now</remarks>
    Sub QueryChannels()

        ' The replies arrive as Status events. connection_Status raises QueryChannelResult only
        ' for meetme channels.
        SendAsync(New StatusAction)
    End Sub
    ''' <summary>
    ''' Hangup a channel
    ''' </summary>
    ''' <param name="channelId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Hang(channelId As String) As Boolean
        Dim andiamo As New HangupAction(channelId)
        Return SendAsync(andiamo)

    End Function
    Function Kick(room As String, id As String) As Boolean


        ' Runs the CLI command "meetme kick <room> <id>" as plain text. The result says only
        ' whether the command was sent.
        Return SendAsync(New CommandAction("meetme kick  " & room & " " & id))

    End Function

    Function Prune(station As String) As Boolean


        ' Removes the realtime SIP peer named station from Asterisk's cache through the CLI.
        Return SendAsync(New CommandAction("sip prune realtime peer " & station))

    End Function

    Function Kick2(channelId As String, room As String)


        ' Sends the channel to extension room, priority 1, in dialplan context "meetmekilllast".
        Dim andiamo As New RedirectAction(channelId, "meetmekilllast", room, 1)
        Return SendAsync(andiamo)

    End Function



    ''' <summary>
    ''' return true if the channel is redirected to a meetme
    ''' </summary>
    ''' <param name="confnr"></param>
    ''' <param name="channelid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function MeetMe(confnr As String, channelid As String, isadmin As Boolean) As Boolean
        Dim typeuser As String = Nothing
        If isadmin Then
            typeuser = "admin"
        End If
        ' Concatenating Nothing adds no text, so the context is "meetme" for ordinary users and
        ' "meetmeadmin" when isadmin is True. The conference number is the extension.
        Dim andiamo As RedirectAction = New RedirectAction(channelid, "meetme" & typeuser, confnr, 1)
        Return SendAsync(andiamo)
    End Function

    Function SendDtmf(StationChannelID As String, Channelid As String, Dtmf As String) As Boolean
        ' DTMF is set first so the "playdtmf" dialplan can read it after the redirect. Both
        ' actions go out in order on the same connection. The SetVar result is not checked.
        SetVar(Channelid, "DTMF", Dtmf)
        Return Redirect(Channelid, "playdtmf", StationChannelID, 1)

    End Function

    Function SetVar(channelid As String, Name As String, Value As String) As Boolean

        Dim andiamo As New SetVarAction(channelid, Name, Value)
        Return SendAsync(andiamo)
    End Function

    Function Redirect(channelid As String, context As String, [extension] As String, priority As String) As Boolean


        ' priority is converted with CInt. A non-numeric value throws InvalidCastException here,
        ' outside SendAsync's Try.
        Dim andiamo As RedirectAction = New RedirectAction(channelid, context, [extension], CInt(priority))
        Return SendAsync(andiamo)
    End Function


    ''' <summary>
    ''' return true if the channel is parked
    ''' </summary>
    ''' <param name="ChannelId"></param>
    ''' <param name="musicClass">used on zombie side</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Park(ChannelId As String, musicClass As String) As Boolean

        ' The music class is passed as the extension in the "park" context, so the dialplan
        ' decides how it is used.
        Return Redirect(ChannelId, "park", musicClass, 1)
    End Function

    Function PlayRing(channelid As String)
        ' The Integer 1 is converted to the string "1" and used as the extension in "playring".
        Return Redirect(channelid, "playring", 1, 1)
    End Function

    Function Playbusy(channelid As String, [extension] As String)
        Return Redirect(channelid, "playbusy", [extension], 1)
    End Function

    Function PlaywrongNr(channelid As String, [extension] As String)
        Return Redirect(channelid, "playwrongnr", [extension], 1)
    End Function

    Function PlayTemporaryNA(channelid As String, [extension] As String)
        Return Redirect(channelid, "playtemporaryna", [extension], 1)
    End Function

    ''' <summary>
    ''' Unpark a parked channel and put it in the owner channel bridge
    ''' </summary>
    ''' <param name="ParkedChanId">Parked channel</param>
    ''' <param name="OwnerChanId">Owner channel</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function UnParkOriginale(ParkedChanId As String, OwnerChanId As String) As Boolean
        ' Unparking simply bridges the parked channel with its owner through Bridge.
        Return Bridge(ParkedChanId, OwnerChanId)
    End Function
    ''' <summary>
    ''' Take a parked channel out of the bridge of the zombie and put it in a meetme
    ''' </summary>
    ''' <param name="channelid"></param>
    ''' <param name="confnr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function UnParkMeetMe(channelid As String, confnr As String) As Boolean

        ' Same as MeetMe with isadmin False: a redirect to context "meetme", extension confnr,
        ' priority 1.
        Dim andiamo As RedirectAction = New RedirectAction(channelid, "meetme", confnr, 1)
        Return SendAsync(andiamo)
    End Function

    ''' <summary>
    ''' Start recording of a call
    ''' </summary>
    ''' <param name="Channelid">tha channel to record</param>
    ''' <param name="filenameWithoutExt"></param>
    ''' <param name="asteriskrecordpath">The filename must be under this path because asterisk works only with full filename</param>
    ''' <param name="overwrite"></param>
    ''' <param name="audioformat"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Record(Channelid As String, filenameWithoutExt As String, asteriskrecordpath As String, Optional overwrite As Boolean = False, Optional audioformat As String = "mp3") As Boolean
        Dim ow As String = Nothing
        ' In MixMonitor, the "a" option appends to an existing file instead of overwriting it.
        If overwrite = False Then
            ow = " , a "
        End If
        ' The path and file name are joined with nothing between them, so asteriskrecordpath must
        ' end with a separator. Example: "/rec/", "c1", overwrite False gives "mixmonitor start
        ' SIP/1-0001 /rec/c1.mp3 , a ".
        Return SendAsync(New CommandAction("mixmonitor start " & Channelid & " " & asteriskrecordpath & filenameWithoutExt & "." & audioformat & ow))

    End Function

    Function Dialplan_reload()
        Return SendAsync(New CommandAction("dialplan reload"))
    End Function

    Function StopRecord(ChannelId As String) As Boolean
        Return SendAsync(New CommandAction("mixmonitor stop " & ChannelId))

    End Function

    Function Restart() As Boolean
        ' Restarts Asterisk immediately, which drops every call and this manager session.
        Return SendAsync(New CommandAction("Core Restart Now"))
    End Function

    ''' <summary>
    ''' Bridge t2 channels
    ''' </summary>
    ''' <param name="ch1">first channel</param>
    ''' <param name="ch2">second channel</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Bridge(ch1 As String, ch2 As String) As Boolean
        Dim andiamo As BridgeAction = New BridgeAction(ch1, ch2)
        Return SendAsync(andiamo)
    End Function

    Private Function SendAsync(Action As ManagerAction) As Boolean

        Try
            ' Sends without waiting for the reply; the response goes to the ResponseHandler. True
            ' means the action was dispatched, not that Asterisk accepted it. False only when
            ' SendAction throws, for example when connection is Nothing before login.
            connection.SendAction(Action, New ResponseHandler(Action, New AutoResetEvent(False)))
            Return True
        Catch exc As Exception
            BuildLog(Level.ERROR_, exc)
            Return False
        End Try
    End Function

    Shared Function getchannelnr(channel As String) As String
        ' Returns the text between the first "/" and the first "@". Example:
        ' "Local/1001@zombies-00a1" has "/" at 6 and "@" at 11, so Mid(…, 7, 4) gives "1001". With
        ' no "@", the length is negative and Mid throws ArgumentException.
        Return Mid(channel, InStr(channel, "/") + 1, InStr(channel, "@") - 1 - InStr(channel, "/"))
        'SIP/12345-000002a0
    End Function

    Function getchanneltype(channel As String) As ChannelType
        ' Enum.TryParse is case-sensitive here. A prefix that is not an AsteriskChannelType name
        ' gives NONE; a channel with no "/" throws ArgumentException.
        Dim type As AsteriskChannelType
        [Enum].TryParse(Mid(channel, 1, InStr(channel, "/") - 1), type)
        'SIP/12345-000002a0
        Select Case type
            Case AsteriskChannelType.Local
                Return ChannelType.Local
            ' A SIP channel counts as Redirected when its peer starts with 6 or 7, or when it
            ' contains "_" and Mid from position 5 is numeric. Example: "SIP/123_x" has "_" at 8,
            ' so Mid(…, 5, 2) = "12" is numeric. Any other SIP channel is a Station.
            Case AsteriskChannelType.SIP
                'SIP/12345-00000ecf
                If channel.StartsWith("SIP/6") OrElse channel.StartsWith("SIP/7") _
                    OrElse (channel.Contains("_") AndAlso IsNumeric(Mid(channel, 5, InStr(channel, "_") - 6))) Then
                    Return ChannelType.Redirected
                Else
                    Return ChannelType.Station
                End If
            Case AsteriskChannelType.DAHDI
                Return ChannelType.Trunk
            Case Else
                ' NONE, Bridge and AsyncGoto are returned as their numeric value converted to
                ' ChannelType.
                Return type
        End Select



    End Function

    ''' <summary>
    ''' The call result of a hangup cause, the ITU-T Q.850 number Asterisk sends as text. A cause
    ''' that is missing, not a number or not listed here gives NONE.
    ''' </summary>
    Shared Function TranslateCause(cause As String) As line.CallResults
        Dim code As Integer
        ' Example: "17" parses to 17 and gives BUSY. "abc" or Nothing fails TryParse and gives
        ' NONE.
        If Not Integer.TryParse(cause, code) Then Return line.CallResults.NONE
        Select Case code
            Case 16, 31 ' normal clearing, normal unspecified
                Return line.CallResults.NORMAL_CLEARING
            Case 17 ' user busy
                Return line.CallResults.BUSY
            Case 18, 19 ' no user responding, no answer
                Return line.CallResults.NOANSWER
            Case 21 ' call rejected
                Return line.CallResults.CALL_REJECTED
            Case 1, 22, 28 ' unallocated number, number changed, invalid number format
                Return line.CallResults.DEST_NOT_EXTST
            Case 20, 41 ' subscriber absent, temporary failure
                Return line.CallResults.TEMPORARLY_UNAVAILABLE
            Case 27 ' destination out of order
                Return line.CallResults.STATION_OUT_OF_ORDER
            Case 34, 38, 42 ' no circuit available, network out of order, switching congestion
                Return line.CallResults.CONGESTION
            Case 44 ' requested channel not available
                Return line.CallResults.CHANUNAVAIL
            Case Else
                Return line.CallResults.NONE
        End Select
    End Function


    ''' <summary>
    ''' Attached by AddHandler in login. For a zombie's Local channel it reports the start of an
    ''' outgoing dial as ZombieJoinEvent and the end as HangUpEvent with DIAL_END mode.
    ''' </summary>
    Private Sub connection_Dial(sender As Object, e As DialEvent)
        Dim channelID = CleanChannel(e.Channel)
        Dim type = getchanneltype(channelID)

        ' The test reads the raw name after ";". A Local half ending in ";2" is skipped. A name
        ' with no ";" makes InStr return 0, so the whole name is compared with "2".
        Try

            'ignore events for the called part of the call
            If Mid(e.Channel, InStr(e.Channel, ";") + 1) = "2" Then Exit Try

            Select Case LCase(e.SubEvent)
                Case "begin"
                    Select Case type
                        Case ACD.ChannelType.Local

                            ' The zombie is found from the number inside the channel name.
                            ' Example: "Local/1001@zombies-00a1" looks up "1001".
                            If DelegateGetZombie Is Nothing = False Then
                                Dim zombie = DelegateGetZombie(getchannelnr(channelID))
                                If zombie Is Nothing = False Then
                                    If Not zombie.EventHandler Is Nothing Then
                                        Dim dialednumber As String = Nothing


                                        'if the dialstring don't contain the number to dial
                                        If e.DialString.Contains("@") = False Then
                                            dialednumber = e.DialString
                                        Else
                                            ' When the dial string carries "@", the number dialled
                                            ' is taken from what the zombie is already joined to.
                                            dialednumber = zombie.JoinedChannelNR
                                        End If

                                        Dim destinationType = getchanneltype(e.Destination)
                                        'make a zombieevent 

                                        If destinationType = ACD.ChannelType.Trunk Then
                                            ' On a trunk destination, trunk and zombie are
                                            ' cross-linked by channel id. This lets later hangup
                                            ' and bridge events on the trunk find the zombie, and
                                            ' lets the zombie know the trunk channel.
                                            Dim trunk As trunk = DelegateGetTrunkByNumber(zombie.JoinedChannelNR)
                                            With trunk
                                                .channelid = e.Destination 'channel trunk connected
                                                .JoinedChannelID = channelID 'zombie channel
                                                .JoinedChannelNR = zombie.id  'zombie
                                                .JoinedChannelType = ACD.ChannelType.Local
                                                .contact = zombie.contact
                                            End With

                                            With zombie
                                                .JoinedChannelID = e.Destination  'lo zombie è collegato ad un canale trunk
                                                'this cross link is necessary for detect who is the caller     
                                            End With
                                        ElseIf destinationType = ACD.ChannelType.Station Then

                                        End If

                                        ' Raised for every destination type. Only a Trunk
                                        ' destination changes the zombie and trunk objects
                                        ' beforehand.
                                        zombie.EventHandler.Invoke(Me, New events.ZombieJoinEvent(CStr(interfaceid), channelID, zombie.id, dialednumber, e.Destination, destinationType, e.UniqueId))

                                    Else

                                        ' These NotImplementedExceptions are caught by the outer
                                        ' Catch and only logged, so a missing zombie or handler
                                        ' drops the event.
                                        Throw New NotImplementedException("Event Handler Missing (NOT ZOMBIE) : " & e.Channel & " Dest " & e.Destination)
                                    End If
                                Else
                                    Throw New NotImplementedException("Missing zombie " & e.Channel & " Dest " & e.Destination)
                                End If
                            Else
                                Throw New NotImplementedException("Event Handler Missing: " & e.Channel & " Dest " & e.Destination)

                            End If
                    End Select

                Case "end"
                    If type = ACD.ChannelType.Local Then
                        ' For "end", no check for a missing DelegateGetZombie is made. Any
                        ' exception outside the inner Try goes to the outer Catch.
                        Dim zombie = DelegateGetZombie(getchannelnr(e.Channel))
                        Select Case LCase(e.DialStatus)
                            Case "cancel", "noanswer", "busy", "answer", "congestion"
                                Try
                                    ' Enum.Parse needs DialStatus to match a CallResults name. A
                                    ' parse failure, a Nothing zombie or a missing handler is
                                    ' caught by the empty Catch, and no event is raised.
                                    zombie.EventHandler.Invoke(Me, New events.HangUpEvent(CStr(interfaceid), channelID, zombie.id, type, CType([Enum].Parse(GetType(line.CallResults), e.DialStatus), line.CallResults), events.HangUpEvent.Mode.DIAL_END, e.UniqueId))

                                Catch

                                End Try

                            Case "chanunavail", "congestion"

                            Case Else
                                ' Dial statuses not listed above are logged through the outer
                                ' Catch with the channel and caller id number.
                                Throw New NotImplementedException("e.DialStatus" & e.DialStatus)


                        End Select
                    End If
            End Select
        Catch ex As Exception
            ' Every failure in this handler ends here as a SWITCH_INTERFACE error log, tagged with
            ' the raw channel and caller id.
            BuildLog(Level.ERROR_, CInt(LogAction.SWITCH_INTERFACE), CStr(interfaceid), , e.Channel, , , , e.CallerIdNum, , , ex:=ex)

        End Try

    End Sub

    ''' <summary>
    ''' Only two pairings are forwarded: Local with Station goes to the zombie, and Trunk with
    ''' Station goes to the trunk. Any other order or combination is only logged as a notice.
    ''' </summary>
    Private Sub connection_BridgeEvent(sender As Object, e As BridgeEvent) Handles connection.BridgeEvent
        BuildLog(Level.NOTICE, "Bridge Event", "AsteriskIface")

        Dim channelID = CleanChannel(e.Channel1)

        Dim type = getchanneltype(channelID)

        Dim channelID2 = CleanChannel(e.Channel2)

        Dim type2 = getchanneltype(channelID2)

        If type = ChannelType.Local AndAlso type2 = ChannelType.Station Then

            Dim zombie = DelegateGetZombie(getchannelnr(channelID))
            If Not zombie Is Nothing AndAlso zombie.EventHandler Is Nothing = False Then

                zombie.EventHandler.Invoke(Me, New events.Station_Zombie_BridgeEvent(CStr(interfaceid), e.Channel1, e.CallerId1, e.Channel2, e.CallerId2))

            End If

        ElseIf type = ChannelType.Trunk AndAlso type2 = ChannelType.Station Then

            ' Unlike the hangup and new-state handlers, this trunk lookup uses the channel id with
            ' ";n" removed.
            Dim trunk As trunk = DelegateGetTrunkByChannelId(interfaceid, channelID)

            If Not trunk Is Nothing AndAlso trunk.EventHandler Is Nothing = False Then

                trunk.EventHandler.Invoke(Me, New events.Trunk_Station_BridgeEvent(CStr(interfaceid), e.Channel1, trunk.id, e.Channel2, e.CallerId2))
            End If


        End If


        'Zombie as 1 
        'Station as 2


    End Sub


    ''' <summary>
    ''' Each hangup is routed by channel type to its owner's handler as a HangUpEvent with HANGUP
    ''' mode. The Q.850 cause is passed both as a CallResults value and as a HangupCause value.
    ''' </summary>
    Private Sub connection_Hangup(sender As Object, e As HangupEvent) Handles connection.Hangup
        ' The HANG_START log is written before the Try, so it records every hangup even when
        ' routing fails later.
        BuildLog(Level.NOTICE, CInt(LogAction.HANG_START), CStr(interfaceid), , e.Channel, , , , e.CallerIdNum, , CInt(TranslateCause(e.Cause)), "asterisk", New StackFrame(True), "HANG START")
        Try

            Dim cause As HangupCause = HangupCause.NONE
            Try
                ' Enum.Parse also accepts a numeric string such as "16" as that value. A Nothing
                ' or unparsable cause throws, the exception is swallowed, and NONE is kept.
                cause = CType([Enum].Parse(cause.GetType, e.Cause), HangupCause)
            Catch ex As Exception

            End Try
            Dim channelID = CleanChannel(e.Channel)
            Dim type = getchanneltype(channelID)
            Dim zombie As Zombie
            Select Case type
                Case ChannelType.Local
                    ' The by-channel lookup is tried first. If it finds nothing, the zombie id is
                    ' cut out of the channel name.
                    zombie = DelegateGetZombieByChannelId(interfaceid, channelID)
                    If zombie Is Nothing Then
                        ' Example: "Local/1001@zombies-00a1" becomes "1001@zombies-00a1" and then
                        ' "1001". A name without "@" makes Mid throw, which the outer Catch logs
                        ' as HANG_END.
                        Dim zombieid = Replace(channelID, "Local/", "")
                        zombieid = Mid(zombieid, 1, InStr(zombieid, "@") - 1)
                        zombie = DelegateGetZombie(zombieid)
                        BuildLog(Level.NOTICE, CType(LogAction.CALC_ZOMBIE_BECAUSE_NOT_INITIALIZED, Integer), CStr(interfaceid), , e.Channel, , , , e.CallerIdNum, , CInt(TranslateCause(e.Cause)), "asterisk", New StackFrame(True), "ZOMBIE IS NOTHING. CALCULATE BY PARSING CHANNEL")

                    End If
                    If Not zombie Is Nothing Then
                        BuildLog(Level.NOTICE, CType(LogAction.COMMON_EVENT, Integer), CStr(interfaceid), , e.Channel, , , , e.CallerIdNum, , CInt(TranslateCause(e.Cause)), "asterisk", New StackFrame(True), "EVENT IS RAISED")

                        ' The zombie is checked for Nothing, but its EventHandler is not. A
                        ' missing handler is therefore logged by the outer Catch.
                        zombie.EventHandler.Invoke(Me, New events.HangUpEvent(CStr(interfaceid), channelID, zombie.id, type, TranslateCause(e.Cause), cause, events.HangUpEvent.Mode.HANGUP, e.UniqueId))

                    Else
                        BuildLog(Level.NOTICE, CType(LogAction.COMMON_EVENT, Integer), CStr(interfaceid), , e.Channel, , , , e.CallerIdNum, , CInt(TranslateCause(e.Cause)), "asterisk", New StackFrame(True), "ZOMBIE IS STILL NOTHING. EVENT NOT RAISED")

                    End If

                Case ChannelType.Station
                    ' Stations are found by caller id number, not by channel name.
                    Dim station As station = DelegateGetStationByNumber(e.CallerIdNum)
                    If station Is Nothing = False Then
                        station.EventHandler.Invoke(Me, New events.HangUpEvent(CStr(interfaceid), channelID, e.CallerIdNum, type, TranslateCause(e.Cause), cause, events.HangUpEvent.Mode.HANGUP, e.UniqueId))
                    End If

                Case ChannelType.Trunk
                    Dim trunk As trunk = Nothing
                    If DelegateGetTrunkByChannelId Is Nothing = False Then
                        ' The trunk lookup uses the raw channel name with any ";n" suffix, while
                        ' channelID holds the cleaned name.
                        trunk = DelegateGetTrunkByChannelId(interfaceid, e.Channel)
                    End If

                    If trunk Is Nothing = False Then
                        BuildLog(Level.NOTICE, CType(LogAction.COMMON_EVENT, Integer), CStr(interfaceid), , e.Channel, , , , e.CallerIdNum, , CInt(TranslateCause(e.Cause)), "asterisk", New StackFrame(True), "EVENT IS RAISED")

                        trunk.EventHandler.Invoke(Me, New events.HangUpEvent(CStr(interfaceid), channelID, e.Channel, type, TranslateCause(e.Cause), cause, events.HangUpEvent.Mode.HANGUP, e.UniqueId))
                    Else
                        ' A trunk hangup that no trunk claims goes to UnmanagedEventHandler, with
                        ' the caller id number added.
                        UnmanagedEventHandler.Invoke(Me, New events.HangUpEvent(CStr(interfaceid), channelID, e.Channel, type, TranslateCause(e.Cause), cause, events.HangUpEvent.Mode.HANGUP, e.UniqueId, e.CallerIdNum))

                    End If
                Case ChannelType.ResultService
                    If EventHandler Is Nothing = False Then
                        BuildLog(Level.NOTICE, CType(LogAction.COMMON_EVENT, Integer), CStr(interfaceid), , e.Channel, , , , e.CallerIdNum, , CInt(TranslateCause(e.Cause)), "asterisk", New StackFrame(True), "EVENT IS RAISED")

                        ' For ResultService, the raw channel and e.CallerId are sent instead of
                        ' channelID and CallerIdNum.
                        EventHandler.Invoke(Me, New events.HangUpEvent(CStr(interfaceid), e.Channel, e.CallerId, type, TranslateCause(e.Cause), cause, events.HangUpEvent.Mode.HANGUP, e.UniqueId))
                    Else
                        BuildLog(Level.NOTICE, CType(LogAction.COMMON_EVENT, Integer), CStr(interfaceid), , e.Channel, , , , e.CallerIdNum, , CInt(TranslateCause(e.Cause)), "asterisk", New StackFrame(True), "NO EVENT HANDLER, UNKNOWN CHANNEL TYPE")


                    End If

                Case Else
                    BuildLog(Level.NOTICE, CType(LogAction.COMMON_EVENT, Integer), CStr(interfaceid), , e.Channel, , , , e.CallerIdNum, , CInt(TranslateCause(e.Cause)), "asterisk", New StackFrame(True), "NO EVENT HANDLER, UNSPECIFIED CHANNEL TYPE")

            End Select
        Catch ex As Exception

            ' Any exception in the routing above is logged as HANG_END with the translated cause.
            BuildLog(Level.ERROR_, CInt(LogAction.HANG_END), CStr(interfaceid), , e.Channel, , , , e.CallerIdNum, , CInt(TranslateCause(e.Cause)), "asterisk", ex:=ex)

        End Try

    End Sub

    ''' <summary>
    ''' Forwards a conference join for a Station or Trunk channel as MeetMeEvent. Other channel
    ''' types are only logged.
    ''' </summary>
    Private Sub connection_MeetMeJoin(sender As Object, e As MeetmeJoinEvent) Handles connection.MeetMeJoin
        BuildLog(Level.NOTICE, "Meet me =", "AsteriskIface")

        Dim channelID = CleanChannel(e.Channel)
        Dim type = getchanneltype(channelID)

        If type = ACD.ChannelType.Station Then

            ' The station is looked up by the conference number, which is also sent twice in the
            ' event.
            Dim station As line = DelegateGetStationByNumber(e.Meetme)
            If station Is Nothing = False Then
                If Not station.EventHandler Is Nothing Then
                    station.EventHandler.Invoke(Me, New events.MeetMeEvent(CStr(interfaceid), e.Meetme, type, e.Meetme, e.UniqueId))

                End If
            End If
        ElseIf type = ACD.ChannelType.Trunk Then
            ' The raw channel name is used for the lookup, and the trunk id is sent as the event's
            ' id.
            Dim trunk As trunk = DelegateGetTrunkByChannelId(interfaceid, e.Channel)
            If Not trunk Is Nothing AndAlso trunk.EventHandler Is Nothing = False Then
                trunk.EventHandler.Invoke(Me, New events.MeetMeEvent(CStr(interfaceid), trunk.id, type, e.Meetme, e.UniqueId))

            End If

        End If

    End Sub

    ''' <summary>
    ''' Stations get the new state through their own handler. Trunks nobody claims, and
    ''' ResultService channels, go to the general EventHandler as ResultService.
    ''' </summary>
    Private Sub connection_NewState(sender As Object, e As NewStateEvent) Handles connection.NewState

        BuildLog(Level.NOTICE, "New State Event Channel=" + e.Channel + " State=" & e.ChannelState, "AsteriskIface")
        Dim CleanChan = CleanChannel(e.Channel)
        Dim type = getchanneltype(CleanChan)

        If type = ChannelType.Station Then
            ' As in the hangup handler, stations are found by caller id number.
            Dim station As line = DelegateGetStationByNumber(e.CallerIdNum)

            If station Is Nothing = False Then

                If Not station.EventHandler Is Nothing Then
                    station.EventHandler.Invoke(Me, New events.NewStateEvent(CStr(interfaceid), e.Channel, e.CallerIdNum, e.ChannelState, ChannelType.Station, e.UniqueId))

                End If

            End If

        ElseIf type = ChannelType.Trunk Then
            Dim trunk As trunk = Nothing
            If DelegateGetTrunkByChannelId Is Nothing = False Then
                trunk = DelegateGetTrunkByChannelId(interfaceid, e.Channel)
            End If
            If Not trunk Is Nothing AndAlso trunk.EventHandler Is Nothing = False Then

                trunk.EventHandler.Invoke(Me, New events.NewStateEvent(CStr(interfaceid), e.Channel, trunk.id, e.ChannelState, ChannelType.Trunk, e.UniqueId))

            ElseIf EventHandler Is Nothing = False Then
                ' An unclaimed trunk is logged as an error and then forwarded as ResultService,
                ' which reaches the owner only when EventHandler is set.
                BuildLog(Level.ERROR_, ("UNKNOWN HANDLER New State Event Channel=" + e.Channel + " State=" & e.ChannelState), "AsteriskIface")
                EventHandler.Invoke(Me, New events.NewStateEvent(CStr(interfaceid), e.Channel, e.CallerIdNum, e.ChannelState, ChannelType.ResultService, e.UniqueId))


            End If

        ElseIf type = ChannelType.ResultService Then


            If EventHandler Is Nothing = False Then

                EventHandler.Invoke(Me, New events.NewStateEvent(CStr(interfaceid), e.Channel, e.CallerIdNum, e.ChannelState, ChannelType.ResultService, e.UniqueId))
            End If

        End If


    End Sub

    ''' <summary>
    ''' Drops the Local-channel half marker. Example: "Local/1001@zombies-00a1;2" becomes
    ''' "Local/1001@zombies-00a1". Names without ";" come back unchanged, and Nothing throws
    ''' NullReferenceException on Contains.
    ''' </summary>
    Private Function CleanChannel(ChannelID As String) As String
        If ChannelID.Contains(";") Then
            'SIP/Jack3-000000ef;1
            Return Mid(ChannelID, 1, InStr(ChannelID, ";") - 1)

        Else
            Return ChannelID
        End If

    End Function

    ''' <summary>
    ''' The match on "meetme" ignores case. Channels that do not start with it are dropped without
    ''' any event.
    ''' </summary>
    Private Sub connection_Status(sender As Object, e As StatusEvent) Handles connection.Status

        If LCase(e.Channel).StartsWith("meetme") Then
            RaiseEvent QueryChannelResult(e.Channel, e.Extension, e.Context)

        End If

    End Sub

    Private Sub connection_StatusComplete(sender As Object, e As StatusCompleteEvent) Handles connection.StatusComplete

    End Sub

    ''' <summary>
    ''' Only trunk dialplan steps are forwarded. An unclaimed trunk step is logged when EventHandler
    ''' is set but not passed on.
    ''' </summary>
    Private Sub connection_NewExten(sender As Object, e As NewExtenEvent) Handles connection.NewExten

        Dim channelID = CleanChannel(e.Channel)
        Dim type = getchanneltype(channelID)
        If type = ChannelType.Trunk Then
            Dim trunk As trunk = Nothing
            If DelegateGetTrunkByChannelId Is Nothing = False Then
                trunk = DelegateGetTrunkByChannelId(interfaceid, e.Channel)
            End If
            If Not trunk Is Nothing AndAlso trunk.EventHandler Is Nothing = False Then
                trunk.EventHandler.Invoke(Me, New events.NewExtenEvent(CStr(interfaceid), e.Channel, trunk.id, e.Application, e.Context, e.Extension, e.Priority, ChannelType.Trunk, e.UniqueId))
            ElseIf EventHandler Is Nothing = False Then
                BuildLog(Level.ERROR_, "UNKNOWN HANDLER NewExtenEvent Channel=" + e.Channel + " Application=" + e.Application, "AsteriskIface")

            End If

        End If


    End Sub

    ''' <summary>
    ''' VarSet is the only event type from this catch-all that reaches the owner. It is passed to
    ''' EventHandler unchanged as the library's own event object.
    ''' </summary>
    Private Sub connection_UnhandledEvent(sender As Object, e As ManagerEvent) Handles connection.UnhandledEvent
        If TypeOf e Is VarSetEvent Then

            If EventHandler Is Nothing = False Then
                EventHandler.Invoke(Me, e)

            End If

        End If

    End Sub


#End Region


End Class
End Namespace
