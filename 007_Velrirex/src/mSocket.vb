' Keeps the client's connection to the ACD server and turns its JSON messages into status changes,
' call windows and prompts. create wires the socket events and connects; the accepted connection
' sends a Run authentication, a successful Run reply sends Login, and a successful Login reply
' initialises Vars.Vax and registers it with the proxy. Incoming chunks are posted to the main
' window's thread, split into frames and dispatched by event name in EvDataRecieved, while the
' public request methods build an attachment and go through Send. State is shared through Vars:
' the current call, status flags, the contact window and the phone tool, whose close and
' visibility handlers restore the agent's status after a call.
Imports System.Net
Imports System.Net.Sockets
Imports DrariRen
Imports DrariRen.AsyncSockets
Imports DrariRen.Comet
Imports DrariRen.objects
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports DrariRen.mix
Module mSocket

    ''' <summary>
    ''' Matches DlgCrossLoadContact, so that CrossLoadContact can post it to the main window with
    ''' its two arguments packed in an object array.
    ''' </summary>
    Private Delegate Sub delegateLoadContact(ByVal contact As AttachIncoming, ByVal ismanual As Boolean)
    Private PtrdelegateCrossLoadContact As delegateLoadContact = AddressOf DlgCrossLoadContact

    ''' <summary>
    ''' Counter behind messageid. It is private to this module and starts at zero, so the first id
    ''' ends in 1.
    ''' </summary>
    Private _messageid As Integer
    ''' <summary>
    ''' Each read increments the counter, so every Send gets a new id: with station "105" the first
    ''' two reads give "1051" and "1052". Any read uses up a number, not only the ones made by Send.
    ''' </summary>
    Public ReadOnly Property messageid As String
        Get
            _messageid = _messageid + 1
            Return Vars.station & _messageid
        End Get
    End Property

    ''' <summary>
    ''' Disconnects and disposes the current socket and clears Vars.Socket, so a later create starts
    ''' from a new client. When no socket exists it does nothing.
    ''' </summary>
    Public Sub destroy()

        If Vars.Socket IsNot Nothing Then
            Vars.Socket.Disconnect(True)
            Vars.Socket.Dispose()
            Vars.Socket = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Builds the socket to the ACD server the configuration names, wires the handlers below and
    ''' connects. Called after the login and on Reset. The connection and the frames are handled on the
    ''' main window's thread, as their handlers open windows and message boxes.
    ''' </summary>
    Public Sub create()
        ' Host and port come from the acdserver and acdport elements of the XML configuration.
        ' CInt throws when the port text is not a number, and that happens before any handler is
        ' attached.
        Vars.Socket = New AsyncClient With {.IpAddress = Vars.configXmL.<acdserver>.Value, .Port = CInt(Vars.configXmL.<acdport>.Value)}
        AddHandler Vars.Socket.EvSocketRequestConnectPendig, AddressOf EvSocketRequestConnectPendig
        ' The data and accepted-connection handlers are posted with BeginInvoke, so they run on
        ' the main window's thread after the socket callback has returned. The main form therefore
        ' needs its window handle before the first chunk arrives.
        AddHandler Vars.Socket.EvDataRecieved, Sub(h, d) Vars.mainform.BeginInvoke(New Action(Of Socket, String)(AddressOf EvDataRecieved), h, d)
        ' The remaining handlers are attached directly and run on whatever thread the socket
        ' raises them on.
        AddHandler Vars.Socket.EvDataSending, AddressOf EvDataSending
        AddHandler Vars.Socket.EvDataSent, AddressOf EvDataSent
        AddHandler Vars.Socket.EvDataWaiting, AddressOf EvDataWaiting
        AddHandler Vars.Socket.EvSocketLost, AddressOf EvSocketLost
        AddHandler Vars.Socket.EvConnectionAccepted, Sub(h) Vars.mainform.BeginInvoke(New Action(Of Socket)(AddressOf EvConnectionAccepted), h)
        AddHandler Vars.Socket.EvConnectionError, AddressOf EvConnectionError
        AddHandler Vars.Socket.EvConnectCallbackError, AddressOf EvConnectCallbackError
        AddHandler Vars.Socket.EvReceiveCallBackError, AddressOf EvReceiveCallBackError
        AddHandler Vars.Socket.EvReceiveError, AddressOf EvReceiveError
        AddHandler Vars.Socket.EvSendError, AddressOf EvSendError
        AddHandler Vars.Socket.EvSendCallbackerror, AddressOf EvSendCallbackerror
        ' Connect comes last so that every handler is attached before any event can fire.
        Vars.Socket.Connect()
    End Sub

    Private Sub EvSocketRequestConnectPendig(ByVal handler As System.Net.Sockets.Socket)

    End Sub

    ''' <summary>
    ''' Handles one received chunk. A chunk may hold several frames separated by five dashes; each
    ''' frame is a JSON Comet.Message whose data.event selects the branch below. Most branches
    ''' deserialize data.attach into that event's attachment type and check its esito, where 0 leads
    ''' to the success path.
    ''' </summary>
    Friend Sub EvDataRecieved(ByVal handler As System.Net.Sockets.Socket, ByVal Data As String)
        ' Receive is requested again on the same socket before the chunk is parsed.
        Vars.Socket.Receive(handler)

        ' A bare line ending carries no message and is dropped.
        If Data = vbCrLf Then Exit Sub
        If Data = vbCr Then Exit Sub
        If Data = vbLf Then Exit Sub

        ' Line breaks are removed and the dash separator becomes {SEP}. For example
        ' "{a}-----{b}-----" plus CRLF splits into "{a}", "{b}" and an empty last piece, which the
        ' length test below skips.
        Data = Replace(Data, vbCrLf, "")
        Data = Replace(Data, "-----", "{SEP}")

        Dim dataSplit() As String = Split(Data, "{SEP}")
        Dim dataThis As String
        Dim messageBase As Comet.Message
        For Each dataThis In dataSplit

            If dataThis IsNot Nothing AndAlso dataThis.Length > 0 Then

                Try
                    messageBase = DirectCast(JsonConvert.DeserializeObject(dataThis, GetType(Comet.Message)), Comet.Message)
                Catch ex As Exception
                    ' A piece that is not a whole message, for example a frame split across two
                    ' chunks, is logged and skipped.
                    log_thread.LogConcentrator(New logs.LogStruct("appl", "frame not read: " & ex.Message, logs.Level.ERROR))
                    Continue For
                End Try

                ' Event names are compared with the text of the Comet.Event members, so only exact
                ' names match; an event with no Case is ignored.
                Select Case messageBase.data.[event]

                    Case Comet.Event.Check.ToString()

                        ' The keepalive reply is written by hand with the dash terminator and sent
                        ' straight to the handler. It has no id or timestamp and does not go
                        ' through Send.
                        Dim reply As String = "{""channel"":""/chat/" & Vars.station & """,""data"":{" & ControlChars.Quote & "user" & ControlChars.Quote & ":" & ControlChars.Quote & Vars.username & ControlChars.Quote & "," & ControlChars.Quote & "event" & ControlChars.Quote & ":" & ControlChars.Quote & "keepalive" & ControlChars.Quote & "}}-----"
                        Vars.Socket.Send(handler, reply, Nothing, Nothing, True)

                    Case Comet.Event.logout.ToString()

                        Vars.mainform.CrossForceLogout()

                    Case Comet.Event.GetReserved.ToString()

                        Dim attachData As AttachReserved = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachReserved)), AttachReserved)
                        Vars.mainform.CrossReserved(True)

                    Case Comet.Event.UnReserve.ToString()

                        Vars.mainform.CrossReserved(False)

                    Case Comet.Event.ParkCall.ToString()

                        ' Park and unpark change the phone tool, the phone form (each only if it
                        ' exists) and Vars.callparked only on esito 0. A failure leaves everything
                        ' as it was and asks the agent to retry.
                        Dim attachData As AttachEsito = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachEsito)), AttachEsito)
                        If attachData.esito = 0 Then

                            If Vars.pht IsNot Nothing Then Vars.pht.CrossSetpark(True)
                            If Vars.Phone IsNot Nothing Then Vars.Phone.Phone1.CrossSetpark(True)
                            Vars.callparked = True

                        Else

                            MsgBox("Park Chiamata fallito. Riprovare ", MsgBoxStyle.Critical, "Errore !")

                        End If

                    Case Comet.Event.UnParkCall.ToString()

                        Dim attachData As AttachEsito = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachEsito)), AttachEsito)
                        If attachData.esito = 0 Then

                            If Vars.Phone IsNot Nothing Then Vars.Phone.Phone1.CrossSetpark(False)
                            If Vars.pht IsNot Nothing Then Vars.pht.CrossSetpark(False)
                            Vars.callparked = False

                        Else

                            MsgBox("Ripresa Chiamata fallita. Riprovare ", MsgBoxStyle.Critical, "Errore !")

                        End If

                    Case Comet.Event.RecordCall.ToString()

                        ' The same RecordCall reply serves both start and stop.
                        ' callrecordrequested, which RecordCall sets and StopRecCall does not,
                        ' tells them apart. After a start the flag is cleared and callrecorded is
                        ' set; after a stop only the record indicators are turned off, and
                        ' callrecorded stays True until cleanworkaftercall.
                        Dim attachData As AttachEsito = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachEsito)), AttachEsito)
                        If attachData.esito = 0 Then

                            If Vars.callrecordrequested = True Then
                                If Vars.pht IsNot Nothing Then Vars.pht.CrossSetRecord(True)
                                If Vars.Phone IsNot Nothing Then Vars.Phone.Phone1.CrossSetRecord(True)
                                Vars.callrecorded = True
                                Vars.callrecordrequested = False

                            ElseIf Vars.callrecordrequested = False Then
                                If Vars.pht IsNot Nothing Then Vars.pht.CrossSetRecord(False)
                                If Vars.Phone IsNot Nothing Then Vars.Phone.Phone1.CrossSetRecord(False)
                            End If

                        Else

                            MsgBox("Registrazione fallita. Riprovare ", MsgBoxStyle.Critical, "Errore !")

                        End If

                        ' Gestione chiamata in scollegamento comunicato da operatore (callend e callctc_end)
                    Case Comet.Event.CallEndManually.ToString(), Comet.Event.CallctcEnd.ToString()

                        ' Both end-of-call notices put the agent back in in_call and refresh the
                        ' phone tool; the phone form is not refreshed here.
                        Vars.mainform.CrossSetStatus(objects.UserBase.Status.in_call)
                        If Vars.pht IsNot Nothing Then Vars.pht.CrosssUpdateStatus()

                    Case Comet.Event.Dial.ToString()
                        Dim attachData As AttachCall = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachCall)), AttachCall)
                        ' The other results (call setup, busy, no answer, ...) are handled below with
                        ' those that end a call. A nonexistent number also sends
                        ' notready_wrapup_manual to the server. A blacklisted number changes only the
                        ' local status.
                        Select Case CType(attachData.esito, line.CallResults)
                            Case line.CallResults.RisultatoErroreUtenteInesistente, line.CallResults.closed
                                setnotready(Comet.Mode.notready_wrapup_manual)
                                Vars.mainform.CrossSetStatus(objects.UserBase.Status.wrapup_manual)
                                If Vars.pht IsNot Nothing Then Vars.pht.CrosssUpdateStatus()
                                If Vars.Phone IsNot Nothing Then Vars.Phone.Phone1.CrosssUpdateStatus()
                                ' Drops the recording and park flags of the call that did not
                                ' start, before the result is shown.
                                cleanworkaftercall()
                                Vars.current_call.stato = "Inesistente"
                                MsgBox("Numero inesistente", MsgBoxStyle.Exclamation, "Risultato")
                            Case line.CallResults.RisultatoUtenteBlacklist
                                Vars.mainform.CrossSetStatus(objects.UserBase.Status.wrapup_manual)
                                If Vars.pht IsNot Nothing Then Vars.pht.CrosssUpdateStatus()
                                If Vars.Phone IsNot Nothing Then Vars.Phone.Phone1.CrosssUpdateStatus()
                                cleanworkaftercall()
                                Vars.current_call.stato = "BlackList"
                                MsgBox("Numero BLACKLIST !", MsgBoxStyle.Exclamation, "Risultato")
                            ' noresult is the esito Dial stores in current_call at the start of a
                            ' call; here it puts the agent in in_call.
                            Case line.CallResults.noresult
                                Vars.mainform.CrossSetStatus(objects.UserBase.Status.in_call)
                                If Vars.pht IsNot Nothing Then Vars.pht.CrosssUpdateStatus()
                                If Vars.Phone IsNot Nothing Then Vars.Phone.Phone1.CrosssUpdateStatus()
                            Case Else
                                ' Jumps into the hangupAfterIncoming branch, which handles both
                                ' call setup and the end of the call. The Dial listed in that Case
                                ' is matched here first, so this jump is the only way Dial results
                                ' reach that code.
                                GoTo callresult
                        End Select

                    Case Comet.Event.notready.ToString()

                        ' Only the five listed modes change the local status, and only on esito 0;
                        ' any other mode, or a failure, leaves the status unchanged.
                        ' notready_wrapup_manual maps to the wrapup_manual status.
                        Dim attachData As AttachDefault = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachDefault)), AttachDefault)
                        If attachData.esito = 0 Then
                            Select Case attachData.mode

                                Case Comet.Mode.notready_email
                                    Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_email)
                                Case Comet.Mode.notready_pause
                                    Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_pause)
                                Case Comet.Mode.notready_wrapup
                                    Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_wrapup)
                                Case Comet.Mode.notready_teambreak
                                    Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_teambreak)
                                Case Comet.Mode.notready_wrapup_manual
                                    Vars.mainform.CrossSetStatus(objects.UserBase.Status.wrapup_manual)

                            End Select

                        End If

                    Case Comet.Event.ready.ToString()
                        ' setready sets ready_manual_requested before it sends the request, so
                        ' this reply shows the mode the agent asked for.
                        If Vars.ready_manual_requested Then
                            Vars.mainform.CrossSetStatus(objects.UserBase.Status.ready_manual)
                        Else
                            Vars.mainform.CrossSetStatus(objects.UserBase.Status.ready_auto)
                        End If


                    Case Comet.Event.IncomingCall.ToString()
                        'incoming call tra le cose: arriva il contact false o true+alfa se è riusciuto ad estrarre un lead
                        Vars.current_call.duration = 0
                        Dim attachData As AttachIncoming = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachIncoming)), AttachIncoming)
                        ' CrossLoadContact queues its work with BeginInvoke even though this code
                        ' already runs on the main thread. The contact window therefore opens
                        ' after the rest of this chunk's frames are handled.
                        CrossLoadContact(attachData, False)

                    Case Comet.Event.hangup.ToString()

                        Dim attachData As AttachDefault = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachDefault)), AttachDefault)
                        ' On a successful hangup the call length is taken, and the server is told
                        ' the agent is in manual wrap-up. Both phone windows are then refreshed
                        ' and the call flags are cleared, in the same order as the end-of-call
                        ' path below.
                        If attachData.esito = 0 Then
                            Vars.current_call.duration = Vars.timersec
                            setnotready(Comet.Mode.notready_wrapup_manual)
                            Vars.mainform.CrossSetStatus(objects.UserBase.Status.wrapup_manual)
                            If Vars.pht IsNot Nothing Then Vars.pht.CrosssUpdateStatus()
                            If Vars.Phone IsNot Nothing Then Vars.Phone.Phone1.CrosssUpdateStatus()
                            cleanworkaftercall()
                        End If

                    Case Comet.Event.hangupAfterIncoming.ToString(), Comet.Event.Dial.ToString()
' Target of the GoTo from the Dial branch. attachData is declared again here, so both routes parse
' the attachment into AttachCall at this point.
callresult:
                        Dim attachData As AttachCall = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachCall)), AttachCall)
                        ' Every result, call setup included, is stored in Vars.Last_call_result
                        ' before the branches below.
                        Vars.Last_call_result = CType(attachData.esito, line.CallResults)
                        ' For inizio_chiamata the callid is kept in Vars.currentcallid, so that
                        ' later results arriving without a callid can be matched to this call.
                        If attachData.esito = line.CallResults.inizio_chiamata Then

                            Vars.currentcallid = attachData.callid
                            Vars.mainform.CrossSetStatus(objects.UserBase.Status.call_setup)
                            If Vars.Phone IsNot Nothing Then Vars.Phone.Phone1.CrosssUpdateStatus()
                            If Vars.pht IsNot Nothing Then Vars.pht.CrosssUpdateStatus()
                        Else

                            ' Example: a no-answer result with an empty callid, following a setup
                            ' with callid X, is treated as X both for the lastcallid test and for
                            ' the value stored at the end.
                            If attachData.callid Is Nothing OrElse attachData.callid = "" Then
                                attachData.callid = Vars.currentcallid
                            End If
                            Vars.current_call.duration = Vars.timersec
                            setnotready(Comet.Mode.notready_wrapup_manual)
                            Vars.mainform.CrossSetStatus(objects.UserBase.Status.wrapup_manual)
                            If Vars.pht IsNot Nothing Then Vars.pht.CrosssUpdateStatus()
                            If Vars.Phone IsNot Nothing Then Vars.Phone.Phone1.CrosssUpdateStatus()
                            cleanworkaftercall()

                            Select Case CType(attachData.esito, line.CallResults)

                                Case line.CallResults.RisultatoNonRisponde
                                    ' A no-answer with the same callid as the previous result is
                                    ' ignored, so a repeated notice does not prompt twice. When
                                    ' hangrequest is set the retry prompt is skipped, and the flag
                                    ' is cleared either way once the new callid is handled.
                                    If attachData.callid <> Vars.lastcallid Then
                                        If Not Vars.hangrequest Then
                                            ' Retry redials through the contact window or the
                                            ' phone form; Cancel leaves the agent in manual
                                            ' wrap-up.
                                            Dim msg As MsgBoxResult = MsgBox("Nessuna risposta", CType(vbRetryCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, MsgBoxStyle), "Risultato")
                                            If msg = MsgBoxResult.Retry Then
                                                redialcontact()
                                            End If
                                        End If
                                        Vars.hangrequest = False
                                        Vars.current_call.stato = "Nessuna Risposta"
                                    End If
                                Case line.CallResults.RisultatoOccupato
                                    Vars.current_call.stato = "Occupato"
                                    Dim msg As MsgBoxResult = MsgBox("Utente Occupato", CType(vbRetryCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, MsgBoxStyle), "Risultato")
                                    If msg = MsgBoxResult.Retry Then
                                        redialcontact()
                                    End If

                                Case line.CallResults.RisultatoApp
                                    Vars.current_call.stato = "Rifiutata"
                                    Dim msg As MsgBoxResult = MsgBox("Chiamata Rifiutata", CType(vbRetryCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, MsgBoxStyle), "Risultato")
                                    If msg = MsgBoxResult.Retry Then
                                        redialcontact()
                                    End If

                                Case line.CallResults.RisultatoErroreCongestione
                                    Vars.current_call.stato = "Congestione"
                                    Dim msg As MsgBoxResult = MsgBox("Congestione di linea", CType(vbRetryCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, MsgBoxStyle), "Risultato")
                                    If msg = MsgBoxResult.Retry Then
                                        redialcontact()
                                    End If

                                Case line.CallResults.RisultatoErroreUtenteInesistente, line.CallResults.closed
                                    Vars.current_call.stato = "Inesistente"
                                    MsgBox("Numero inesistente", MsgBoxStyle.Exclamation, "Risultato")

                                Case line.CallResults.LeadNotAllowed
                                    MsgBox("Numero non permesso", MsgBoxStyle.Exclamation, "Risultato")
                                Case line.CallResults.RisultatoUtenteBlacklist
                                    MsgBox("Numero BLACKLIST !", MsgBoxStyle.Exclamation, "Risultato")
                                    Vars.current_call.stato = "Non permesso"

                                ' Double calls and blacklisted leads get no prompt and no status
                                ' text.
                                Case line.CallResults.DoppiaChiamata

                                Case line.CallResults.RisultatoChiamataCollegata
                                    Vars.current_call.stato = "Collegata"

                                Case line.CallResults.LeadBlackList

                                Case line.CallResults.PhoneNotHere
                                    Vars.current_call.stato = "Temp ND"
                                    MsgBox("Numero temporaneamente non disponibile", MsgBoxStyle.Exclamation, "Risultato")

                            End Select
                            ' Stored after the results above, which compare the call with the previous one.
                            Vars.lastcallid = attachData.callid

                        End If

                    Case Comet.Event.Run.ToString()

                        ' Reply to the Run authentication sent by EvConnectionAccepted. On success
                        ' the setup window shows the accept icon for the session, and Login is
                        ' sent with the session, campaign, application name and station.
                        Dim attachData As AttachAuth = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachAuth)), AttachAuth)
                        If attachData.esito = 0 Then
                            Vars.fsetup.picSession.Image = My.Resources.Accept_icon
                            Dim dataLogin As AttachLogin
                            dataLogin.sessionid = Vars.sessionid
                            dataLogin.campaignid = CStr(Vars.campaign_id)
                            dataLogin.app = "Velrirex"
                            dataLogin.station = Vars.station

                            Send(dataLogin, Comet.Event.Login)
                        End If

                    Case Comet.Event.Login.ToString()

                        Dim attachData As AttachLogin = DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachLogin)), AttachLogin)
                        ' WARN_NO_CAMPAIGN still completes the login; it only adds a warning
                        ' afterwards.
                        If attachData.esito = constants.Errors.success OrElse attachData.esito = constants.Errors.WARN_NO_CAMPAIGN Then

                            Vars.fsetup.picStationLogin.Image = My.Resources.Accept_icon
                            ' The external address is ext_ip alone, or ext_ip, a colon and
                            ' ext_port when a port is configured. It is passed twice to Vax.Init,
                            ' together with the station, session id and user name.
                            Dim address As String = Vars.ext_ip
                            If Vars.ext_port IsNot Nothing AndAlso Vars.ext_port <> "" Then
                                address = address & ":" & Vars.ext_port
                            End If

                            Vars.Vax.Init(Vars.station, Vars.station, Vars.sessionid, Vars.username, address, address, True, 1)
                            ' registrazione presso il proxy per coprire le fasce orarie
                            Vars.Vax.RegisterToProxy(1800)
                            If attachData.esito = constants.Errors.WARN_NO_CAMPAIGN Then

                                MsgBox("Nessuna campagna associata !", MsgBoxStyle.Critical, "ATTENZIONE !!!")

                            End If

                        ElseIf attachData.esito = constants.Errors.WARN_PHONE_BUSY Or attachData.esito = constants.Errors.NOT_LOGGED Then

                            ' A busy station and a user already logged in both offer Retry or
                            ' Cancel. Cancel ends the whole process with End; Retry resets the
                            ' main form. Any other esito is ignored.
                            Dim msg As String = "Postazione occupata!"
                            If attachData.esito = constants.Errors.NOT_LOGGED Then
                                msg = "Utente già loggato!"
                            End If

                            Dim res As MsgBoxResult = MsgBox(msg, CType(vbRetryCancel + MsgBoxStyle.Critical, MsgBoxStyle), "Errore")
                            If res = MsgBoxResult.Cancel Then
                                End
                            Else
                                Vars.mainform.Reset(True)
                            End If

                        End If


                    Case Comet.Event.Message.ToString()

                        ' The attachment is parsed straight into AttachMessage and handed to the
                        ' main form for display.
                        Vars.mainform.CrossShowMessage(DirectCast(JsonConvert.DeserializeObject(messageBase.data.attach.ToString, GetType(AttachMessage)), AttachMessage))

                End Select
            End If

        Next dataThis
    End Sub

    ''' <summary>
    ''' acceso per gestione processi senza comunicazioni con gui
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Hang()
        ' Hang and logout send the event with no attachment; their effect on the local status
        ' comes from the replies handled in EvDataRecieved.
        Send(Nothing, Comet.Event.hangup)
    End Sub
    Public Sub logout()
        Send(Nothing, Comet.Event.logout)
    End Sub

    ''' <summary>
    ''' Requests an outbound call and resets Vars.current_call for it before sending. An omitted
    ''' list_id is 0 and an omitted contact_id is Nothing; the server's answer comes back as a Dial
    ''' event.
    ''' </summary>
    Public Sub Dial(ByVal number As String, Optional ByVal list_id As Integer = Nothing, Optional ByVal contact_id As String = Nothing)

        'contact id solo in mDispari o chiamate manuali

        Dim data As New AttachCall
        data.campaignid = CStr(Vars.campaign_id)
        data.list_id = list_id
        data.number = number
        With Vars.current_call
            .campaign_id = Vars.campaign_id
            .contact_id = contact_id
            .duration = Nothing
            .esito = CType(line.CallResults.noresult, String)
            .list_id = CType(list_id, String)
            .obiezione = CType(line.CallObjections.inizio_chiamata, String)
            .telnum = number
            ' uts is the current time in seconds since the Unix epoch, converted with CStr, so it
            ' can have a fractional part.
            .uts = CStr((DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0)).TotalSeconds)
        End With

        Send(data, Comet.Event.Dial)
        ' Only the phone tool is refreshed here; the status itself changes when the Dial reply
        ' arrives.
        If Vars.pht IsNot Nothing Then Vars.pht.CrosssUpdateStatus()
    End Sub

    Public Sub Dtmf(digit As String)

        Dim data As AttachDtmf
        ' The digit text is sent as given, without validation.
        data.digit = digit
        Send(data, Comet.Event.Dtmf)

    End Sub

    ''' <summary>
    ''' Asks the server for a not-ready mode. The notready reply with esito 0 sets the local status,
    ''' and most callers here also set it directly.
    ''' </summary>
    Public Sub setnotready(ByVal mode As Comet.Mode)

        Dim data As New AttachNotReady
        data.mode = mode
        Send(data, Comet.Event.notready)

    End Sub

    ''' <summary>
    ''' Setting the flag before sending lets the ready reply choose between ready_manual and
    ''' ready_auto. checkReservedStatus also reads it to catch a ready_manual status the agent did
    ''' not request.
    ''' </summary>
    Public Sub setready(Optional ByVal mode As Comet.Mode = Comet.Mode.ready_auto)
        'set manual globale se manuale evitare settaggio automatico chiamate quando si è messi in pausa
        Vars.ready_manual_requested = (mode = Comet.Mode.ready_manual)

        Dim data As New AttachReady
        data.mode = mode
        data.campaignid = CStr(Vars.campaign_id)
        Send(data, Comet.Event.ready)

    End Sub

    Public Sub parkCall()
        Dim data As New AttachEsito
        Send(data, Comet.Event.ParkCall)

    End Sub

    Public Sub unparkCall()
        Dim data As New AttachEsito
        Send(data, Comet.Event.UnParkCall)

    End Sub


    ''' <summary>
    ''' Starts recording with action 0. When a recording already exists, the agent chooses between
    ''' overwriting it and appending to it. Cancel returns without sending and without setting
    ''' callrecordrequested.
    ''' </summary>
    Public Sub RecordCall()
        Dim data As New AttachRecord
        data.action = 0

        If Vars.callrecorded Then
            Select Case MsgBox("Desideri sovrascrivere la registrazione precedente ?" & vbCrLf & "Selezionando no, la registrazione sara accodata alla precedente", CType(vbOKCancel + vbAbortRetryIgnore + MsgBoxStyle.Information, MsgBoxStyle), "Sovrascrivere ? ")
                Case Microsoft.VisualBasic.MsgBoxResult.Yes
                    data.overwrite = True
                Case Microsoft.VisualBasic.MsgBoxResult.No
                    data.overwrite = False
                Case Microsoft.VisualBasic.MsgBoxResult.Cancel
                    'do niente
                    Exit Sub
            End Select
        End If

        Vars.callrecordrequested = True
        Send(data, Comet.Event.RecordCall)

    End Sub

    ''' <summary>
    ''' action 1 stops the recording. callrecordrequested is not set, so the reply only clears the
    ''' record indicators.
    ''' </summary>
    Public Sub StopRecCall()
        Dim data As New AttachRecord
        data.action = 1
        Send(data, Comet.Event.RecordCall)

    End Sub

    Private Sub EvDataSending(ByVal handler As System.Net.Sockets.Socket, ByVal Data As String)

    End Sub

    Private Sub EvDataSent(ByVal handler As System.Net.Sockets.Socket, ByVal Data As String)

    End Sub

    Private Sub EvDataWaiting(ByVal handler As System.Net.Sockets.Socket)

    End Sub

    Private Sub EvSocketLost(ByVal handler As System.Net.Sockets.Socket)

    End Sub

    ''' <summary>
    ''' First step of the login chain: the setup window shows the connection as made, and Run is
    ''' sent with the session id and a private IP address.
    ''' </summary>
    Private Sub EvConnectionAccepted(ByVal handler As System.Net.Sockets.Socket)

        Vars.fsetup.picConnection.Image = My.Resources.Accept_icon

        Dim dataauth As New AttachAuth
        Dim strHostName As String = Dns.GetHostName()
        ' The private IP is the first entry in the address list of the local host name.
        Dim privateIp As String = Dns.GetHostByName(strHostName).AddressList(0).ToString()
        dataauth.sessionid = Vars.sessionid
        dataauth.privateip = privateIp
        Send(dataauth, Comet.Event.Run)

    End Sub

    ''' <summary>
    ''' Wraps the attachment and event name in a Comet.Message on the station's /chat/ channel, with
    ''' the next messageid and the current tick count as timestamp. It serializes the message with
    ''' Json.NET, writes it to the connected socket, then requests another receive on the same
    ''' socket.
    ''' </summary>
    Private Sub Send(attach As Object, ev As Comet.Event)

        Dim data As New Comet.DataStructure
        data.attach = attach
        data.[event] = ev.ToString
        data.user = Vars.username

        Dim cometMessage As New Comet.Message
        cometMessage.channel = "/chat/" & Vars.station
        cometMessage.data = data
        cometMessage.id = messageid
        cometMessage.timestamp = CStr(Now.Ticks)

        Vars.Socket.Send(Vars.Socket.Client, JsonConvert.SerializeObject(cometMessage), Nothing, Nothing, True)
        Vars.Socket.Receive(Vars.Socket.Client)
    End Sub

    Private Sub EvConnectionError(ByVal e As System.Exception, ByVal handler As System.Net.Sockets.Socket)

    End Sub
    Private Sub EvConnectCallbackError(ByVal e As System.Exception, ByVal handler As System.Net.Sockets.Socket)

    End Sub
    Private Sub EvReceiveCallBackError(ByVal e As System.Exception, ByVal handler As System.Net.Sockets.Socket)

    End Sub

    Private Sub EvReceiveError(ByVal e As System.Exception, ByVal handler As System.Net.Sockets.Socket)
        ' A receive or send error resets the main form with False, while Retry after a refused
        ' login passes True.
        Vars.mainform.Reset(False)

    End Sub

    Private Sub EvSendError(ByVal e As System.Exception, ByVal handler As System.Net.Sockets.Socket)
        Vars.mainform.Reset(False)

    End Sub
    Private Sub EvSendCallbackerror(ByVal e As System.Exception, ByVal handler As System.Net.Sockets.Socket)

    End Sub
    '********************************************************************************************************************************************
    ''' <summary>
    ''' gestione chiamate
    ''' </summary>
    ''' <param name="contact"></param>
    ''' <remarks></remarks>

    Public Sub CrossLoadContact(contact As AttachIncoming, ByVal ismanual As Boolean)
        Dim args() As Object = {contact, ismanual}
        Vars.mainform.BeginInvoke(PtrdelegateCrossLoadContact, args)
    End Sub

    Private Sub DlgCrossLoadContact(contact As AttachIncoming, ByVal ismanual As Boolean)

        ' Only a contact with an id opens the contact window; an incoming call without one just
        ' records its callid.
        If contact.contactid IsNot Nothing AndAlso contact.contactid <> "" Then
            'riaccendo il contatto dopo il close
            If Vars.frmContact Is Nothing Then

                ' The window is created once and then reused. contact_closed removes its handlers,
                ' so a window created after a close gets exactly one set.
                Vars.frmContact = New contact
                AddHandler Vars.frmContact.FormClosed, AddressOf contact_closed
                AddHandler Vars.frmContact.VisibleChanged, AddressOf contact_visible
                AddHandler Vars.frmContact.saved, AddressOf contact_saved

                Vars.frmContact.MdiParent = Vars.mainform
            End If

            Vars.frmContact.Location = New Point(0, 0)

            Vars.frmContact.Show()

            ' The call details are copied into Vars.current_call before loadContact. CInt throws
            ' if the campaign or template id is not numeric.
            Vars.current_call.campaign_id = CInt(contact.campaignid)
            Vars.current_call.contact_id = contact.contactid
            Vars.current_call.telnum = contact.telnum
            Vars.current_call.template_id = contact.templateid
            Vars.current_call.callid = contact.callid

            ' caricamento contatto
            Vars.frmContact.loadContact(CInt(contact.campaignid), contact.contactid, CInt(contact.templateid), contact.telnum, line.CallResults.CallInbound, ismanual)

            'If the message form was created before, there already is a listener and witout this If it would trigger two new forms (one from the first creation, one from the second). If it is nothing it get a listener.
            If Vars.pht Is Nothing Then
                ' The phone tool is created only when missing. PhoneTool_closed clears Vars.pht,
                ' so the next contact builds a new one with fresh handlers.
                Vars.pht = New PhoneTool
                AddHandler Vars.pht.FormClosed, AddressOf PhoneTool_closed
                AddHandler Vars.pht.FormClosing, AddressOf PhoneTool_closing
            End If

            'Display phone tool
            If My.Settings.phoneToolx = -1 Then
                Vars.pht.Location = New Point(Vars.mainform.Width - Vars.pht.Width - 50, 80)
            Else
                Vars.pht.Location = New Point(My.Settings.phoneToolx, My.Settings.phoneTooly)
            End If
            Vars.pht.Show()
            Vars.pht.CrosssUpdateStatus()

        Else
            Vars.current_call.callid = contact.callid


        End If


    End Sub
    ''' <summary>
    ''' Reloads the recall list only when the contact was saved with a planning result; any error
    ''' from the reload is swallowed.
    ''' </summary>
    Private Sub contact_saved(ByVal esito As contact_base.esiti)
        If esito = contact_base.esiti.PlanningOk OrElse esito = contact_base.esiti.SetPlanning Then
            Try
                Vars.mainform.reloadRecalls()
            Catch ex As Exception
            End Try


        End If

    End Sub
    ''' <summary>
    ''' Runs whenever the contact window is shown or hidden. The phone tool is hidden in both cases,
    ''' then a reserved status, if there is one, takes precedence over the rules below.
    ''' </summary>
    Private Sub contact_visible(ByVal sender As Object, ByVal e As System.EventArgs)

        If Vars.isclosing Then Exit Sub

        If Vars.pht IsNot Nothing Then Vars.pht.Hide()

        If checkReservedStatus() Then Exit Sub

        'post chiamata riabilita lo status precedente
        If Not Vars.frmContact.Visible AndAlso (Vars.Status = objects.UserBase.Status.ready_manual OrElse Not Vars.oldStatusIsAuto) Then 'quando lo chiudo
            setnotready(Comet.Mode.notready_email)
            Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_email)

        ElseIf Vars.Status = objects.UserBase.Status.wrapup_manual AndAlso Vars.oldStatusIsAuto Then
            setready(Comet.Mode.ready_auto)
            Vars.mainform.CrossSetStatus(objects.UserBase.Status.ready_auto)

        End If


    End Sub

    ''' <summary>
    ''' Applies and clears a status reserved during the call, sending it to the server and showing
    ''' it locally, and closes the reservation message if one is open. For example, a reserved
    ''' notready_pause sends notready with mode notready_pause. Without a reservation, an agent
    ''' shown as ready_manual who did not request manual ready is moved to notready_email. True
    ''' tells the caller the status is already decided.
    ''' </summary>
    Private Function checkReservedStatus() As Boolean
        If Vars.reservedStatus <> objects.UserBase.Status.none Then
            If Vars.reservedStatus = objects.UserBase.Status.ready_auto Then
                setready(Comet.Mode.ready_auto)
                Vars.mainform.CrossSetStatus(objects.UserBase.Status.ready_auto)
            ElseIf Vars.reservedStatus = objects.UserBase.Status.notready_email Then
                setnotready(Comet.Mode.notready_email)
                Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_email)
            ElseIf Vars.reservedStatus = objects.UserBase.Status.notready_pause Then
                setnotready(Comet.Mode.notready_pause)
                Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_pause)
            ElseIf Vars.reservedStatus = objects.UserBase.Status.notready_teambreak Then
                setnotready(Comet.Mode.notready_teambreak)
                Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_teambreak)
            ElseIf Vars.reservedStatus = objects.UserBase.Status.notready_wrapup Then
                setnotready(Comet.Mode.notready_wrapup)
                Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_wrapup)

            End If
            Vars.reservedStatus = objects.UserBase.Status.none
            If Vars.messageStatusreserved IsNot Nothing Then
                Vars.messageStatusreserved.Close()
            End If

            Return True
        Else
            If Vars.Status = objects.UserBase.Status.ready_manual AndAlso Not Vars.ready_manual_requested Then
                setnotready(Comet.Mode.notready_email)
                Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_email)
                Return True
            End If
        End If
        Return False
    End Function
    Private Sub contact_closed(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Returns at once if the window has already been released.
        If Vars.frmContact Is Nothing Then Exit Sub


        ' A closing that has already hidden the contact has had its status decided by contact_visible.
        Dim decide As Boolean = Vars.frmContact.Visible

        'dispose contact
        RemoveHandler Vars.frmContact.FormClosed, AddressOf contact_closed
        ' The handlers are removed before Dispose, so disposing the window cannot call
        ' contact_visible or contact_closed again.
        RemoveHandler Vars.frmContact.VisibleChanged, AddressOf contact_visible
        RemoveHandler Vars.frmContact.saved, AddressOf contact_saved
        Vars.frmContact.Dispose()
        ' Vars.frmContact is cleared before the phone tool is closed, because PhoneTool_closing
        ' cancels the close while a contact window exists and no phone form is open.
        Vars.frmContact = Nothing

        If Vars.pht IsNot Nothing Then Vars.pht.Close()

        ' Applies the same status rules as contact_visible, for a window that closed while still
        ' visible.
        If decide Then
            If checkReservedStatus() Then Exit Sub
            If Vars.Status = objects.UserBase.Status.ready_manual OrElse Not Vars.oldStatusIsAuto Then
                setnotready(Comet.Mode.notready_email)
                Vars.mainform.CrossSetStatus(objects.UserBase.Status.notready_email)
            ElseIf Vars.Status = objects.UserBase.Status.wrapup_manual AndAlso Vars.oldStatusIsAuto Then
                setready(Comet.Mode.ready_auto)
                Vars.mainform.CrossSetStatus(objects.UserBase.Status.ready_auto)
            End If
        End If

        ' The last-calls list is reloaded after every close, whether or not the status changed.
        Vars.mainform.reloadLastCalls()

    End Sub

    ''' <summary>
    ''' Clears the recording and park flags of the finished call; every end-of-call path calls it,
    ''' so the next call starts without them.
    ''' </summary>
    Private Sub cleanworkaftercall()
        Vars.callrecorded = False
        Vars.callrecordrequested = False
        Vars.callrecording = False
        Vars.callparked = False

    End Sub
    ''' <summary>
    ''' Unhooks and disposes the phone tool and clears Vars.pht, so DlgCrossLoadContact builds a new
    ''' one for the next contact.
    ''' </summary>
    Public Sub PhoneTool_closed(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler Vars.pht.FormClosed, AddressOf PhoneTool_closed
        RemoveHandler Vars.pht.FormClosing, AddressOf PhoneTool_closing
        Vars.pht.Dispose()
        Vars.pht = Nothing
    End Sub
    ''' <summary>
    ''' Keeps the phone tool open while a contact window is open and no phone form exists. In that
    ''' state contact_visible hides the tool instead, and contact_closed closes it after clearing
    ''' the contact window.
    ''' </summary>
    Public Sub PhoneTool_closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If Vars.Phone Is Nothing AndAlso Vars.frmContact IsNot Nothing Then
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Repeats the last call after a failed result. With a visible contact window it dials through
    ''' the window builder's CrossDial; with no contact window it dials the number in the phone
    ''' form's first text box through Dial.
    ''' </summary>
    Private Sub redialcontact()

        If Vars.frmContact IsNot Nothing Then 'da contact
            If Vars.frmContact IsNot Nothing AndAlso Vars.frmContact.Visible Then

                Vars.mainform.CrossSetStatus(objects.UserBase.Status.in_call)

                Vars.pht.CrosssUpdateStatus()
                Vars.frmContact.CmainBuilder1.CrossDial()
            End If
        Else ' da phone
            If Vars.Phone IsNot Nothing Then
                Vars.Phone.Phone1.CrosssUpdateStatus()
                Dial(Vars.Phone.Phone1.TextBox1.Text)
            End If
        End If
    End Sub

End Module
