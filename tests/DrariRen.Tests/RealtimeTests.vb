Imports System.IO
Imports System.Runtime.Serialization
Imports DrariRen.objects
Imports DrariRen.messages
Imports Newtonsoft.Json
Imports Xunit

' The realtime and server envelopes (R11) and the types the CRM service sends over WCF.
Public Class RealtimeTests
    Private Shared Function Json(Of T)(text As String) As T
        Return JsonConvert.DeserializeObject(Of T)(text)
    End Function

    <Fact>
    Public Sub RealtimeMessageCarriesItsPayloadAsJsonText()
        Dim u As New objects.User With {.id = "u1", .login = "anna", .customer_id = "7", .TotCalls = 4, .stato = UserBase.Status.TALKING}
        ' The payload is stored as JSON text in serializedattach, so reading a message takes two
        ' steps: first the envelope, then the attach.
        Dim back = Json(Of Realtime.Message)(Realtime.Message.Serialize(New Realtime.Message(Realtime.Event.AGENTJOIN, New Realtime.AgentJoin(u), "h1")))
        Assert.Equal(Realtime.Event.AGENTJOIN, back.MessageCode)
        Assert.Equal("h1", back.socketHandle)
        Dim join = Json(Of Realtime.AgentJoin)(back.serializedattach)
        Assert.Equal({"u1", "anna", "7"}, {join.objectid, join.agent.login, join.agent.customer_id})
        Assert.Equal(UserBase.Status.TALKING, join.agent.stato)
        Assert.Equal(4, join.agent.TotCalls)

        ' Numeric values become text: the value 3 travels as "3", and the extra 1.5 goes into the
        ' dictionary under "avg" as "1.5".
        Dim change = Json(Of Realtime.ChangedValue)(New Realtime.Message(Realtime.Event.AGENTSTATUS, New Realtime.ChangedValue("u1", 3, Realtime.Event.AGENTSTATUS, 1.5)).serializedattach)
        Assert.Equal({"3", "1.5"}, {change.newValue, change.dictionary("avg")})
        Dim result = Json(Of Realtime.Result)(New Realtime.Message(Realtime.Event.RESULT, New Realtime.Result(Realtime.Event.AUTH, mix.constants.Errors.WrongUidPwd)).serializedattach)
        Assert.Equal(mix.constants.Errors.WrongUidPwd, result.resultcode)
        ' A Nothing payload serializes to the literal text "null", not to an empty string.
        Assert.Equal("null", New Realtime.Message(Realtime.Event.KEEPALIVE, Nothing).serializedattach)
    End Sub

    <Fact>
    Public Sub ServerMessageNamesItsTypeAndCarriesTheDetails()
        ' The details are stored as JSON text, and typeDesc holds the enum name of the type.
        Dim m As New message(messagesType.CallEnd, New CallEnd("101", "7", "9", "c1", "call1", "0612", "DAHDI", "1", line.CallResults.BUSY, New line.timer, line.owners.OM_AUTO, "3", "r.wav", "u1", "12", 17, "id", "p", "0611"))
        Dim back = Json(Of message)(JsonConvert.SerializeObject(m))
        Assert.Equal(messagesType.CallEnd, back.type)
        Assert.Equal("CallEnd", back.typeDesc)
        Dim ce = Json(Of CallEnd)(back.details)
        Assert.Equal({"101", "c1", "12"}, {ce.station, ce.contactid, ce.listid})
        ' The serverid argument was passed as the string "3" and is read back as the integer 3.
        Assert.Equal(3, ce.serverid)
        ' BUSY and RisultatoOccupato share one value, so the outcome set as BUSY compares equal
        ' under the other name.
        Assert.Equal(line.CallResults.RisultatoOccupato, ce.CallResult)
        ' A newly created timer already carries a start value that is not zero.
        Assert.NotEqual(0L, ce.timers.start)

        Dim lock = Json(Of LockStation)(New message(messagesType.LockStation, New LockStation("101", objects.User.Lock.LOCKED)).details)
        Assert.Equal(objects.User.Lock.LOCKED, lock.mode)
        ' A message without details still names its type, here "shutdown".
        Assert.Equal("shutdown", New message(messagesType.shutdown).typeDesc)
        Dim agent As New objects.User With {.id = "u1", .login = "anna", .campaign_id = "9", .stato = UserBase.Status.ready_manual}
        Dim upd = Json(Of messages.users.CanUpdate)(New message(messagesType.canupdateuser, New messages.users.CanUpdate(agent)).details)
        Assert.Equal({"u1", "anna", "9"}, {upd.user.id, upd.user.login, upd.user.campaign_id})
        Assert.Equal(UserBase.Status.ready_manual, upd.user.stato)
    End Sub

    ''' <summary>
    ''' This helper sends a value through DataContractSerializer in memory and reads it back. It
    ''' shows the type survives the serializer the CRM service uses over WCF.
    ''' </summary>
    Private Shared Function Wcf(Of T)(value As T) As T
        Dim dcs As New DataContractSerializer(GetType(T))
        Using ms As New MemoryStream
            dcs.WriteObject(ms, value)
            ms.Position = 0
            Return DirectCast(dcs.ReadObject(ms), T)
        End Using
    End Function

    <Fact>
    Public Sub CrmTypesTravelWithTheDataContractSerializer()
        Dim treatments = Wcf(New Dictionary(Of line.CallResults, campaign.Calls_Treatments) From {
            {line.CallResults.BUSY, New campaign.Calls_Treatments With {.delay = 30, .attempts = 3}}})
        ' The desktop looks treatments up by the outcome tag "302".
        Assert.Equal(30, treatments(CType("302", line.CallResults)).delay)

        Dim tp As New datatemplates.List With {.template_id = 4}
        tp.fields.Add(New datatemplates.field_base With {.field_name = "kind", .label = "Kind", .field_type = datatemplates.field_base.type.dlist, .field_order = 1, .visibility = True})
        tp.fields(0).enum_collection.Add(New datatemplates.field_base.enum_item With {.enumid = "2", .value = "Home"})
        ' The template's nested field list and each field's enum items must survive the round trip
        ' too.
        Dim got = Wcf(New Dictionary(Of String, datatemplates.List) From {{"4", tp}})("4")
        Assert.Equal(4, got.template_id)
        Assert.Equal(datatemplates.field_base.type.dlist, got.fields.Single.field_type)
        Assert.Equal("Home", got.fields.Single.enum_collection.Single.value)

        ' ko_obiezione keeps its description and disable flag after the round trip.
        Dim ko = Wcf(New Dictionary(Of String, ko_obiezione) From {{"5", New ko_obiezione With {.id = 5, .descrizione = "Price", .disable = False}}})("5")
        Assert.Equal("Price", ko.descrizione)
        Assert.False(ko.disable)
    End Sub
End Class
