Imports DrariRen.Comet
Imports DrariRen.mix
Imports Newtonsoft.Json
Imports Xunit

' The agent desktop's socket frames (Comet) and the codes it compares.
Public Class CometTests
    ''' <summary>
    ''' Frames are plain JSON for Comet.Message, read back with Json.NET.
    ''' </summary>
    Private Shared Function Parse(frame As String) As Comet.Message
        Return DirectCast(JsonConvert.DeserializeObject(frame, GetType(Comet.Message)), Comet.Message)
    End Function

    <Fact>
    Public Sub FrameRoundTripsEventAndAttachAsTheDesktopWritesAndReadsIt()
        Dim contact As AttachIncoming
        ' AttachIncoming is declared without New and then filled, so it is a value type. The
        ' equality check below compares it field by field.
        contact.contactid = "42" : contact.campaignid = "7" : contact.templateid = "3" : contact.telnum = "0612345" : contact.callid = "c1"
        Dim msg As New Comet.Message With {.channel = "/chat/101", .id = "1011", .timestamp = CStr(Now.Ticks),
            .data = New DataStructure With {.attach = contact, .[event] = [Event].IncomingCall.ToString, .user = "7_agent"}}

        ' The desktop ends each frame with "-----", so the text is split on it and only the first
        ' piece is parsed.
        Dim back = Parse(Split(JsonConvert.SerializeObject(msg) & "-----", "-----")(0))
        Assert.Equal("IncomingCall", back.data.[event])
        Assert.Equal("/chat/101", back.channel)
        Assert.Equal("1011", back.id)
        ' attach comes back untyped, and its ToString gives JSON text, so it is deserialized a
        ' second time into AttachIncoming.
        Dim got = DirectCast(JsonConvert.DeserializeObject(back.data.attach.ToString, GetType(AttachIncoming)), AttachIncoming)
        Assert.Equal(contact, got)

        ' The keepalive reply is written by hand; its keys are the ones the types use.
        Dim check = Parse("{""channel"":""/chat/101"",""data"":{""user"":""7_agent"",""event"":""keepalive""}}")
        Assert.Equal("keepalive", check.data.[event])
        Assert.Equal("7_agent", check.data.user)
        Assert.Null(check.data.attach)
    End Sub

    <Fact>
    Public Sub ModesTravelAsTheStatusCodesTheDesktopButtonsSend()
        ' Buttons send 1 ready, 3 not ready, 4 pause, 6 training, 7 away; 5 follows a hang up.
        Assert.Contains("""mode"":4", JsonConvert.SerializeObject(New AttachNotReady With {.mode = Mode.notready_pause}))
        Assert.Contains("""mode"":1", JsonConvert.SerializeObject(New AttachReady With {.mode = Mode.ready_auto}))
        ' expected(code - 3) lines up with codes 3 to 7. For example, code 5 maps to expected(2),
        ' notready_wrapup_manual.
        Dim expected = {Mode.notready_email, Mode.notready_pause, Mode.notready_wrapup_manual, Mode.notready_teambreak, Mode.notready_wrapup}
        For code = 3 To 7
            Dim reply = DirectCast(JsonConvert.DeserializeObject("{""esito"":0,""mode"":" & code & "}", GetType(AttachDefault)), AttachDefault)
            Assert.Equal(expected(code - 3), reply.mode)
        Next
    End Sub

    <Fact>
    Public Sub ResultCodesAreTheNumbersTheClientsCompare()
        ' success and noError share the value 0, so either name matches a zero result code.
        Assert.Equal(constants.Errors.success, CType(0, constants.Errors))
        Assert.Equal(constants.Errors.noError, CType(0, constants.Errors))
        Assert.Equal(-320032, CInt(constants.Errors.CONTACT_NOT_FOUND))
        Assert.NotEqual(constants.Errors.WARN_PHONE_BUSY, constants.Errors.NOT_LOGGED)
    End Sub

    <Fact>
    Public Sub SessionIdsAreFreshGuidsWithTheSeparator()
        ' Two calls must differ, and with "-" the text is exactly a standard lowercase hyphenated
        ' GUID in "D" form.
        Dim a = functions.randoms.GetGuid("-"), b = functions.randoms.GetGuid("-")
        Assert.NotEqual(a, b)
        Assert.Equal(a, Guid.Parse(a).ToString("D"))
        ' With another separator, that character takes the hyphens' place between the groups.
        Assert.Matches("^[0-9a-f]{8}_[0-9a-f]{4}_", functions.randoms.GetGuid("_"))
    End Sub
End Class
