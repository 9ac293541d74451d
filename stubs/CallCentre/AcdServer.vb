' Stand-in (stubs/CallCentre) for the call-centre (ACD) server the agent desktop's mSocket talks to over TCP on
' 127.0.0.1:8782: JSON Comet.Message frames, "-----" and CRLF after each frame it sends, CRLF after each it receives.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports DrariRen.Comet
Imports DrariRen.mix
Imports DrariRen.objects
Imports Results = DrariRen.objects.line.CallResults
Imports Newtonsoft.Json

''' <summary>
''' One agent desktop connected to the ACD server: its sign-in session, station, mode and call.
''' </summary>
Friend Class AcdLine
    Public Client As TcpClient
    Public Session As Session
    Public Station As String
    Public LoggedIn As Boolean
    Public Mode As Integer = UserBase.Status.LOGGED_OUT
    Public LastKeepalive As Date
    ''' <summary>
    ''' The record (in the data's calls) of the call placed and not yet ended; CallUp once it is connected.
    ''' </summary>
    Public CallNow As XElement
    Public CallUp, Parked, Recording As Boolean
    Public ConnectedAt As Date
    Private counter As Integer

    ReadOnly Property Uid As String
        Get
            If Session Is Nothing OrElse Session.Agent Is Nothing Then Return Nothing
            Return Session.Agent.@uid
        End Get
    End Property

    ''' <summary>
    ''' Sends one frame: data.event the event's name, data.attach the Attach object.
    ''' </summary>
    Sub Send(ev As [Event], attach As Object)
        counter += 1
        Dim m As New Message With {.channel = "/chat/" & Station, .id = "acd" & counter, .timestamp = CStr(Now.Ticks),
            .data = New DataStructure With {.event = ev.ToString, .attach = attach, .user = If(Session?.Agent Is Nothing, "", Session.Agent.@Cuid & "_" & Session.Agent.@username)}}
        Dim bytes = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(m) & "-----" & vbCrLf)
        Try
            Client.GetStream.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>
''' The ACD server: the handshake (Run, Login), status, calls and pushes of each connected agent desktop.
''' </summary>
Friend Class AcdServer
    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 8782)
    Private ReadOnly lines As New List(Of AcdLine)
    Private ReadOnly checker, dispatcher As Threading.Timer
    Private Shared calls As Integer
    ''' <summary>
    ''' The frames received, by the station of their channel.
    ''' </summary>
    Friend ReadOnly Received As New Dictionary(Of String, List(Of Message))

    Sub New(checkSeconds As Integer)
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Dim t As New Threading.Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
        checker = New Threading.Timer(Sub() CheckAll(), Nothing, checkSeconds * 1000, checkSeconds * 1000)
        dispatcher = New Threading.Timer(Sub() DispatchAll(), Nothing, 1000, 1000)
    End Sub

    Sub Close()
        checker.Dispose()
        dispatcher.Dispose()
        listener.Stop()
        SyncLock Lock
            For Each l In lines
                l.Client.Close()
            Next
            lines.Clear()
        End SyncLock
    End Sub

    Private Sub AcceptLoop()
        Do
            Dim line As New AcdLine
            Try
                line.Client = listener.AcceptTcpClient()
            Catch ex As Exception
                Exit Sub ' stopped
            End Try
            line.Client.SendTimeout = 5000
            SyncLock Lock
                lines.Add(line)
            End SyncLock
            Dim t As New Threading.Thread(Sub() ReadLoop(line)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Reads the line's frames until it closes: each CRLF-ended line may hold several frames split by "-----";
    ''' what is not JSON (the "{KEEPALIVE}" line, a stray character) is skipped.
    ''' </summary>
    Private Sub ReadLoop(line As AcdLine)
        Dim buffer(4095) As Byte
        Dim chars(4095) As Char
        Dim decoder = Encoding.UTF8.GetDecoder()
        Dim pending As New StringBuilder
        Try
            Dim stream = line.Client.GetStream
            Do
                Dim n = stream.Read(buffer, 0, buffer.Length)
                If n <= 0 Then Exit Do
                pending.Append(chars, 0, decoder.GetChars(buffer, 0, n, chars, 0))
                Dim text = pending.ToString
                Dim last = text.LastIndexOf(vbLf)
                If last < 0 Then Continue Do
                pending.Remove(0, last + 1)
                For Each piece In text.Substring(0, last + 1).Replace("-----", vbLf).Split({vbCr(0), vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
                    Dim m As Message = Nothing
                    Try
                        If piece.Trim.StartsWith("{") Then m = JsonConvert.DeserializeObject(Of Message)(piece)
                    Catch ex As JsonException
                    End Try
                    If m?.data?.event IsNot Nothing Then
                        SyncLock Lock
                            Handle(line, m)
                        End SyncLock
                    End If
                Next
            Loop
        Catch ex As Exception
        End Try
        SyncLock Lock
            EndSession(line)
            lines.Remove(line)
        End SyncLock
        line.Client.Close()
    End Sub

    Private Shared Function Attach(Of T As New)(m As Message) As T
        If m.data.attach Is Nothing Then Return New T
        Return JsonConvert.DeserializeObject(Of T)(m.data.attach.ToString)
    End Function

    ''' <summary>
    ''' Answers one frame (called under the lock).
    ''' </summary>
    Private Sub Handle(line As AcdLine, m As Message)
        Dim station = If(m.channel, "").Replace("/chat/", "")
        If Not Received.ContainsKey(station) Then Received(station) = New List(Of Message)
        Received(station).Add(m)
        Select Case m.data.event
            Case [Event].Run.ToString
                ' The session must come from a sign-in.
                Dim a = Attach(Of AttachAuth)(m)
                Dim s As Session = Nothing
                If a.sessionid IsNot Nothing AndAlso Sessions.TryGetValue(a.sessionid, s) AndAlso s.Agent IsNot Nothing Then
                    line.Session = s
                    a.esito = constants.Errors.noError
                Else
                    a.esito = constants.Errors.NOT_LOGGED
                End If
                line.Station = station
                line.Send([Event].Run, a)
            Case [Event].Login.ToString
                Dim a = Attach(Of AttachLogin)(m)
                a.esito = Login(line, a)
                line.Send([Event].Login, a)
            Case [Event].logout.ToString
                EndSession(line)
            Case "keepalive"
                line.LastKeepalive = Now
            Case [Event].ready.ToString
                Dim a = Attach(Of AttachReady)(m)
                If line.LoggedIn Then line.Mode = a.mode
                line.Send([Event].ready, New AttachDefault With {.esito = If(line.LoggedIn, 0, constants.Errors.NOT_LOGGED), .mode = a.mode})
                Dispatch(line)
            Case [Event].notready.ToString
                Dim a = Attach(Of AttachNotReady)(m)
                If line.LoggedIn Then line.Mode = a.mode
                line.Send([Event].notready, New AttachDefault With {.esito = If(line.LoggedIn, 0, constants.Errors.NOT_LOGGED), .mode = a.mode})
            Case [Event].Dial.ToString
                Dial(line, Attach(Of AttachCall)(m))
            Case [Event].hangup.ToString
                ' The agent ends the call: a connected one as connected, one still ringing as not answered.
                If line.CallNow Is Nothing Then
                    line.Send([Event].hangup, New AttachDefault With {.esito = -1, .mode = line.Mode})
                Else
                    line.Mode = UserBase.Status.wrapup_manual
                    line.Send([Event].hangup, New AttachDefault With {.esito = 0, .mode = Mode.notready_wrapup_manual})
                    EndCall(line, If(line.CallUp, Results.RisultatoChiamataCollegata, Results.RisultatoNonRisponde))
                End If
            Case [Event].ParkCall.ToString
                Dim ok = line.CallUp AndAlso Not line.Parked
                If ok Then line.Parked = True
                line.Send([Event].ParkCall, New AttachEsito With {.esito = If(ok, 0, -1)})
            Case [Event].UnParkCall.ToString
                Dim ok = line.Parked
                line.Parked = False
                line.Send([Event].UnParkCall, New AttachEsito With {.esito = If(ok, 0, -1)})
            Case [Event].RecordCall.ToString
                ' action 0 starts recording a connected call, 1 stops a recording.
                Dim a = Attach(Of AttachRecord)(m)
                Dim ok = If(a.action = 0, line.CallUp, line.Recording)
                If ok Then line.Recording = (a.action = 0)
                line.Send([Event].RecordCall, New AttachEsito With {.esito = If(ok, 0, -1)})
            Case [Event].Dtmf.ToString
                ' Accepted; nothing to answer (the frame stays in Received).
        End Select
    End Sub

    ''' <summary>
    ''' Places a call: the first dialing rule that matches the number gives its result. Nonexistent (307) and
    ''' blacklisted (315) numbers answer the Dial; any other call is set up (noresult) and ends after the rule's
    ''' delay with its result, except a connected one (300), which stays up until the agent hangs up. Every call is
    ''' added to the data's calls, with the contact the agent has open that holds the number, else contact "N/A".
    ''' </summary>
    Private Sub Dial(line As AcdLine, a As AttachCall)
        If Not line.LoggedIn OrElse line.CallNow IsNot Nothing Then
            a.esito = If(line.LoggedIn, Results.DoppiaChiamata, Results.LeadNotAllowed)
            line.Send([Event].Dial, a)
            Exit Sub
        End If
        Dim dialing = Data.Root.Element("dialing")
        Dim rule = dialing.Elements("rule").First(Function(r) Regex.IsMatch(If(a.number, ""), r.@match))
        Dim result = CInt(rule.@result)
        Dim contact = Contacts.FirstOrDefault(Function(c) c.@locked = line.Uid AndAlso c.<numbers>.<number>.Any(Function(n) n.Value = a.number))
        Dim campaignid = line.Session.Agent.@campaign
        calls += 1
        a.callid = "C" & Now.ToString("yyyyMMddHHmmss") & "-" & calls
        Dim k = <call uid=<%= line.Uid %>>
                    <callid><%= a.callid %></callid>
                    <contact_id><%= If(contact Is Nothing, "N/A", contact.<contact_id>.Value) %></contact_id>
                    <campaign_id><%= campaignid %></campaign_id>
                    <list_id><%= If(contact Is Nothing, "0", contact.<id_list>.Value) %></list_id>
                    <template_id><%= If(contact Is Nothing, "0", TemplateOf(contact)) %></template_id>
                    <name><%= Campaign(campaignid)?.@name %></name>
                    <telnum><%= a.number %></telnum>
                    <ts><%= Now.ToString(Stamp) %></ts>
                    <uts><%= CLng((Date.UtcNow - New Date(1970, 1, 1)).TotalSeconds) %></uts>
                    <duration>0</duration>
                    <stato></stato>
                    <esito></esito>
                    <obiezione></obiezione>
                </call>
        Data.Root.Element("calls").Add(k)
        If result = Results.RisultatoErroreUtenteInesistente OrElse result = Results.RisultatoUtenteBlacklist Then
            SetResult(k, result)
            a.esito = result
            line.Send([Event].Dial, a)
            Exit Sub
        End If
        line.CallNow = k
        line.Mode = UserBase.Status.TALKING
        a.esito = Results.noresult
        line.Send([Event].Dial, a)
        If result = Results.RisultatoChiamataCollegata Then
            line.CallUp = True
            line.ConnectedAt = Now
            SetResult(k, result)
        Else
            Task.Delay(CInt(If(rule.@after, dialing.@after))).ContinueWith(
                Sub()
                    SyncLock Lock
                        If line.CallNow Is k Then EndCall(line, result)
                    End SyncLock
                End Sub)
        End If
    End Sub

    Private Sub SetResult(k As XElement, result As Integer)
        k.SetElementValue("esito", result)
        k.SetElementValue("stato", Data.Root.Element("dialing").Elements("result").FirstOrDefault(Function(r) r.@code = CStr(result))?.@stato)
    End Sub

    ''' <summary>
    ''' Ends the line's call with its result and tells the agent (hangupAfterIncoming).
    ''' </summary>
    Private Sub EndCall(line As AcdLine, result As Integer)
        Dim k = line.CallNow
        SetResult(k, result)
        If line.CallUp Then k.SetElementValue("duration", CInt((Now - line.ConnectedAt).TotalSeconds))
        line.CallNow = Nothing
        line.CallUp = False
        line.Parked = False
        line.Recording = False
        If line.Mode = UserBase.Status.TALKING Then line.Mode = UserBase.Status.wrapup_manual
        line.Send([Event].hangupAfterIncoming, New AttachCall With {.callid = k.<callid>.Value, .esito = result, .number = k.<telnum>.Value, .campaignid = k.<campaign_id>.Value})
    End Sub

    ''' <summary>
    ''' The next contact due in a campaign for an agent: enabled, not open, its schedule passed and, for a personal
    ''' recall, the agent's own; in schedule order, then in file order.
    ''' </summary>
    Private Function NextDue(campaignid As String, uid As String) As XElement
        Return Contacts.Where(Function(c) c.<campaign_id>.Value = campaignid AndAlso c.@enabled <> "0" AndAlso String.IsNullOrEmpty(c.@locked) AndAlso
                                  ParseStamp(c.<schedule>.Value) <= Now AndAlso (c.<esito>.Value <> "-15" OrElse c.@scheduled_op = uid)).
                        OrderBy(Function(c) ParseStamp(c.<schedule>.Value)).FirstOrDefault
    End Function

    ''' <summary>
    ''' An agent ready for automatic calls, with no call and no contact open, gets the next contact due.
    ''' </summary>
    Private Sub Dispatch(line As AcdLine)
        If Not line.LoggedIn OrElse line.Mode <> UserBase.Status.ready_auto OrElse line.CallNow IsNot Nothing Then Exit Sub
        If Contacts.Any(Function(c) c.@locked = line.Uid) Then Exit Sub
        Dim due = NextDue(line.Session.Agent.@campaign, line.Uid)
        If due IsNot Nothing Then Offer(line, due)
    End Sub

    Private Sub DispatchAll()
        SyncLock Lock
            For Each l In lines.ToList
                Dispatch(l)
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Opens a contact at the agent's desktop (IncomingCall); the contact is the agent's until saved or unlocked.
    ''' </summary>
    Private Sub Offer(line As AcdLine, c As XElement)
        c.SetAttributeValue("locked", line.Uid)
        calls += 1
        line.Send([Event].IncomingCall, New AttachIncoming With {.contactid = c.<contact_id>.Value, .campaignid = c.<campaign_id>.Value,
                  .templateid = TemplateOf(c), .customerid = line.Session.Agent.@Cuid, .telnum = c.<numbers>.<number>.Value,
                  .callid = "I" & Now.ToString("yyyyMMddHHmmss") & "-" & calls})
    End Sub

    ''' <summary>
    ''' Logs the agent in at the station: NOT_LOGGED without a signed-in session or when the agent is connected at
    ''' another station, WARN_PHONE_BUSY when another connected agent holds the station, WARN_NO_CAMPAIGN (still
    ''' logged in) for an agent with no campaign. The same agent logging in again at its station replaces its old
    ''' connection.
    ''' </summary>
    Private Function Login(line As AcdLine, a As AttachLogin) As Integer
        Dim s As Session = Nothing
        If a.sessionid Is Nothing OrElse Not Sessions.TryGetValue(a.sessionid, s) OrElse s.Agent Is Nothing Then Return constants.Errors.NOT_LOGGED
        line.Session = s
        For Each other In lines.Where(Function(l) l IsNot line AndAlso l.LoggedIn).ToList
            If other.Station = a.station AndAlso other.Uid <> line.Uid Then Return constants.Errors.WARN_PHONE_BUSY
            If other.Station <> a.station AndAlso other.Uid = line.Uid Then Return constants.Errors.NOT_LOGGED
            If other.Station = a.station Then
                EndSession(other)
                other.Client.Close()
            End If
        Next
        line.Station = a.station
        line.LoggedIn = True
        line.Mode = UserBase.Status.notready_email
        line.LastKeepalive = Now
        If Campaign(s.Agent.@campaign) Is Nothing Then Return constants.Errors.WARN_NO_CAMPAIGN
        Return constants.Errors.noError
    End Function

    ''' <summary>
    ''' Ends the agent's session on this line.
    ''' </summary>
    Private Sub EndSession(line As AcdLine)
        If line.CallNow IsNot Nothing Then EndCall(line, If(line.CallUp, Results.RisultatoChiamataCollegata, Results.RisultatoNonRisponde))
        line.LoggedIn = False
        line.Mode = UserBase.Status.LOGGED_OUT
        If line.Uid IsNot Nothing AndAlso Not lines.Any(Function(l) l IsNot line AndAlso l.LoggedIn AndAlso l.Uid = line.Uid) Then
            For Each c In Contacts.Where(Function(x) x.@locked = line.Uid)
                c.SetAttributeValue("locked", Nothing)
            Next
        End If
    End Sub

    Private Sub CheckAll()
        SyncLock Lock
            For Each l In lines.Where(Function(x) x.LoggedIn)
                l.Send([Event].Check, Nothing)
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' A console command: pushes to the agent logged in at a station.
    ''' </summary>
    Function Command(text As String) As String
        Dim w = text.Trim.Split({" "c}, 3, StringSplitOptions.RemoveEmptyEntries)
        If w.Length < 2 Then Return "commands: message <station> <text> | reserve <station> | unreserve <station> | logout <station> | incoming <station> [contactid] | check <station> | quit"
        SyncLock Lock
            Dim line = lines.LastOrDefault(Function(l) l.LoggedIn AndAlso l.Station = w(1))
            If line Is Nothing Then Return "no agent logged in at station " & w(1)
            Select Case w(0).ToLower
                Case "check"
                    line.Send([Event].Check, Nothing)
                Case "logout"
                    line.Send([Event].logout, Nothing)
                    EndSession(line)
                Case "message"
                    line.Send([Event].Message, New AttachMessage With {.mode = messasgeMode.popup, .text = If(w.Length > 2, w(2), "")})
                Case "reserve"
                    line.Send([Event].GetReserved, New AttachReserved)
                Case "unreserve"
                    line.Send([Event].UnReserve, Nothing)
                Case "incoming"
                    Dim c = If(w.Length > 2, FindContact(w(2).Trim), NextDue(line.Session.Agent.@campaign, line.Uid))
                    If c Is Nothing Then Return "no such contact due"
                    Offer(line, c)
                Case Else
                    Return "unknown command " & w(0)
            End Select
            Return "ok " & w(0) & " " & w(1)
        End SyncLock
    End Function
End Class
