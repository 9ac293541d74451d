' Main MDI window of an agent desktop that drives a VoIP engine (Vax) and a status channel
' (mSocket), and keeps the agent's status, audio devices and helper windows in step with them. On
' load it downloads a Base64 configuration, decrypts it with AES-CBC into configXmL, checks the
' audio devices and hooks the engine's phone events. On first show it runs the login dialog,
' starts the asynchronous contact load and opens the setup window, which stays open until both the
' phone registration and the template load have reported. Status changes from other threads come
' in through the Cross* methods, which BeginInvoke onto the UI thread, where SetStatus enables the
' allowed buttons and tmrStatus keeps the elapsed-time label current. Recalls and last calls are
' fetched through BarSvc on foreground worker threads and handed back the same way, and each
' helper window is kept in a shared variable that is created once and reset to Nothing by its
' FormClosed handler.
Imports System.ServiceModel
Imports DrariRen
Imports VaxVoipDll.Main
Imports System.Security.Cryptography
Imports System.Xml.Linq
Imports System.Net.NetworkInformation

Class main
    ''' <summary>
    ''' Turns the decrypted configuration bytes into text; main_Load assigns a fresh instance before
    ''' using it.
    ''' </summary>
    Private enc As New System.Text.UTF8Encoding()
    Dim encryptor As ICryptoTransform
    ''' <summary>
    ''' Built in main_Load from KEY_256 and IV_256 and used once to read the downloaded
    ''' configuration.
    ''' </summary>
    Dim decryptor As ICryptoTransform

    Private Sub main_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        isactive = True
    End Sub

    Private Sub main_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        isactive = False
    End Sub
    ''' <summary>
    ''' Set True by Activated and False by Deactivate, so it reflects whether this window has focus.
    ''' </summary>
    Friend Property isactive As Boolean
    Private Delegate Sub delegateBool(value As Boolean)

    Private Sub main_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If MsgBox("Vuoi veramente uscire dal sistema ?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), "Conferma Uscita") = MsgBoxResult.Yes Then
            ' Set before any teardown step runs.
            isclosing = True
            If Status = objects.UserBase.Status.TALKING Then
                Hang()
            End If
            mSocket.logout()
            Vax.Hang(0)
            My.Settings.Save()
            Vax.Uninitialize()

        Else
            ' Any answer other than Yes cancels the close and the window stays open.
            e.Cancel = True
        End If


    End Sub
    ''' <summary>
    ''' The delegates are built once as fields so each BeginInvoke can reuse them instead of
    ''' allocating a new one per call.
    ''' </summary>
    Private PtrDelegateDisableFsetup As New delegateSimple(AddressOf DDisableFsetup)
    Private ptrReset As New delegateBool(AddressOf DoReset)
    ''' <summary>
    ''' The configuration is downloaded, Base64-decoded and read through a CBC decrypt stream before
    ''' the Try below, so a failed download, bad Base64 or wrong key raises out of Load instead of
    ''' being logged.
    ''' </summary>
    Private Sub main_Load(sender As Object, e As EventArgs) Handles Me.Load
        AddHandler ping.PingCompleted, AddressOf OnPingCompleted
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Dim textContents As String
        Dim textd As String
        Dim wc As System.Net.WebClient
        Dim rm As RijndaelManaged
        rm = New RijndaelManaged()
        rm.Mode = CipherMode.CBC
        enc = New System.Text.UTF8Encoding
        ' RijndaelManaged uses PKCS7 padding by default, so the plaintext is never longer than the
        ' ciphertext.
        decryptor = rm.CreateDecryptor(KEY_256, IV_256)

        wc = New System.Net.WebClient
        textContents = wc.DownloadString(configurationserver0)
        Dim encryptedData As Byte()
        Dim memoryStream As System.IO.MemoryStream
        Dim textcode As Byte()
        textd = Nothing
        encryptedData = System.Convert.FromBase64String(textContents)
        memoryStream = New System.IO.MemoryStream(encryptedData)
        Dim csDecryptD As New CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read)
        Dim cdata As Integer
        ' ReDim with the ciphertext length gives Length+1 elements, e.g. 48 encrypted bytes give a
        ' 49-byte buffer, enough for the at most 47 padded-out plaintext bytes.
        ReDim textcode(encryptedData.Length)
        cdata = csDecryptD.Read(textcode, 0, textcode.Length)
        memoryStream.Close()
        csDecryptD.Close()
        ' Only the cdata bytes actually read are decoded, so the unused tail of the buffer is
        ' ignored.
        textd = enc.GetString(textcode, 0, cdata)
        configXmL = XElement.Parse(textd)
        ' Log output is pointed at flog before it is shown, so every later log line reaches that
        ' window.
        log_thread.delegateLoggerForm = AddressOf flog.write
        flog.Show()
        ' Any exception from the device check or engine wiring is logged at ERROR level with the
        ' tag START and does not stop the window from loading.
        Try
            Me.Width = 1280
            Me.Height = 1024
            ' Blocks behind a Retry/Cancel dialog until at least one input and one output device
            ' exist; Cancel ends the program.
            checkdevices()
            AddHandler Vax.OnPhoneEvent, AddressOf OnPhoneEvent
            ' mainform must be set before any Cross* method runs, because they BeginInvoke on it.
            mainform = Me
            applysettings()
            ' A new session id is made on each start; it is the key later passed to GetRecalls and
            ' GetLastCalls.
            sessionid = functions.randoms.GetGuid("-")
        Catch ex As Exception
            log_thread.LogConcentrator(New logs.LogStruct("START", ex.Message, logs.Level.ERROR))
        End Try
    End Sub

    ''' <summary>
    ''' Login runs only once, after the window is visible; cancelling the dialog ends the program.
    ''' </summary>
    Private Sub main_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not Autenticated Then
            Dim loginForm As New Login
            If loginForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The callback is registered before the load starts so its completion can mark the
                ' templates as loaded.
                conce.pload_contacts_objects_call_back = AddressOf pload_contacts_objects_call_back
                conce.load_async_contacts_objects()
                ' The setup window is closed later by DDisableFsetup, once both the phone and the
                ' templates have reported.
                fsetup.Show(Me)
                Autenticated = True
                create()
            Else
                End
            End If
        End If
        starting = False
    End Sub

    ''' <summary>
    ''' Dispatches engine events; LOGIN success moves the agent to not ready, REG_SUCCESS marks the
    ''' phone connected and restores the saved audio settings, and LOG forwards engine text to the
    ''' logger.
    ''' </summary>
    Private Sub OnPhoneEvent(ev As EVENTS, success As Boolean, nstatuscode As String, desc As String)
        Select Case ev
            Case VaxVoipDll.Main.EVENTS.LOGIN
                If success Then
                    If fsetup IsNot Nothing Then
                        fsetup.picPhone.Image = My.Resources.Accept_icon
                    End If
                    setnotready(Comet.Mode.notready_email)
                Else
                    ' A failed login only shows the error icon after authentication, so failures
                    ' before login leave the setup window unchanged.
                    If Autenticated Then
                        If fsetup IsNot Nothing Then
                            fsetup.picPhone.Image = My.Resources.Delete16
                        End If
                    End If
                End If
            ' REG_ATTEMPTS and REG_FAILURE are ignored.
            Case VaxVoipDll.Main.EVENTS.REG_ATTEMPTS
            Case VaxVoipDll.Main.EVENTS.REG_FAILURE
            Case VaxVoipDll.Main.EVENTS.REG_SUCCESS
                PhoneConnected = True
                If fsetup IsNot Nothing Then
                    fsetup.picPhoneRegistration.Image = My.Resources.Accept_icon
                End If
                ' Closes the setup window only if the templates have also loaded.
                DisableFsetup()
                ToolStrip1.Enabled = True
                SetStatus(objects.UserBase.Status.inatt)
                lblStatus.BackgroundImage = My.Resources.green600
                ' ImageIndex 5 marks boost on and 4 off, the same mapping the boost buttons use.
                If My.Settings.boostMic Then
                    btMicBoost.ImageIndex = 5
                Else
                    btMicBoost.ImageIndex = 4
                End If
                If My.Settings.boostSpk Then
                    btSpkBoost.ImageIndex = 5
                Else
                    btSpkBoost.ImageIndex = 4
                End If
                ' The saved boost and volume values go both to the controls and to the engine, so
                ' the sliders match what the engine plays.
                Vax.SetMicBoost(My.Settings.boostMic)
                Vax.SetSpkBoost(My.Settings.boostSpk)
                micvolume.Value = My.Settings.MicVolume
                spkvolume.Value = My.Settings.SpkVolume
                Vax.SetMicVolume(My.Settings.MicVolume)
                Vax.SetSpkVolume(My.Settings.SpkVolume)
            Case VaxVoipDll.Main.EVENTS.INCOMINGCALL
                Vax.AcceptCall(0, nstatuscode, 0, 0)
            Case VaxVoipDll.Main.EVENTS.STATUS_LOCKDOWN
                ' The engine is down: after a new login the setup window waits for the phone again.
                PhoneConnected = False
                lblStatus.BackgroundImage = My.Resources.red600
                ToolStrip1.Enabled = False
            Case VaxVoipDll.Main.EVENTS.LOG
                log_thread.LogConcentrator(New logs.LogStruct("vax", nstatuscode, Logs.Level.DEBUG))
        End Select
    End Sub

    ''' <summary>
    ''' While a contact window is visible the request is only stored in reservedStatus with a
    ''' reminder; otherwise it goes straight to mSocket, and the other status buttons follow the
    ''' same rule with their own codes.
    ''' </summary>
    Private Sub btReady_Click(sender As Object, e As EventArgs) Handles btReady.Click
        Velrirex.oldStatusIsAuto = True
        If frmContact IsNot Nothing AndAlso frmContact.Visible Then
            createFormStatusReserved("Ricordati che andrai effettivamente in PRONTO solo alla chiusura del contatto")

            ' Ready maps to autgo when reserved and to ready_auto when sent directly.
            reservedStatus = objects.UserBase.Status.autgo
        Else
            mSocket.setready(Comet.Mode.ready_auto)
        End If
    End Sub

    Private Sub BtNotReady_Click(sender As Object, e As EventArgs) Handles BtNotReady.Click
        If frmContact IsNot Nothing AndAlso frmContact.Visible Then
            ' Not ready maps to inatt when reserved and to notready_email when sent directly.
            reservedStatus = objects.UserBase.Status.inatt
            createFormStatusReserved("Ricordati che andrai effettivamente in NON PRONTO solo alla chiusura del contatto")
        Else
            mSocket.setnotready(Comet.Mode.notready_email)
        End If


    End Sub
    Private Sub btPause_Click(sender As Object, e As EventArgs) Handles btPause.Click
        If frmContact IsNot Nothing AndAlso frmContact.Visible Then
            ' Pause maps to die when reserved and to notready_pause when sent directly.
            reservedStatus = objects.UserBase.Status.die
            createFormStatusReserved("Ricordati che andrai effettivamente in PAUSA solo alla chiusura del contatto")
        Else
            mSocket.setnotready(Comet.Mode.notready_pause)
        End If

    End Sub
    Private Sub btBrieef_Click(sender As Object, e As EventArgs) Handles btBrieef.Click
        If frmContact IsNot Nothing AndAlso frmContact.Visible Then
            ' Training maps to fmtm when reserved and to notready_teambreak when sent directly.
            reservedStatus = objects.UserBase.Status.fmtm
            createFormStatusReserved("Ricordati che andrai effettivamente in FORMAZIONE solo alla chiusura del contatto")
        Else
            mSocket.setnotready(Comet.Mode.notready_teambreak)
        End If


    End Sub

    Private Sub btOutOW_Click(sender As Object, e As EventArgs) Handles btOutOW.Click
        If frmContact IsNot Nothing AndAlso frmContact.Visible Then
            ' Out of station maps to brea when reserved and to notready_wrapup when sent directly.
            reservedStatus = objects.UserBase.Status.brea
            createFormStatusReserved("Ricordati che andrai effettivamente in FUORI POSTAZIONE solo alla chiusura del contatto")
        Else
            mSocket.setnotready(Comet.Mode.notready_wrapup)
        End If

    End Sub

    ''' <summary>
    ''' Reuses one reminder window: it is created only while the shared variable is Nothing, and
    ''' each call just replaces the text, so the latest message wins.
    ''' </summary>
    Private Sub createFormStatusReserved(ByVal message As String)
        If Velrirex.messageStatusreserved Is Nothing Then
            messageStatusreserved = New Velrirex.message
            AddHandler Velrirex.messageStatusreserved.FormClosed, AddressOf Me.messageStatusreserved_closed
            messageStatusreserved.MdiParent = Me
            messageStatusreserved.StartPosition = FormStartPosition.CenterScreen
        End If
        Velrirex.messageStatusreserved.Label1.Text = message
        Velrirex.messageStatusreserved.BringToFront()
        Velrirex.messageStatusreserved.Show()
    End Sub
    ''' <summary>
    ''' Goes through Close so the FormClosing confirmation and teardown run.
    ''' </summary>
    Private Sub btLogout_Click(sender As Object, e As EventArgs) Handles btLogout.Click
        Close()
    End Sub

    Private Sub btStats_Click(sender As Object, e As EventArgs) Handles btStats.Click
        MsgBox("In fase di sviluppo")
    End Sub

    ''' <summary>
    ''' Unhooks, disposes and clears the shared variable so the next reminder builds a new window;
    ''' the other helper windows follow the same close pattern.
    ''' </summary>
    Private Sub messageStatusreserved_closed(sender As Object, e As System.EventArgs)

        RemoveHandler Velrirex.messageStatusreserved.FormClosed, AddressOf Me.messageStatusreserved_closed
        Velrirex.messageStatusreserved.Dispose()
        Velrirex.messageStatusreserved = Nothing
    End Sub

    ''' <summary>
    ''' Only one dialer can exist; its Dial and Dtmf events go straight to mSocket, the button stays
    ''' disabled while it is open, and any open phone tool is closed because the two are not shown
    ''' together.
    ''' </summary>
    Friend Sub btPhone_Click(sender As Object, e As EventArgs) Handles btPhone.Click
        If Vars.Phone Is Nothing Then
            Vars.Phone = New thephone()
            AddHandler Vars.Phone.FormClosed, AddressOf Me.phone_Closed
            AddHandler Vars.Phone.phone1.Dial, AddressOf mSocket.Dial
            AddHandler Vars.Phone.phone1.Dtmf, AddressOf mSocket.Dtmf
            Vars.Phone.MdiParent = Me
            Vars.Phone.Show()
            btPhone.Enabled = False
            If pht IsNot Nothing Then
                pht.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' After cleanup, a contact in progress gets a PhoneTool in its place; otherwise the agent is
    ''' moved back to not ready if not already there.
    ''' </summary>
    Private Sub phone_Closed(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler Vars.Phone.FormClosed, AddressOf Me.phone_Closed
        RemoveHandler Vars.Phone.phone1.Dial, AddressOf mSocket.Dial
        RemoveHandler Vars.Phone.phone1.Dtmf, AddressOf mSocket.Dtmf
        Vars.Phone.Dispose()
        Vars.Phone = Nothing
        btPhone.Enabled = True
        If frmContact IsNot Nothing AndAlso pht Is Nothing Then
            pht = New PhoneTool
            AddHandler Velrirex.pht.FormClosed, AddressOf mSocket.PhoneTool_closed
            AddHandler Velrirex.pht.FormClosing, AddressOf mSocket.PhoneTool_closing
            ' The saved position is applied first and replaced when phoneToolx is -1, meaning none
            ' was saved: with a 1280-wide window and a 300-wide tool it lands at x 930, y 80.
            Velrirex.pht.Location = New Point(My.Settings.phoneToolx, My.Settings.phoneTooly)
            If My.Settings.phoneToolx = -1 Then
                Velrirex.pht.Location = New Point(mainform.Width - pht.Width - 50, 80)
            End If
            Velrirex.pht.Show()

        Else
            ' Skipped when Status is already inatt, so closing the dialer then sends no status
            ' change.
            If Status <> objects.UserBase.Status.inatt Then
                setnotready(Comet.Mode.notready_email)
                CrossSetStatus(objects.UserBase.Status.inatt)
                reloadLastCalls()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only one settings window at a time; the button does nothing while it is open.
    ''' </summary>
    Private Sub btSettings_Click(sender As Object, e As EventArgs) Handles btSettings.Click
        If usettings Is Nothing Then
            usettings = New usersettings
            AddHandler Velrirex.usettings.FormClosed, AddressOf Me.usettings_closed
            usettings.MdiParent = Me
            usettings.Show()
        End If
    End Sub
    Private Sub usettings_closed(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler Velrirex.usettings.FormClosed, AddressOf Me.usettings_closed
        usettings.Dispose()
        usettings = Nothing
    End Sub

    Private Sub pload_contacts_objects_call_back()
        ' once calls back from its own thread: the setup window is touched on this window's thread.
        If InvokeRequired Then
            BeginInvoke(New delegateSimple(AddressOf pload_contacts_objects_call_back))
            Exit Sub
        End If
        ' Nothing here means the setup window has already been closed, so there is nothing left to
        ' mark.
        If fsetup Is Nothing Then
            Exit Sub
        End If
        fsetup.picTemplates.Image = My.Resources.Accept_icon
        TemplateGot = True
        DisableFsetup()
    End Sub

    Private Delegate Sub delegateSimple()

    ''' <summary>
    ''' Called both from REG_SUCCESS and from the template callback; only the second of the two to
    ''' arrive finds both flags set and closes the setup window, queued to run after the current
    ''' handler returns.
    ''' </summary>
    Private Sub DisableFsetup()
        If PhoneConnected AndAlso TemplateGot Then
            Me.BeginInvoke(PtrDelegateDisableFsetup)
        End If
    End Sub

    ''' <summary>
    ''' After the setup window goes, the recalls window is opened (the click handler does nothing if
    ''' it is already open) and last calls are reloaded, which does nothing unless that window is
    ''' open.
    ''' </summary>
    Private Sub DDisableFsetup()
        If fsetup IsNot Nothing Then
            fsetup.Close()
            fsetup.Dispose()
            fsetup = Nothing
        End If
        btRecalls_Click(Nothing, Nothing)
        reloadLastCalls()
    End Sub
    ''' <summary>
    ''' Queues DoReset on the UI thread with dologin boxed in a one-element array; if queuing
    ''' throws, the exception is discarded and no reset happens.
    ''' </summary>
    Public Sub Reset(Optional ByVal dologin As Boolean = True)
        Try
            Dim arg(0) As Object
            arg(0) = dologin
            Me.BeginInvoke(ptrReset, arg)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Tears down the setup window and the status channel; with dologin a new session and login
    ''' follow, and cancelling that login ends the program, while without it only create runs again.
    ''' </summary>
    Private Sub DoReset(ByVal dologin As Boolean)
        If fsetup IsNot Nothing Then
            fsetup.Close()
            fsetup.Dispose()
            fsetup = Nothing
        End If
        mSocket.destroy()
        If dologin Then
            ' A new session id and an empty campaign list make sure nothing from the previous
            ' session is reused.
            sessionid = functions.randoms.GetGuid("-")
            availablecampaigns.Clear()
            conce.load_async_contacts_objects()
            Dim loginForm As New Login
            If loginForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                conce.pload_contacts_objects_call_back = AddressOf pload_contacts_objects_call_back
                conce.load_async_contacts_objects()
                ' A new setup window is built here because any earlier one was disposed and set to
                ' Nothing above.
                fsetup = New frmsetup()
                fsetup.Show(Me)
                Autenticated = True
                create()
            Else
                End
            End If
        Else
            create()
        End If

    End Sub

    ''' <summary>
    ''' Polls the engine's current mic and speaker levels into the two meters on each tick.
    ''' </summary>
    Private Sub TmrLevels_Tick(sender As Object, e As EventArgs) Handles TmrLevels.Tick
        LvlMic.Value = Vax.GetMicSoundLevel()
        LvlSpk.Value = Vax.GetSpkSoundLevel()
    End Sub

    ''' <summary>
    ''' The engine receives the inverse of IsMicMuted, True once the mic is unmuted; icon 1 shows
    ''' muted and 0 unmuted.
    ''' </summary>
    Private Sub btMicMute_Click(sender As Object, e As EventArgs) Handles btMicMute.Click
        IsMicMuted = Not IsMicMuted
        If IsMicMuted Then
            btMicMute.ImageIndex = 1
        Else
            btMicMute.ImageIndex = 0
        End If
        Vax.MuteMic(Not IsMicMuted)
    End Sub

    ''' <summary>
    ''' Same rule for the speaker, with icon 2 for muted and 3 for unmuted.
    ''' </summary>
    Private Sub btSpkMute_Click(sender As Object, e As EventArgs) Handles btSpkMute.Click
        IsSpkMuted = Not IsSpkMuted
        If IsSpkMuted Then
            btSpkMute.ImageIndex = 2
        Else
            btSpkMute.ImageIndex = 3
        End If
        Vax.MuteSpk(Not IsSpkMuted)
    End Sub

    Private Sub tmrChkDevices_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrChkDevices.Tick
        ' Device changes are tracked only after login.
        If Autenticated Then
            checkdevices()
        End If


    End Sub

    ''' <summary>
    ''' Both counts start at -1 so the first check always differs from any real count and fills the
    ''' combos.
    ''' </summary>
    Dim CurrDeviceInCount As Integer = -1
    Dim CurrDeviceOutCount As Integer = -1
    ''' <summary>
    ''' The timer is stopped for the whole check so a tick cannot start a second check while a
    ''' dialog is open, and restarted at the end.
    ''' </summary>
    Private Sub checkdevices()
        tmrChkDevices.Enabled = False
        Do While (Vax.GetAudioInDevTotal() = 0 OrElse Vax.GetAudioOutDevTotal() = 0)
            If MsgBox("Non sono stati rilevati sufficienti dispositivi audio." & _
                vbNewLine & "Collegare un dispositivo audio e riprovare", CType(MsgBoxStyle.RetryCancel + MsgBoxStyle.Critical, MsgBoxStyle), "Errore periferiche audio") = MsgBoxResult.Retry Then
                Continue Do
            Else
                End
            End If
        Loop
        Dim ic As Integer = Vax.GetAudioInDevTotal() 'Ottengo numero di devices di ingresso
        Dim found As Boolean
        Dim item As Object

        ' When the engine reports fewer inputs than before, the combo is scanned for names it no
        ' longer reports and each is removed.
        If CurrDeviceInCount > ic Then
            'Devo cercare quale device è stato rimosso dal sistema
            Do
                For Each item In cmbMics.Items
                    found = False
                    For i As Integer = 0 To ic - 1
                        If Vax.GetAudioInDevName(i) = item Then
                            found = True
                        End If
                    Next
                    If Not found Then
                        'Qualche device è stato disattivato
                        cmbMics.Items.Remove(item)
                        ' After a removal the first device becomes active; the selection change
                        ' also reaches the engine through cmbMics_SelectedIndexChanged.
                        cmbMics.SelectedIndex = 0
                        ActiveInputDevice = CType(cmbMics.SelectedItem, String)
                        ' Restarts the scan instead of continuing the For Each, whose collection
                        ' has just changed.
                        Continue Do
                    End If
                Next
                ' Reached only after a full pass that removed nothing.
                Exit Do
            Loop
            CurrDeviceInCount = ic
        ElseIf CurrDeviceInCount <> ic Then
            'E' avvenuto l'aggiornamento dello stato dei dispositivi sopra le due aggiungere voci alla combo
            CurrDeviceInCount = ic
            ' First run or more inputs: each missing name is inserted at its engine index so combo
            ' index and engine index stay aligned, e.g. two mics on the first run fill items 0 and
            ' 1 and make item 0 active.
            Dim s As String
            For i As Integer = 0 To ic - 1
                s = Vax.GetAudioInDevName(i)
                If Not cmbMics.Items.Contains(s) Then
                    cmbMics.Items.Insert(i, s)
                End If
                ' Only the engine's first device is checked against the active one; if it differs,
                ' it becomes active and selected.
                If i = 0 Then
                    'Cambiare il device attivo che è stato settato a zero in automatico
                    If ActiveInputDevice <> s Then ' E' avvenuto un cambio sulle periferiche
                        ActiveInputDevice = s
                        cmbMics.SelectedIndex = 0
                    End If
                End If
            Next
        End If
        'Lo stesso procedimento ora sulle uscite
        Dim oc As Integer = Vax.GetAudioOutDevTotal()
        ' Outputs follow the same removal and insertion rules with CmbSpks and ActiveOutputDevice.
        If CurrDeviceOutCount > oc Then
            'Devo cercare quale device è stato rimosso dal sistema
            Do
                For Each item In CmbSpks.Items
                    found = False
                    For i As Integer = 0 To oc - 1
                        If Vax.GetAudioOutDevName(i) = item Then
                            found = True
                        End If
                    Next
                    If Not found Then
                        'Qualche device è stato disattivato
                        CmbSpks.Items.Remove(item)
                        CmbSpks.SelectedIndex = 0
                        ActiveOutputDevice = CType(CmbSpks.SelectedItem, String)
                        Continue Do
                    End If
                Next
                Exit Do
            Loop
            CurrDeviceOutCount = oc
        ElseIf CurrDeviceOutCount <> oc Then
            'E' avvenuto l'aggiornamento dello stato dei dispositivi sopra le due aggiungere voci alla combo
            CurrDeviceOutCount = oc
            Dim s As String
            For i As Integer = 0 To oc - 1
                s = Vax.GetAudioOutDevName(i)
                If Not CmbSpks.Items.Contains(s) Then
                    CmbSpks.Items.Insert(i, s)
                End If
                If i = 0 Then
                    'Cambiare il device attivo che è stato settato a zero in automatico
                    If ActiveOutputDevice <> s Then ' E' avvenuto un cambio sulle periferiche
                        ActiveOutputDevice = s
                        CmbSpks.SelectedIndex = 0
                    End If
                End If
            Next
        End If
        tmrChkDevices.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles both combos and swallows every key, so a device can only be picked from the list.
    ''' </summary>
    Private Sub cmbMics_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbMics.KeyPress, CmbSpks.KeyPress
        e.Handled = True
    End Sub


    ''' <summary>
    ''' The combo index is passed as the engine device index, which holds only while the combo order
    ''' matches the engine order kept by checkdevices.
    ''' </summary>
    Private Sub cmbMics_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMics.SelectedIndexChanged
        Vax.SetActiveAudioInDevice((cmbMics.SelectedIndex))
    End Sub

    Private Sub CmbSpks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSpks.SelectedIndexChanged
        Vax.SetActiveAudioOutDevice((CmbSpks.SelectedIndex))
    End Sub

    ''' <summary>
    ''' The volume is applied at once and stored in settings, which are written on exit by
    ''' My.Settings.Save.
    ''' </summary>
    Private Sub micvolume_Scroll(sender As Object, e As EventArgs) Handles micvolume.Scroll
        Vax.SetMicVolume(micvolume.Value)
        My.Settings.MicVolume = micvolume.Value
    End Sub

    Private Sub spkvolume_Scroll(sender As Object, e As EventArgs) Handles spkvolume.Scroll
        Vax.SetSpkVolume(spkvolume.Value)
        My.Settings.SpkVolume = spkvolume.Value
    End Sub

    Private Delegate Sub delegateSetStatus(ByVal newStatus As objects.UserBase.Status)
    Private PtrdelegateCrossSetStatus As New delegateSetStatus(AddressOf SetStatus)
    ''' <summary>
    ''' Callable from any thread; SetStatus is queued on mainform, while the contact window is told
    ''' directly on the caller's thread, so it may update before the queued SetStatus has run.
    ''' </summary>
    Public Sub CrossSetStatus(ByVal newstatus As objects.UserBase.Status)
        Dim arg(0) As Object
        arg(0) = newstatus
        mainform.BeginInvoke(PtrdelegateCrossSetStatus, arg)
        If frmContact IsNot Nothing Then
            frmContact.CrosssUpdateStatus()
        End If

    End Sub

    ''' <summary>
    ''' Flipped on each label refresh while reserved, so the label alternates red and yellow.
    ''' </summary>
    Dim reserverblinker As Boolean = False
    ''' <summary>
    ''' Ticks of the last status change, stored as a TimeSpan; elapsed time is now minus this value.
    ''' </summary>
    Private timestatus As TimeSpan = TimeSpan.FromTicks(Now.Ticks)
    ''' <summary>
    ''' Every status change restarts the status timer and first disables all buttons. Each case then
    ''' re-enables only the moves allowed from that status, and the cases match the codes
    ''' sent by the status buttons.
    ''' </summary>
    Private Sub SetStatus(ByVal newStatus As objects.UserBase.Status)

        ' Restarted before the label is drawn, so a new status starts at 00:00.
        timestatus = TimeSpan.FromTicks(Now.Ticks)

        Status = newStatus
        SetTimeAndLabel(newStatus)
        disableAllbutton()
        Select Case Status
            Case objects.UserBase.Status.NONE
                ToolStrip1.Enabled = False
            Case objects.UserBase.Status.notready_email 'non pronto
                lblStatus.BackgroundImage = My.Resources.green600
                btLogout.Enabled = True
                btReady.Enabled = True
                btPause.Enabled = True
                btBrieef.Enabled = True
                btOutOW.Enabled = True
                btPhone.Enabled = True
                btSearch.Enabled = True
            Case objects.UserBase.Status.notready_teambreak 'formazione
                lblStatus.BackgroundImage = My.Resources.green600
                BtNotReady.Enabled = True
                btReady.Enabled = True
                btPause.Enabled = True
                btOutOW.Enabled = True
            Case objects.UserBase.Status.notready_pause 'pausa
                lblStatus.BackgroundImage = My.Resources.green600
                BtNotReady.Enabled = True
                btReady.Enabled = True
                btBrieef.Enabled = True
                btOutOW.Enabled = True
            Case objects.UserBase.Status.Dialing 'composizione
                lblStatus.BackgroundImage = My.Resources.jellow600
            Case objects.UserBase.Status.TALKING 'in chiamata
                ' DoReserved(False) clears reserved before calling SetStatus again, so the nested
                ' call does not come back here.
                If reserved Then
                    DoReserved(False)
                End If
                lblStatus.BackgroundImage = My.Resources.jellow600
                btPhone.Enabled = True
            Case objects.UserBase.Status.ready_auto 'pronto automatico
                lblStatus.BackgroundImage = My.Resources.green600
                BtNotReady.Enabled = True
                btLogout.Enabled = True
                btPause.Enabled = True
                btBrieef.Enabled = True
                btOutOW.Enabled = True
            Case objects.UserBase.Status.ready_manual 'pronto manuale
                lblStatus.BackgroundImage = My.Resources.green600
                btPhone.Enabled = True
            Case objects.UserBase.Status.notready_wrapup 'fuori postazione
                lblStatus.BackgroundImage = My.Resources.green600
                BtNotReady.Enabled = True
                btReady.Enabled = True
                btPause.Enabled = True
                btBrieef.Enabled = True
            Case objects.UserBase.Status.wrapup_manual 'post chiamata
                lblStatus.BackgroundImage = My.Resources.green600
                btLogout.Enabled = True
                btReady.Enabled = True
                btPause.Enabled = True
                btBrieef.Enabled = True
                btOutOW.Enabled = True
                BtNotReady.Enabled = True
                ' Makes sure the shared list exists, then rebinds the grid newest first; clearing
                ' DataSource first makes the grid re-read the new list.
                If Velrirex.lastcalls Is Nothing Then
                    Velrirex.lastcalls = New List(Of DrariRen.objects.[call])
                End If
                If Flastcalls IsNot Nothing Then
                    Flastcalls.DataGridView1.DataSource = Nothing
                    Flastcalls.DataGridView1.DataSource = Velrirex.lastcalls.OrderByDescending(Function(x) x.ts).ToList
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Assigning Nothing gives each field its type's default value, clearing every listed field of
    ''' current_call.
    ''' </summary>
    Private Sub resetlastcall()
        current_call.callid = Nothing
        current_call.campaign_id = Nothing
        current_call.contact_id = Nothing
        current_call.duration = Nothing
        current_call.esito = Nothing
        current_call.list_id = Nothing
        current_call.name = Nothing
        current_call.obiezione = Nothing
        current_call.stato = Nothing
        current_call.telnum = Nothing
        current_call.template_id = Nothing
    End Sub

    ''' <summary>
    ''' Turns off the eight status buttons only; the toolbar itself stays as it is.
    ''' </summary>
    Private Sub disableAllbutton()
        BtNotReady.Enabled = False
        btLogout.Enabled = False
        btReady.Enabled = False
        btPause.Enabled = False
        btBrieef.Enabled = False
        btOutOW.Enabled = False
        btPhone.Enabled = False
        btSearch.Enabled = False
    End Sub


    ''' <summary>
    ''' Not reserved: shows the elapsed time as [h:]mm:ss, e.g. 3725 s gives 1:02:05 and 125 s gives
    ''' 02:05, with hours shown only from 1 h on; reserved: a fixed text on a blinking background.
    ''' </summary>
    Private Sub SetTimeAndLabel(ByVal newStatus As objects.UserBase.Status)
        If Not reserved Then
            Dim current As DateTime = Now
            Dim ts As TimeSpan = TimeSpan.FromTicks(current.Ticks)
            Dim tempo As TimeSpan = ts.Subtract(timestatus)

            Dim strOre As String = Nothing
            Dim strMin As String
            Dim strSec As String

            ' Minutes and seconds wrap at 60 with Mod, while hours are not wrapped.
            strMin = (Math.Truncate(tempo.TotalMinutes) Mod 60).ToString("00") + ":"
            strSec = (Math.Truncate(tempo.TotalSeconds) Mod 60).ToString("00")

            If tempo.TotalHours >= 1 Then
                strOre = Math.Truncate(tempo.TotalHours).ToString + ":"
            End If
            lblStatus.Text = GetStringStatus() + " " + strOre + strMin + strSec
            ' Reset on every normal refresh, so timersec only accumulates here while reserved.
            timersec = 0
        Else
            lblStatus.Text = "Richiamo in corso"

            If reserverblinker Then
                reserverblinker = False
                lblStatus.BackgroundImage = My.Resources.red600
            Else
                reserverblinker = True
                lblStatus.BackgroundImage = My.Resources.jellow600
            End If
        End If
    End Sub



    ''' <summary>
    ''' Fires on each timer tick; the count is bumped before the refresh, which clears it again
    ''' unless reserved.
    ''' </summary>
    Private Sub tmrStatus_Tick(sender As Object, e As EventArgs) Handles tmrStatus.Tick
        timersec += 1
        SetTimeAndLabel(Status)
    End Sub
    ''' <summary>
    ''' Reads the shared Velrirex.Status; a status not listed leaves the function with Nothing,
    ''' which joins into the label as empty text.
    ''' </summary>
    Private Function GetStringStatus() As String

        Select Case Velrirex.Status
            Case objects.UserBase.Status.NONE
                Return ""
            Case objects.UserBase.Status.notready_email
                Return "Non Pronto"
            Case objects.UserBase.Status.notready_teambreak
                Return "Formazione"
            Case objects.UserBase.Status.notready_pause
                Return "Pausa"
            Case objects.UserBase.Status.Dialing
                Return "Composizione"
            Case objects.UserBase.Status.TALKING 'in chiamata
                Return "In chiamata"
            Case objects.UserBase.Status.ready_auto 'pronto automatico
                Return "Pronto (auto)"
            Case objects.UserBase.Status.ready_manual 'pronto manuale
                Return "Pronto (Manuale)"
            Case objects.UserBase.Status.notready_wrapup 'fuori postazione
                Return "Fuori Postazione"
            Case objects.UserBase.Status.wrapup_manual 'post chiamata
                Return "Post Chiamata"

        End Select
    End Function

    ''' <summary>
    ''' Only one search window at a time.
    ''' </summary>
    Private Sub btSearch_Click(sender As Object, e As EventArgs) Handles btSearch.Click
        If Velrirex.msearch Is Nothing Then
            msearch = New Search
            AddHandler msearch.FormClosed, AddressOf Me.msearch_FormClosed
            msearch.MdiParent = Me
            msearch.Show()
        End If
    End Sub

    Private Sub msearch_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler msearch.FormClosed, AddressOf Me.msearch_FormClosed
        msearch.Dispose()
        msearch = Nothing
    End Sub
    ''' <summary>
    ''' Rebinds the recalls grid to recallist as it stands, unsorted; clearing DataSource first
    ''' forces the grid to re-read.
    ''' </summary>
    Public Sub UpdateRecalls()
        If Not Frecalls Is Nothing Then
            Frecalls.dgvRecalls.DataSource = Nothing
            Frecalls.dgvRecalls.DataSource = Velrirex.recallist

        End If

    End Sub

    Private Delegate Sub delegateReserved(ByVal reserved As Boolean)
    Private PtrdelegateReserved As New delegateReserved(AddressOf DoReserved)
    ''' <summary>
    ''' Callable from any thread; queues DoReserved on this window.
    ''' </summary>
    Public Sub CrossReserved(ByVal reserved As Boolean)

        Dim arg(0) As Object
        arg(0) = reserved
        Me.BeginInvoke(PtrdelegateReserved, arg)

    End Sub
    ''' <summary>
    ''' Reserved disables every status button and both grids; leaving it re-runs SetStatus for the
    ''' current status, which restores the allowed buttons.
    ''' </summary>
    Private Sub DoReserved(ByVal _reserved As Boolean)
        reserved = _reserved
        If _reserved Then
            disableAllbutton()
        Else
            SetStatus(Status)
        End If
        If Flastcalls IsNot Nothing Then
            Flastcalls.DataGridView1.Enabled = Not _reserved
        End If
        If Frecalls IsNot Nothing Then
            Frecalls.dgvRecalls.Enabled = Not _reserved
        End If
    End Sub
    ''' <summary>
    ''' Fetches recalls on a foreground thread, which keeps the process alive until it finishes; a
    ''' failure to start it is discarded.
    ''' </summary>
    Public Sub reloadRecalls()
        Try
            Dim newthread As System.Threading.Thread
            newthread = New System.Threading.Thread(AddressOf getThread)
            newthread.IsBackground = False
            newthread.Start()
        Catch ex As Exception
        End Try

    End Sub
    Private Sub getThread()
        Try
            Dim client As New BarSvc.barClient()
            client.Open()
            Dim recallsx As XElement = client.GetRecalls(sessionid)
            Dim parser As New objects.parser()
            ' A new list is filled on this worker thread, then handed to the UI thread, which
            ' makes it recallist and binds it.
            Dim recalls As New List(Of DrariRen.objects.recall)
            ' The ... axis picks every recall element at any depth under the reply.
            For Each xcall As XElement In recallsx...<recall>
                recalls.Add(parser.ParseObjects(xcall, New objects.recall))
            Next
            Dim arg(0) As Object
            arg(0) = recalls
            Me.BeginInvoke(PtrdelegateLoadRecalls, arg)
            ' The client is closed after the list has been queued, so the UI may bind before the
            ' connection is closed.
            client.Close()
            client = Nothing
        Catch ex As Exception
            ' The service is out of reach or failed: the list stays as it was.
        End Try

    End Sub
    Private Delegate Sub delegateLoadRecalls(ByVal recalls As List(Of DrariRen.objects.recall))
    Private PtrdelegateLoadRecalls As New delegateLoadRecalls(AddressOf LoadRecalls)
    ''' <summary>
    ''' Stores the list, binds the grid sorted by uts ascending and moves four named columns to the
    ''' front; if a named column is missing its lookup fails, the Catch drops the rest of the
    ''' ordering and the grid stays bound.
    ''' </summary>
    Private Sub LoadRecalls(ByVal recalls As List(Of DrariRen.objects.recall))
        Velrirex.recallist = recalls
        Try
            If Not Frecalls Is Nothing Then
                Frecalls.dgvRecalls.DataSource = recalls.OrderBy(Function(x) x.uts).ToList
                Frecalls.dgvRecalls.Columns("note").DisplayIndex = 0
                Frecalls.dgvRecalls.Columns("appuntamento").DisplayIndex = 1
                Frecalls.dgvRecalls.Columns("telefono").DisplayIndex = 2
                Frecalls.dgvRecalls.Columns("idcontatto").DisplayIndex = 3
            End If

        Catch ex As Exception
        End Try

    End Sub



    ''' <summary>
    ''' Opens the recalls window once; with recallsX at -1 it sits at the top right, 20 px in, at
    ''' its default size, e.g. x 960 for a 300-wide window in a 1280-wide frame, otherwise at the
    ''' saved position and size.
    ''' </summary>
    Private Sub btRecalls_Click(sender As Object, e As EventArgs) Handles btRecalls.Click

        If Frecalls Is Nothing Then
            Frecalls = New frmRecalls
            AddHandler Frecalls.FormClosed, AddressOf Me.Frecalls_closed
            Frecalls.MdiParent = Me
            If My.Settings.recallsX = -1 Then
                Frecalls.Location = New Point(mainform.Width - Frecalls.Width - 20, 0)

            Else
                Frecalls.Location = New Point(My.Settings.recallsX, My.Settings.recallsY)
                Frecalls.Height = My.Settings.recallsH
                Frecalls.Width = My.Settings.recallsW
            End If
            ' Shown before the reload so the window exists when LoadRecalls binds the result.
            Frecalls.Show()
            reloadRecalls()
        End If
    End Sub

    Private Sub Frecalls_closed(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler Frecalls.FormClosed, AddressOf Me.Frecalls_closed
        Frecalls.Dispose()
        Frecalls = Nothing
    End Sub
    ''' <summary>
    ''' Opens the last calls window once; by default it goes to the right edge and y = (Height -
    ''' 100) / 2, e.g. 462 for a 1024-high frame, otherwise to the saved position and size.
    ''' </summary>
    Private Sub btlastcalls_Click(sender As Object, e As EventArgs) Handles btlastcalls.Click
        If Flastcalls Is Nothing Then
            Flastcalls = New frmLastCalls
            AddHandler Flastcalls.FormClosed, AddressOf Me.Flastcalls_FormClosed
            If My.Settings.lastcallX = -1 Then
                Flastcalls.Location = New Point(mainform.Width - Flastcalls.Width - 20, ((mainform.Height - 100) / 2))

            Else
                Flastcalls.Location = New Point(My.Settings.lastcallX, My.Settings.lastcallY)
                Flastcalls.Height = My.Settings.lastcallH
                Flastcalls.Width = My.Settings.lastcallW
            End If
            Flastcalls.MdiParent = Me
            Flastcalls.Show()
            reloadLastCalls()
        End If
    End Sub

    Private Sub Flastcalls_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler Flastcalls.FormClosed, AddressOf Me.Flastcalls_FormClosed

        Flastcalls.Dispose()
        Flastcalls = Nothing
    End Sub

    ''' <summary>
    ''' Does nothing unless the last calls window is open, because the query date comes from its
    ''' picker.
    ''' </summary>
    Public Sub reloadLastCalls()
        If Not Flastcalls Is Nothing Then
            Dim newthread As System.Threading.Thread
            newthread = New System.Threading.Thread(AddressOf getThreadCalls)
            newthread.IsBackground = False
            newthread.Start()
        End If
    End Sub

    ''' <summary>
    ''' Asks the service for the calls on the picker's date, formatted yyyy-MM-dd; Open runs before
    ''' the Try, so a failure to open is not caught here.
    ''' </summary>
    Private Sub getThreadCalls()
        Dim recallsx As XElement
        Dim client As BarSvc.barClient
        If Flastcalls IsNot Nothing Then
            client = New BarSvc.barClient
            client.Open()
            Try
                recallsx = client.GetLastCalls(Velrirex.sessionid, True, Flastcalls.DateTimePicker1.Value.ToString("yyyy-MM-dd"))
                Dim parser As New DrariRen.objects.parser
                Dim l As New List(Of DrariRen.objects.[call])
                Dim cal As DrariRen.objects.[call]
                For Each xcall As XElement In recallsx...<call>
                    cal = CType(parser.ParseObjects(xcall, New DrariRen.objects.[call]), DrariRen.objects.[call])
                    ' A call is kept if it has a contact_id and a non-zero list_id, or if its
                    ' contact_id is "N/A"; e.g. "N/A" with list_id 0 fails the first test but
                    ' passes the second and is kept.
                    If cal.contact_id IsNot Nothing AndAlso cal.list_id <> 0 Then
                    ElseIf cal.contact_id <> "N/A" Then
                        Continue For
                    End If
                    l.Add(cal)
                Next
                Dim arg(0) As Object
                arg(0) = l
                Me.BeginInvoke(PtrdelegateLoadLastcalls, arg)
                client.Close()
                client = Nothing
            Catch ex As Exception
            End Try
        End If

    End Sub


    Private Delegate Sub delegateLoadLastcalls(ByVal calls As List(Of DrariRen.objects.[call]))
    Private PtrdelegateLoadLastcalls As New delegateLoadLastcalls(AddressOf LoadLastcalls)
    Private Sub LoadLastcalls(ByVal calls As List(Of DrariRen.objects.[call]))
        ' Kept shared so the wrapup_manual status can rebind the grid later without a new fetch.
        Velrirex.lastcalls = calls


        ' The window may have been closed while the calls were fetched.
        If Flastcalls IsNot Nothing Then Flastcalls.DataGridView1.DataSource = Velrirex.lastcalls.OrderByDescending(Function(x) x.ts).ToList
    End Sub
    ''' <summary>
    ''' Callable from any thread; queues ShowMessage on mainform.
    ''' </summary>
    Public Sub CrossShowMessage(ByVal message As Comet.AttachMessage)
        Dim arg(0) As Object
        arg(0) = message
        mainform.BeginInvoke(ptrShowmessage, arg)

    End Sub
    Private ptrShowmessage As New delegateShowmessage(AddressOf ShowMessage)
    Private Delegate Sub delegateShowmessage(ByVal message As DrariRen.Comet.AttachMessage)
    ''' <summary>
    ''' Each message opens its own new window, unlike the single reused reminder window.
    ''' </summary>
    Private Sub ShowMessage(ByVal message As Comet.AttachMessage)
        Dim avv As New message
        avv.MdiParent = Me
        avv.Label1.Text = message.text
        avv.Show()
    End Sub
    ''' <summary>
    ''' Holds one timestamp per failed or missing ping reply.
    ''' </summary>
    Public pingLost As New List(Of TimeSpan)
    Public PingSent As New List(Of TimeSpan)
    Private PtrDelegateForceLogout As New delegateForceLogout(AddressOf ForceLogout)
    ''' <summary>
    ''' Callable from any thread; queues ForceLogout on this window.
    ''' </summary>
    Public Sub CrossForceLogout()
        Me.BeginInvoke(PtrDelegateForceLogout, Nothing)

    End Sub
    Private Delegate Sub delegateForceLogout()
    ''' <summary>
    ''' Clearing Autenticated stops the periodic device check; Reset then queues DoReset with login,
    ''' so the new login dialog runs after this method returns.
    ''' </summary>
    Private Sub ForceLogout()
        Autenticated = False
        disableAllbutton()
        Vax.Uninitialize()
        Reset()
    End Sub

    ''' <summary>
    ''' Only one info window at a time.
    ''' </summary>
    Private Sub btInfo_Click(sender As Object, e As EventArgs) Handles btInfo.Click
        If finfo Is Nothing Then
            finfo = New info()
            AddHandler finfo.FormClosed, AddressOf Me.finfo_closed
            finfo.MdiParent = Me
            finfo.Show()
        End If
    End Sub

    Private Sub finfo_closed(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler finfo.FormClosed, AddressOf Me.finfo_closed
        finfo.Dispose()
        finfo = Nothing
    End Sub

    ''' <summary>
    ''' Sends with a 1000 ms timeout and the Ping object as user token; exceptions, such as a send
    ''' started while the previous one is still pending, are discarded.
    ''' </summary>
    Private Sub tmrPing_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPing.Tick
        Try
            ping.SendAsync(My.Settings.PingHost, 1000, ping)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub OnPingCompleted(sender As Object, e As PingCompletedEventArgs)
        ' A ping that failed (no reply) or was lost counts as the slowest and shows one bar.
        Dim x = If(e.Reply IsNot Nothing AndAlso e.Reply.Status = IPStatus.Success, e.Reply.RoundtripTime, Long.MaxValue)
        ' Fewer bars for slower replies, e.g. 101 ms shows one bar, 40 ms four bars and 20 ms six
        ' bars.
        If x > 100 Then
            btSignal.Image = My.Resources.signal1
        ElseIf x > 75 Then
            btSignal.Image = My.Resources.signal2
        ElseIf x > 50 Then
            btSignal.Image = My.Resources.signal3
        ElseIf x > 35 Then
            btSignal.Image = My.Resources.signal4
        ElseIf x > 25 Then
            btSignal.Image = My.Resources.signal5
        Else
            btSignal.Image = My.Resources.signal6
        End If

        ' With no reply the null-conditional gives Nothing, which falls into Case Else.
        Select Case e.Reply?.Status
            Case IPStatus.Success
            Case Else
                ' Each failed or missing reply is timestamped into pingLost.
                pingLost.Add(TimeSpan.FromTicks(Now.Ticks))
        End Select

        options.Ttl += 1
    End Sub

    ''' <summary>
    ''' Flips the saved setting, updates the icon (5 on, 4 off) and applies it to the engine; the
    ''' value is written to disk on exit.
    ''' </summary>
    Private Sub btMicBoost_Click(sender As Object, e As EventArgs) Handles btMicBoost.Click
        My.Settings.boostMic = Not My.Settings.boostMic
        If My.Settings.boostMic Then
            btMicBoost.ImageIndex = 5
        Else
            btMicBoost.ImageIndex = 4
        End If
        Vax.SetMicBoost(My.Settings.boostMic)
    End Sub

    ''' <summary>
    ''' Same toggle for the speaker boost.
    ''' </summary>
    Private Sub btSpkBoost_Click(sender As Object, e As EventArgs) Handles btSpkBoost.Click
        My.Settings.boostSpk = Not My.Settings.boostSpk
        If My.Settings.boostSpk Then
            btSpkBoost.ImageIndex = 5
        Else
            btSpkBoost.ImageIndex = 4
        End If
        Vax.SetSpkBoost(My.Settings.boostSpk)
    End Sub
End Class
