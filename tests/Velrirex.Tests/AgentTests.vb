Imports DrariRen.objects
Imports Xunit

' V5-V14: the agent's work once connected, against the stand-in's campaign "Energia Casa" at station 202.
Partial Public Class DesktopTests

    ''' <summary>
    ''' Press hands the click to Desktop.Act with the main form, the same way every status, ready,
    ''' phone, search and recalls button is pressed in these tests. Callers then poll for the effect
    ''' with Desktop.Until or StatusIs.
    ''' </summary>
    Private Sub Press(button As ToolStripButton)
        Desktop.Act(app.main, Sub() button.PerformClick())
    End Sub

    ''' <summary>
    ''' The contact form shows the contact and its phone tool is there (the last thing the desktop does).
    ''' </summary>
    Private Shared Function Opened(contactid As String) As Boolean
        ' Opened polls until all of these hold: the contact form exists, its builder holds the
        ' given ContactID, and the phone tool Vars.pht exists and is visible. The Boolean from
        ' Desktop.Until is returned so that callers can assert it.
        Return Desktop.Until(Function() Vars.frmContact IsNot Nothing AndAlso Vars.frmContact.CmainBuilder1.ContactID = contactid AndAlso Vars.pht IsNot Nothing AndAlso Vars.pht.Visible)
    End Function

    ''' <summary>
    ''' Read on the window's thread, so that SetStatus has also set the buttons.
    ''' </summary>
    Private Shared Function StatusIs(status As UserBase.Status, label As String) As Boolean
        ' Each poll reads both the status and the label inside one Desktop.UI call on the main
        ' form. StartsWith is used because the label also carries a running time after the status
        ' name. For example, "Non Pronto 00:01" matches the label "Non Pronto".
        Return Desktop.Until(Function()
                                 Dim shown = False
                                 Desktop.UI(Vars.mainform, Sub() shown = Vars.Status = status AndAlso Vars.mainform.lblStatus.Text.StartsWith(label))
                                 Return shown
                             End Function)
    End Function

    ''' <summary>
    ''' Drives the audio panel on the window thread. The assertions afterwards check the engine,
    ''' My.Settings and the button images.
    ''' </summary>
    <Fact>
    Public Sub A6_TheAudioPanelSelectsDevicesSetsVolumesMutesAndBoosts()
        Desktop.UI(app.main, Sub()
                                 ' The selection is cleared first so that moving to the last index
                                 ' is a real change, even when the last device was already
                                 ' selected. Moving to the same index would not raise the
                                 ' selection-changed event.
                                 app.main.cmbMics.SelectedIndex = -1
                                 app.main.cmbMics.SelectedIndex = app.main.cmbMics.Items.Count - 1
                                 app.main.micvolume.Value = 200
                                 ' Assigning Value does not run the scroll handler, so the
                                 ' protected OnScroll is invoked through reflection. The
                                 ' assertions below expect that handler to pass 200 on to both
                                 ' Vars.Vax and My.Settings.MicVolume.
                                 app.main.micvolume.GetType.GetMethod("OnScroll", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(app.main.micvolume, {EventArgs.Empty})
                                 ' Each button is clicked once: mute turns on and the speaker
                                 ' boost turns on. The image indexes are asserted further down.
                                 app.main.btMicMute.PerformClick()
                                 app.main.btSpkBoost.PerformClick()
                             End Sub)
        ' The active input device reported by the phone engine must match the last entry of the
        ' combo, so a selection and the engine stay aligned by index.
        Assert.Equal(app.main.cmbMics.Items.Count - 1, VaxVoipDll.Var.Phone.GetActiveAudioInDevice())
        Assert.Equal(200, Vars.Vax.GetMicVolume())
        Assert.Equal(200, Global.Velrirex.My.Settings.MicVolume)
        Assert.True(Vars.IsMicMuted)
        Assert.Equal(1, app.main.btMicMute.ImageIndex)
        Assert.True(Global.Velrirex.My.Settings.boostSpk)
        Assert.Equal(5, app.main.btSpkBoost.ImageIndex)
        ' The level meters follow the engine.
        Assert.True(Desktop.Until(Function() app.main.LvlMic.Value = Vars.Vax.GetMicSoundLevel()))
        ' A second click toggles mute back off, so a muted microphone does not carry over into
        ' later tests.
        Desktop.UI(app.main, Sub() app.main.btMicMute.PerformClick())
        Assert.False(Vars.IsMicMuted)
        ' The audio devices item shows its pickers in the tool strip it is put in.
        Dim item As audiodevices = Nothing
        ' The item is created and added to the strip on the window thread. FindForm on its input
        ' combo then has to reach the main form, which shows the pickers are hosted wherever the
        ' item is placed.
        Desktop.UI(app.main, Sub()
                                 item = New audiodevices
                                 app.main.ToolStrip1.Items.Add(item)
                             End Sub)
        Assert.Same(app.main, item.cmbinput.FindForm())
        ' The item is disposed on the window thread after the check.
        Desktop.UI(app.main, Sub() item.Dispose())
    End Sub

    ''' <summary>
    ''' Polls for the background ping to report, then feeds in a failed ping by hand.
    ''' </summary>
    <Fact>
    Public Sub A7_TheConnectionQualityComesFromThePingToTheConfiguredHost()
        ' The current image reference and TTL are captured. Until then waits for a new ping
        ' result: the image must be a different object (IsNot compares references) and the TTL
        ' must have increased.
        Dim before = app.main.btSignal.Image
        Dim ttl = Vars.options.Ttl
        Assert.True(Desktop.Until(Function() app.main.btSignal.Image IsNot before AndAlso Vars.options.Ttl > ttl))
        ' No ping has been lost yet, so the single entry expected later can only come from the
        ' failure injected below.
        Assert.Empty(app.main.pingLost)
        ' A ping that fails without a reply counts as lost.
        Dim failed = Activator.CreateInstance(GetType(Net.NetworkInformation.PingCompletedEventArgs), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing,
                                              {New Net.NetworkInformation.PingException("unreachable"), False, Vars.ping, Nothing}, Nothing)
        ' PingCompletedEventArgs has no public constructor, so it is built through its nonpublic
        ' one with a PingException and no reply. The protected OnPingCompleted of Vars.ping is
        ' then invoked on the window thread, so the form's completion handler runs as if a real
        ' ping had failed.
        Desktop.UI(app.main, Sub() GetType(Net.NetworkInformation.Ping).GetMethod("OnPingCompleted", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Vars.ping, {failed}))
        ' Exactly one entry in pingLost shows that a reply-less failure is counted once.
        Assert.Single(app.main.pingLost)
    End Sub

    ''' <summary>
    ''' Each press must round-trip through the server before StatusIs succeeds. The button states
    ''' show which moves are allowed from each status.
    ''' </summary>
    <Fact>
    Public Sub B1_StatusButtonsGoThroughTheServerAndAllowOnlyTheirMoves()
        ' This is a pause taken from not-ready. StatusIs waits for both Vars.Status and the
        ' "Pausa" label.
        Press(app.main.btPause)
        Assert.True(StatusIs(UserBase.Status.notready_pause, "Pausa"))
        ' Only the button of the status already held is disabled; every other status stays
        ' reachable.
        Assert.Equal({False, True, True, True, True}, {app.main.btPause.Enabled, app.main.btReady.Enabled, app.main.BtNotReady.Enabled, app.main.btBrieef.Enabled, app.main.btOutOW.Enabled})
        Press(app.main.btBrieef)
        Assert.True(StatusIs(UserBase.Status.notready_teambreak, "Formazione"))
        Press(app.main.btOutOW)
        Assert.True(StatusIs(UserBase.Status.notready_wrapup, "Fuori Postazione"))
        ' As with pause, the button of the current status is disabled once that status is taken.
        Assert.False(app.main.btOutOW.Enabled)
        Press(app.main.BtNotReady)
        Assert.True(StatusIs(UserBase.Status.notready_email, "Non Pronto"))
        Assert.True(app.main.btSearch.Enabled)
        ' The last four "notready" frames received for station 202 are taken in order: Reverse,
        ' Take(4), Reverse keeps the tail without reordering it. Their mode attachments are 4, 6,
        ' 7 and 3, which follow the presses above in turn: pause, Brieef, OutOW, NotReady.
        Assert.Equal({4, 6, 7, 3}, CallCentre.Host.Frames("202").Where(Function(f) f.data.event = "notready").Reverse.Take(4).Reverse.Select(Function(f) CInt(f.data.attach("mode"))))
        ' The label times the status.
        Assert.True(Desktop.Until(Function() app.main.lblStatus.Text Like "Non Pronto 00:0[1-9]"))
        ' The server's check is answered with a keepalive it can read, ending at its separator.
        Dim alive = Desktop.Sent("202").Where(Function(e) e = "keepalive").Count
        ' Every string raised through EvDataSending is queued here. A concurrent queue is used
        ' because the handler may run on a thread other than the test's.
        Dim written As New Concurrent.ConcurrentQueue(Of String)
        Dim sending As New DrariRen.SocketsEventsDelegates.EvDataSendingEventHandler(Sub(h, d) written.Enqueue(d))
        AddHandler Vars.Socket.EvDataSending, sending
        ' The host's check command for station 202 must make the desktop send a keepalive. Until
        ' waits for the count of keepalive events to exceed the count taken before.
        CallCentre.Host.Command("check 202")
        Assert.True(Desktop.Until(Function() Desktop.Sent("202").Where(Function(e) e = "keepalive").Count > alive))
        ' The handler is removed before the assertion, so sends from later tests are not queued.
        RemoveHandler Vars.Socket.EvDataSending, sending
        ' The written keepalive has to close its JSON and then end with the "-----" separator.
        ' This is the same separator that Receive appends after each frame it builds.
        Assert.EndsWith("}}-----", written.First(Function(d) d.Contains("keepalive")))

        ' A reservation locks the buttons and blinks the label until it ends.
        CallCentre.Host.Command("reserve 202")
        ' Until polls, so it succeeds on a tick when the blinking label shows exactly "Richiamo in
        ' corso" while Vars.reserved is set.
        Assert.True(Desktop.Until(Function() Vars.reserved AndAlso app.main.lblStatus.Text = "Richiamo in corso"))
        Assert.False(app.main.btReady.Enabled)
        CallCentre.Host.Command("unreserve 202")
        ' Ending the reservation clears Vars.reserved and enables the ready button again.
        Assert.True(Desktop.Until(Function() Not Vars.reserved AndAlso app.main.btReady.Enabled))
    End Sub

    ''' <summary>
    ''' Ready must fetch contact 1001 and build its fields from the template. The phone tool has to
    ''' appear as well.
    ''' </summary>
    <Fact>
    Public Sub B2_ReadyOpensTheNextContactFromItsTemplateWithThePhoneTool()
        ' Pressing Ready from not-ready makes the server deliver the next contact, and Vars.Status
        ' becomes ready_auto.
        Press(app.main.btReady)
        Assert.True(Opened("1001"))
        Assert.Equal(UserBase.Status.ready_auto, Vars.Status)
        Assert.Equal("Giulia", Desktop.Field("nome").Text)
        ' This template field is shown but disabled, so the agent cannot edit it.
        Assert.False(Desktop.Field("codice_fiscale").Enabled)
        Assert.Equal({"Mattina", "Pomeriggio", "Sera"}, DirectCast(Desktop.Field("fascia_oraria"), ListBox).Items.Cast(Of String))
        Assert.True(Desktop.Field("indirizzo").Text.StartsWith("Via Roma"))
        Assert.Equal(4, DirectCast(Desktop.Field("offerta"), ComboBox).Items.Count)
        Assert.Equal("2700", Desktop.Field("consumo_annuo").Text)
        Assert.Equal({"Mattina"}, DirectCast(Desktop.Field("fascia_contatto"), ListBox).Items.Cast(Of String))
        Assert.Equal(2, DirectCast(Desktop.Field("numbers"), numbers).cmbNumbers.Items.Count)
        Assert.Equal("Preferisce essere chiamata al mattino", Vars.frmContact.CmainBuilder1.Notes1.unotes.Single.note)
        ' The objection combo holds one item more than the three objections expected, hence the
        ' minus one.
        Assert.Equal(3, Vars.frmContact.CmainBuilder1.CmbObjection.Items.Count - 1)
        Assert.Equal(1001, CInt(Vars.current_call.contact_id))

        ' A status asked for while a contact is open waits for its closing.
        Press(app.main.btPause)
        ' Pause is not applied while a contact is open. Instead a message form naming PAUSA
        ' appears, and the status stays ready_auto until the contact closes (B4 checks that the
        ' pause is taken then).
        Assert.True(Desktop.Until(Function() Vars.messageStatusreserved IsNot Nothing AndAlso Vars.messageStatusreserved.Label1.Text.Contains("PAUSA")))
        ' At this point the reserved status reads as UserBase.Status.die. B4 later expects it to
        ' be NONE once the pause has been taken.
        Assert.Equal(UserBase.Status.die, Vars.reservedStatus)
        Assert.Equal(UserBase.Status.ready_auto, Vars.Status)
    End Sub

    ''' <summary>
    ''' Works on the phone tool of the contact that is open, which B2 leaves as 1001. The call goes
    ''' from dial through park, recording and hang-up.
    ''' </summary>
    <Fact>
    Public Sub B3_TheContactIsDialledParkedRecordedAndHungUpFromThePhoneTool()
        Dim tool = Vars.pht
        Desktop.Act(tool, Sub() tool.btDial.PerformClick())
        Assert.True(Desktop.Until(Function() Vars.Status = UserBase.Status.TALKING AndAlso tool.btHang.Enabled))
        ' The last Dial frame the host received for station 202 must carry the contact's number as
        ' its number attachment.
        Dim dial = CallCentre.Host.Frames("202").Last(Function(f) f.data.event = "Dial")
        Assert.Equal("0612340001", CStr(dial.data.attach("number")))

        Desktop.Act(tool, Sub() tool.btPark.PerformClick())
        ' While the call is parked, recording is disabled. Unparking restores the recording
        ' button.
        Assert.True(Desktop.Until(Function() Vars.callparked AndAlso Not tool.btRec.Enabled))
        Desktop.Act(tool, Sub() tool.btPark.PerformClick())
        Assert.True(Desktop.Until(Function() Not Vars.callparked AndAlso tool.btRec.Enabled))
        Desktop.Act(tool, Sub() tool.btRec.PerformClick())
        ' The first recording click sets both callrecording and callrecorded. The second click
        ' only has to clear callrecording.
        Assert.True(Desktop.Until(Function() Vars.callrecording AndAlso Vars.callrecorded))
        Desktop.Act(tool, Sub() tool.btRec.PerformClick())
        Assert.True(Desktop.Until(Function() Not Vars.callrecording))

        Desktop.Act(tool, Sub() tool.btHang.PerformClick())
        ' After hang-up, the call's state becomes "Collegata" and the agent moves to
        ' wrapup_manual, waiting for an outcome.
        Assert.True(Desktop.Until(Function() Vars.current_call.stato = "Collegata" AndAlso Vars.Status = UserBase.Status.wrapup_manual))
        ' The last five events sent by 202, with "notready" events excluded, must be in this
        ' order. RecordCall appears twice, once for starting and once for stopping.
        Assert.Equal({"ParkCall", "UnParkCall", "RecordCall", "RecordCall", "hangup"}, Desktop.Sent("202").Where(Function(e) e <> "notready").Reverse.Take(5).Reverse)
    End Sub

    ''' <summary>
    ''' Edits notes, numbers and fields of contact 1001, sets a personal recall and saves. It then
    ''' checks the stored XML, the recalls list and the reserved pause.
    ''' </summary>
    <Fact>
    Public Sub B4_AnOutcomeWithNotesNumbersAndAPersonalRecallIsSavedAndTheReservedStatusFollows()
        Dim builder = Vars.frmContact.CmainBuilder1
        ' Notes: one added and deleted again, the old one edited.
        Desktop.Act(builder, Sub() builder.Notes1.btAddNote.PerformClick())
        ' Desktop.Type answers the input box with this title, entering the new note text.
        Desktop.Type("Inserisci nuova nota", "Richiamare domani")
        ' The count of two is the note that came with the contact plus the new one.
        Assert.True(Desktop.Until(Function() builder.Notes1.unotes.Count = 2))
        Desktop.UI(builder, Sub()
                                Dim grid = builder.Notes1.DataGridView1
                                ' The new note is selected and deleted, and the old note's cell is
                                ' then edited. The deleted note stays in unotes with its deleted
                                ' flag set, while the edited one is flagged modified.
                                grid.Rows(1).Selected = True
                                builder.Notes1.btDeleteNote.PerformClick()
                                grid.Rows(0).Cells("note").Value = "Preferisce essere chiamata alle 9"
                            End Sub)
        Assert.True(builder.Notes1.unotes(1).deleted)
        Assert.True(builder.Notes1.unotes(0).modified)
        ' A new number and edited fields.
        Dim numbers = DirectCast(Desktop.Field("numbers"), numbers)
        ' Add-number opens an input box, which Desktop.Type answers.
        Desktop.Act(numbers, Sub() numbers.btAdd.PerformClick())
        Desktop.Type("Inserisci il nuovo numero", "3339998887")
        ' The window's thread may run the next clicks before the input box returns: the number is kept first.
        Assert.True(Desktop.Until(Function() numbers.NumberAdded.Contains("3339998887")))
        ' The selected entry shows the number with a "0039" prefix, so "3339998887" becomes
        ' "00393339998887".
        Assert.Equal("00393339998887", DirectCast(numbers.cmbNumbers.SelectedItem, Label).Text)
        Desktop.UI(builder, Sub()
                                Desktop.Field("cognome").Text = "Neri Bianchi"
                                DirectCast(Desktop.Field("offerta"), ComboBox).SelectedIndex = 2
                            End Sub)

        ' An outcome schedules its recall from the campaign's call treatments; a personal recall one day later.
        Desktop.UI(builder, Sub() builder.esito_40.Checked = True)
        ' The recall is set between 14 and 16 minutes from now. The range allows for the time the
        ' check itself takes.
        Assert.InRange(builder.schedule.Value, Now.AddMinutes(14), Now.AddMinutes(16))
        Desktop.UI(builder, Sub()
                                builder.esito_richiamo.Checked = True
                                builder.chkPersonal.Checked = True
                            End Sub)
        ' Choosing esito_richiamo clears esito_40, so only one outcome is ever checked.
        Assert.False(builder.esito_40.Checked)
        ' A personal recall is scheduled up to one day ahead, at most two minutes earlier than now
        ' plus one day.
        Assert.InRange(builder.schedule.Value, Now.AddDays(1).AddMinutes(-2), Now.AddDays(1))

        ' This count of sent events is also used below to skip the host's frames for 202. Only
        ' what follows the save is inspected.
        Dim before = Desktop.Sent("202").Count
        Desktop.Act(builder, Sub() builder.btSave.PerformClick())
        ' Saving either closes the form or replaces its contact, so either condition ends the
        ' wait.
        Assert.True(Desktop.Until(Function() Vars.frmContact Is Nothing OrElse Vars.frmContact.CmainBuilder1.ContactID <> "1001"))
        ' The stored contact must carry the outcome "-15", scheduled_op "101", enabled "1", the
        ' edited surname and offer, and the new number.
        Dim saved = Desktop.Stored("1001")
        Assert.Equal("-15", saved.<esito>.Value)
        Assert.Equal("101", saved.@scheduled_op)
        Assert.Equal("1", saved.@enabled)
        Assert.Equal("Neri Bianchi", saved.<cognome>.Value)
        Assert.Equal("2", saved.<offerta>.Value)
        Assert.Contains("3339998887", saved.<numbers>.<number>.Select(Function(n) n.Value))
        ' Only the edited note is stored. The deleted note is left out, not saved with a flag.
        Assert.Equal({"Preferisce essere chiamata alle 9"}, saved.Elements("notes").Select(Function(n) n.<note>.Value))
        ' The recalls list is reloaded with it. Closing the contact takes the reserved pause, and it stands.
        Assert.True(Desktop.Until(Function() Vars.Frecalls.dgvRecalls.Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells("idcontatto").Value) = "1001")))
        ' Closing the contact applies the pause reserved in B2.
        Assert.True(StatusIs(UserBase.Status.notready_pause, "Pausa"))
        ' No "ready" is sent after the save, so the reserved pause replaces the return to ready.
        Assert.DoesNotContain("ready", Desktop.Sent("202").Skip(before))
        ' The first "notready" frame after the save whose mode is not 5 carries mode 4, the same
        ' mode the pause press sent in B1.
        Assert.Equal(4, CInt(CallCentre.Host.Frames("202").Skip(before).First(Function(f) f.data.event = "notready" AndAlso CInt(f.data.attach("mode")) <> 5).data.attach("mode")))
        ' Once the pause has been taken, the reserved status is reset to NONE.
        Assert.Equal(UserBase.Status.NONE, Vars.reservedStatus)

        ' Reopened while the service is out of reach, the recalls window stays, and so does the list.
        Desktop.UI(Vars.Frecalls, Sub() Vars.Frecalls.Close())
        ' The host's private static soap field is read through reflection and the server is
        ' closed, so the recalls request fails.
        Dim soap = GetType(CallCentre.Host).GetField("soap", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
        Dim server = soap.GetValue(Nothing)
        server.Close()
        Press(app.main.btRecalls)
        ' A fixed wait is used because nothing observable changes while the request fails.
        Threading.Thread.Sleep(2000)
        ' A fresh server is created through its nonpublic constructor (the True argument) and
        ' stored back, so later tests reach the service again.
        soap.SetValue(Nothing, Activator.CreateInstance(server.GetType, True))
        ' After the failed reload, the recalls window is still open and the list still holds 1001.
        Assert.NotNull(Vars.Frecalls)
        Assert.Contains(Vars.recallist, Function(r) r.contact_id = "1001")
    End Sub

    ''' <summary>
    ''' Opens contact 1002 by Ready, dials a busy number, saves a KO outcome with an objection, and
    ''' then closes the next contact unsaved.
    ''' </summary>
    <Fact>
    Public Sub B5_AKoKeepsItsObjectionAndClosingUnsavedUnlocksTheContact()
        Press(app.main.btReady)
        Assert.True(Opened("1002"))
        Dim builder = Vars.frmContact.CmainBuilder1
        ' An outcome is saved after the call: this one is busy.
        Assert.False(builder.btSave.Enabled)
        Desktop.Act(Vars.pht, Sub() Vars.pht.btDial.PerformClick())
        ' Desktop.Answer returns the text of the "Risultato" box and presses Cancel. Save is
        ' enabled afterwards.
        Assert.Equal("Utente Occupato", Desktop.Answer("Risultato", "Cancel"))
        Assert.True(Desktop.Until(Function() builder.btSave.Enabled))
        Desktop.UI(builder, Sub()
                                builder.esito_80.Checked = True
                                ' esito_80 with objection index 2 hides the schedule. The save
                                ' stores the outcome "80", the objection "2" and enabled "0".
                                builder.CmbObjection.SelectedIndex = 2
                            End Sub)
        Assert.False(builder.schedule.Visible)
        Desktop.Act(builder, Sub() builder.btSave.PerformClick())
        ' The save completes asynchronously, so the stored outcome is polled.
        Assert.True(Desktop.Until(Function() Desktop.Stored("1002").<esito>.Value = "80"))
        Assert.Equal("2", Desktop.Stored("1002").<obiezione>.Value)
        Assert.Equal("0", Desktop.Stored("1002").@enabled)

        ' Still ready: the next contact comes; closed unsaved, it is unlocked and the reserved not-ready is taken.
        Assert.True(Opened("1003"))
        ' The open contact is locked in the store with "101" while it is shown.
        Assert.Equal("101", Desktop.Stored("1003").@locked)
        ' Not-ready pressed while a contact is open is only reserved, as inatt.
        Press(app.main.BtNotReady)
        Assert.True(Desktop.Until(Function() Vars.reservedStatus = UserBase.Status.inatt))
        Desktop.Act(Vars.frmContact, Sub() Vars.frmContact.Close())
        ' Closing asks for confirmation. Yes closes the form without saving.
        Assert.Equal("Chiudere il contatto senza salvarlo ? ", Desktop.Answer("Contatto non salvato", "Yes"))
        Assert.True(Desktop.Until(Function() Vars.frmContact Is Nothing))
        ' Closing unsaved removes the lock attribute.
        Assert.Null(Desktop.Stored("1003").@locked)
        ' The reserved inatt is taken as notready_email, shown as "Non Pronto".
        Assert.True(StatusIs(UserBase.Status.notready_email, "Non Pronto"))
    End Sub

    ''' <summary>
    ''' Clears the pad and clicks the keypad button whose Tag matches each character in turn. First
    ''' throws if a character has no button. bthang then starts the call, the same button that ends
    ''' it in B6.
    ''' </summary>
    Private Sub Dial(number As String)
        Dim pad = Vars.Phone.Phone1
        Desktop.UI(pad, Sub()
                            pad.TextBox1.Text = ""
                            For Each digit In number
                                pad.TableLayoutPanel1.Controls.OfType(Of Button).First(Function(b) CStr(b.Tag) = digit).PerformClick()
                            Next
                        End Sub)
        Desktop.Act(pad, Sub() pad.bthang.PerformClick())
    End Sub

    ''' <summary>
    ''' Hands the desktop a chunk as its socket reads it: the text before, then a frame of the event.
    ''' </summary>
    Private Sub Receive(before As String, ev As String, attach As Object)
        ' Builds a Comet message on channel "/chat/202" with the given event and attachment and
        ' serializes it with Newtonsoft. The text is prefixed with before and followed by the
        ' "-----" separator, then passed straight to mSocket.EvDataRecieved as one read from the
        ' socket's client.
        Dim frame = Newtonsoft.Json.JsonConvert.SerializeObject(New DrariRen.Comet.Message With {.channel = "/chat/202", .data = New DrariRen.Comet.DataStructure With {.event = ev, .attach = attach}})
        Desktop.Act(app.main, Sub() mSocket.EvDataRecieved(Vars.Socket.Client, before & frame & "-----"))
    End Sub

    ''' <summary>
    ''' Runs the phone window through the results the host returns for each number, a busy result on
    ''' the Dial itself, DTMF and hang-up.
    ''' </summary>
    <Fact>
    Public Sub B6_ThePhoneWindowDialsShowsEachResultRedialsSendsDtmfAndHangsUp()
        Dim before = CallCentre.Host.Frames("202").Count
        Press(app.main.btPhone)
        Assert.True(Desktop.Until(Function() Vars.Phone IsNot Nothing AndAlso Vars.Phone.Visible))
        ' Enter with no number dials nothing.
        Dim pad = Vars.Phone.Phone1
        ' ProcessDialogKey is protected, so Enter is sent through reflection. With an empty box
        ' the status must not become Dialing.
        Desktop.UI(pad, Sub() pad.GetType.GetMethod("ProcessDialogKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(pad, {Keys.Enter}))
        Assert.NotEqual(UserBase.Status.Dialing, Vars.Status)
        ' The agent's hang-up of the connected call is still remembered: the first unanswered call shows nothing.
        Dial("0601123456")
        ' The first unanswered call shows no box. It only sets "Nessuna Risposta" and clears
        ' hangrequest.
        Assert.True(Desktop.Until(Function() Vars.current_call.stato = "Nessuna Risposta" AndAlso Not Vars.hangrequest))
        Dial("0601123456")
        ' Retry redials the same number and its result box appears again, and Cancel stops. For
        ' 0600123456 this leaves exactly two Dial frames.
        Assert.Equal("Nessuna risposta", Desktop.Answer("Risultato", "Retry"))
        Assert.Equal("Nessuna risposta", Desktop.Answer("Risultato", "Cancel"))
        Dial("0600123456")
        Assert.Equal("Utente Occupato", Desktop.Answer("Risultato", "Retry"))
        Assert.Equal("Utente Occupato", Desktop.Answer("Risultato", "Cancel"))
        Assert.Equal(2, CallCentre.Host.Frames("202").Skip(before).Where(Function(f) f.data.event = "Dial").Count(Function(f) CStr(f.data.attach("number")) = "0600123456"))
        Dial("0699123456")
        ' This box is answered without naming a button, as is the blacklist one below.
        Assert.Equal("Numero inesistente", Desktop.Answer("Risultato"))
        Dial("0666666666")
        Assert.Equal("Numero BLACKLIST !", Desktop.Answer("Risultato"))
        ' A blacklisted number also sets the call's state to "BlackList".
        Assert.Equal("BlackList", Vars.current_call.stato)
        ' A busy result may also answer the Dial itself.
        Receive("", "Dial", New DrariRen.Comet.AttachCall With {.esito = 302, .callid = "C-busy"})
        Assert.Equal("Utente Occupato", Desktop.Answer("Risultato", "Cancel"))

        Dial("0612345678")
        Assert.True(Desktop.Until(Function() Vars.Status = UserBase.Status.TALKING))
        ' Only digits are tones: a letter typed in the box is not sent.
        Desktop.UI(pad, Sub() GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(pad.TextBox1, {New KeyPressEventArgs("a"c)}))
        Desktop.UI(pad, Sub() pad.Button5.PerformClick())
        Assert.True(Desktop.Until(Function() CallCentre.Host.Frames("202").Any(Function(f) f.data.event = "Dtmf" AndAlso CStr(f.data.attach("digit")) = "5")))
        Assert.Equal({"5"}, CallCentre.Host.Frames("202").Skip(before).Where(Function(f) f.data.event = "Dtmf").Select(Function(f) CStr(f.data.attach("digit"))))
        ' With the number cleared the call still hangs up from the button.
        Desktop.UI(pad, Sub() pad.TextBox1.Text = "")
        Assert.True(pad.bthang.Enabled)
        Desktop.Act(pad, Sub() pad.bthang.PerformClick())
        Assert.True(Desktop.Until(Function() Vars.Status = UserBase.Status.wrapup_manual AndAlso Vars.current_call.stato = "Collegata"))
        ' Ended, the call leaves no empty number to dial.
        Assert.True(Desktop.Until(Function() Not pad.bthang.Enabled))
        Desktop.UI(Vars.Phone, Sub() Vars.Phone.Close())
        ' Closing the phone window returns the agent to "Non Pronto".
        Assert.True(StatusIs(UserBase.Status.notready_email, "Non Pronto"))
    End Sub

    ''' <summary>
    ''' Searches by id, then by phone within a campaign. It also checks that a following contact of
    ''' the same template starts clean.
    ''' </summary>
    <Fact>
    Public Sub B7_SearchFindsAContactByIdOrByPhone()
        Press(app.main.btSearch)
        Dim search = Desktop.Find(Of Search)()
        Desktop.UI(search, Sub() search.TextBox1.Text = "9999")
        Desktop.Act(search, Sub() search.Button1.PerformClick())
        ' An unknown id only shows "Contatto non trovato".
        Assert.Equal("Contatto non trovato", Desktop.Answer("Velrirex"))
        Desktop.UI(search, Sub() search.TextBox1.Text = "1004")
        Desktop.Act(search, Sub() search.Button1.PerformClick())
        Assert.True(Opened("1004"))
        ' A contact opened by search is manual, and the status becomes ready_manual.
        Assert.True(Vars.frmContact.CmainBuilder1.IsManual)
        Assert.True(StatusIs(UserBase.Status.ready_manual, "Pronto (Manuale)"))
        ' The next contact of the same template starts from empty fields and numbers; its recall at 10:58 shows 11:00.
        Dim numbers = DirectCast(Desktop.Field("numbers"), numbers)
        Desktop.Act(numbers, Sub() numbers.btAdd.PerformClick())
        Desktop.Type("Inserisci il nuovo numero", "3339998887")
        Assert.True(Desktop.Until(Function() numbers.NumberAdded.Contains("3339998887")))
        Desktop.UI(numbers, Sub() Desktop.Field("note_campagna").Text = "Solo luce")
        ' The host's data is changed under Host.Lock, since the host reads the same XML. Contact
        ' 1005 gets a recall at 10:58, and the check below expects 11 and 00 in the hour and
        ' minute combos.
        SyncLock CallCentre.Host.Lock
            CallCentre.Host.Data.Root.Element("contacts").Elements("contact").Single(Function(c) c.<contact_id>.Value = "1005").SetElementValue("schedule", "2030-01-15 10:58:00")
        End SyncLock
        CallCentre.Host.Command("incoming 202 1005")
        Assert.True(Opened("1005"))
        Dim builder = Vars.frmContact.CmainBuilder1
        ' The assertions run inside Desktop.UI so that the controls are read on the builder's
        ' thread.
        Desktop.UI(builder, Sub()
                                Assert.Equal("", Desktop.Field("note_campagna").Text)
                                Assert.Empty(DirectCast(Desktop.Field("numbers"), numbers).NumberAdded)
                                Assert.Equal({"11", "00"}, {builder.cmbH.Text, builder.cmbM.Text})
                            End Sub)
        Desktop.Act(Vars.frmContact, Sub() Vars.frmContact.Close())
        ' Yes confirms closing unsaved, which returns the agent to "Non Pronto".
        Desktop.Answer("Contatto non salvato", "Yes")
        Assert.True(StatusIs(UserBase.Status.notready_email, "Non Pronto"))

        Press(app.main.btSearch)
        search = Desktop.Find(Of Search)()
        ' With no campaign chosen the phone search asks for one; then it opens the contact in the campaign chosen.
        Desktop.UI(search, Sub()
                               search.rbPhone.Checked = True
                               ' Clearing the campaign makes the phone search ask for one instead
                               ' of searching.
                               search.cmbCampaigns.SelectedIndex = -1
                               search.TextBox1.Text = "0612342001"
                           End Sub)
        Desktop.Act(search, Sub() search.Button1.PerformClick())
        Assert.Equal("Selezionare una campagna", Desktop.Answer("Velrirex"))
        ' The campaign at index 1 gives contact 2001 with campaign_id 2 and that template's
        ' fields.
        Desktop.UI(search, Sub() search.cmbCampaigns.SelectedIndex = 1)
        Desktop.Act(search, Sub() search.Button1.PerformClick())
        Assert.True(Opened("2001"))
        Assert.Equal(2, CInt(Vars.current_call.campaign_id))
        Assert.Equal("Bianchi Costruzioni spa", Desktop.Field("ragione_sociale").Text)
        Assert.Equal({"Edilizia"}, DirectCast(Desktop.Field("settore"), ListBox).Items.Cast(Of String))
        Assert.True(StatusIs(UserBase.Status.ready_manual, "Pronto (Manuale)"))
        Desktop.Act(Vars.frmContact, Sub() Vars.frmContact.Close())
        Desktop.Answer("Contatto non salvato", "Yes")
        Assert.True(StatusIs(UserBase.Status.notready_email, "Non Pronto"))
    End Sub

    ''' <summary>
    ''' Lists the calls of a chosen date and opens rows by clicking them.
    ''' </summary>
    <Fact>
    Public Sub B8_LastCallsOfADateReopenTheirContactOrDialAnUnknownNumber()
        ' No other contact may come while the agent reopens one from the list.
        SyncLock CallCentre.Host.Lock
            ' Every contact is disabled under Host.Lock, so the server sends no contact while one
            ' is reopened.
            For Each c In CallCentre.Host.Data.Root.Element("contacts").Elements("contact")
                c.SetAttributeValue("enabled", "0")
            Next
        End SyncLock
        Press(app.main.btlastcalls)
        Dim calls = Desktop.Find(Of frmLastCalls)()
        ' The window first lists today's calls.
        Assert.True(Desktop.Until(Function() calls.DataGridView1.DataSource IsNot Nothing))
        ' Changing the date reloads the grid. Until waits until all rows carry that date and there
        ' are two of them.
        Desktop.UI(calls, Sub() calls.DateTimePicker1.Value = New Date(2024, 5, 20))
        Assert.True(Desktop.Until(Function() calls.DataGridView1.Rows.Cast(Of DataGridViewRow).All(Function(r) CDate(r.Cells(2).Value).Date = New Date(2024, 5, 20)) AndAlso calls.DataGridView1.Rows.Count = 2))
        ' row returns the grid index of the single row whose first cell equals id. Single throws
        ' when there is none or more than one.
        Dim row = Function(id As String) calls.DataGridView1.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = id).Index

        ' OnCellClick is protected, so a click on column 0 of the row is raised through
        ' reflection.
        Dim click = Sub(id As String) Desktop.Act(calls, Sub() GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(calls.DataGridView1, {New DataGridViewCellEventArgs(0, row(id))}))
        ' The "N/A" row has no contact, so it opens the phone window with its number filled in.
        click("N/A")
        Assert.True(Desktop.Until(Function() Vars.Phone IsNot Nothing AndAlso Vars.Phone.Phone1.TextBox1.Text = "0612349999"))
        Desktop.UI(Vars.Phone, Sub() Vars.Phone.Close())

        ' A row with an id reopens that contact in its own campaign, with the call's number set
        ' from the list.
        click("1007")
        Assert.True(Opened("1007"))
        Assert.Equal(1, CInt(Vars.current_call.campaign_id))
        Assert.Equal("0612340007", Vars.current_call.telnum)
        Assert.Equal("Franco", Desktop.Field("nome").Text)
        Desktop.Act(Vars.frmContact, Sub() Vars.frmContact.Close())
        Desktop.Answer("Contatto non salvato", "Yes")
        Assert.True(Desktop.Until(Function() Vars.frmContact Is Nothing))
    End Sub

    ''' <summary>
    ''' Shows server messages, skips a split frame tail, and signs in again after a forced logout.
    ''' </summary>
    <Fact>
    Public Sub B9_ServerMessagesAreShownAndAForcedLogoutSignsInAgain()
        ' The host's message command must open a message form with its text.
        CallCentre.Host.Command("message 202 Riunione alle 15")
        Assert.True(Desktop.Until(Function() Application.OpenForms.OfType(Of message).Any(Function(m) m.Label1.Text = "Riunione alle 15")))
        Dim shown = Application.OpenForms.OfType(Of message).First(Function(m) m.Label1.Text = "Riunione alle 15")
        Desktop.UI(shown, Sub() shown.Close())
        ' The tail of a frame split across two reads is skipped, and the frames after it are handled.
        Receive("text"":""Riunione alle 15""}}}-----", "Message", New DrariRen.Comet.AttachMessage With {.mode = DrariRen.Comet.messasgeMode.popup, .text = "Riunione rinviata"})
        Assert.True(Desktop.Until(Function() Application.OpenForms.OfType(Of message).Any(Function(m) m.Label1.Text = "Riunione rinviata")))
        shown = Application.OpenForms.OfType(Of message).First(Function(m) m.Label1.Text = "Riunione rinviata")
        Desktop.UI(shown, Sub() shown.Close())

        ' After the forced logout, SignIn fills in the login. The licence box and the VaxVoipDll
        ' box are dismissed, and a Login must then be sent after the last Run.
        CallCentre.Host.Command("logout 202")
        Desktop.SignIn("mario", "mario1", "202")
        Assert.Equal("Invalid licence", Desktop.Answer(""))
        Desktop.Answer("VaxVoipDll")
        Assert.True(Desktop.Until(Function() Vars.Autenticated AndAlso Desktop.Sent("202").LastIndexOf("Login") > Desktop.Sent("202").LastIndexOf("Run")))
    End Sub
End Class
