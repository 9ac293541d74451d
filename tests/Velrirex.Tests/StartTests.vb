Imports System.Net.Sockets
Imports DrariRen.logs
Imports DrariRen.objects
Imports Xunit

' V1-V4, V15, V16: the agent desktop starts, signs in, connects to the call centre, runs its phone and closes.
<Collection("desktop"), TestCaseOrderer("Velrirex.Tests.ByName", "Velrirex.Tests")>
Partial Public Class DesktopTests
    ''' <summary>
    ''' xunit makes a new DesktopTests for each test but passes it the one shared Desktop, so the
    ''' main window and its UI thread outlive each test. ByName runs the tests in ordinal name order
    ''' (A1, A2 … Z9, then ZA, since '9' sorts before 'A'), and each test starts from the state the
    ''' one before it left.
    ''' </summary>
    Private ReadOnly app As Desktop

    Public Sub New(app As Desktop)
        Me.app = app
    End Sub

    <Fact>
    Public Sub A1_StartDecryptsTheConfigurationShowsTheLogAndListsTheAudioDevices()
        ' Find polls for up to Desktop.Wait (15 seconds), so Nothing here means the login window
        ' never showed.
        Dim login = Desktop.Find(Of Login)()
        Assert.NotNull(login)
        Assert.Equal("8782", Vars.configXmL.<acdport>.Value)
        Assert.True(Vars.flog.Visible)
        ' The entry only reaches the log window's list later, so the check polls with Until
        ' instead of reading the list at once.
        handlers.log_thread.LogConcentrator(New LogStruct("appl", "desktop started", Level.Error))
        Assert.True(Desktop.Until(Function() Vars.flog.ListBox1.Items.Cast(Of String).Any(Function(l) l.EndsWith("appl desktop started"))))
        ' The microphone list holds one item for each input device the engine reports.
        Assert.Equal(Vars.Vax.GetAudioInDevTotal(), app.main.cmbMics.Items.Count)
        Assert.Equal(Vars.Vax.GetAudioOutDevName(0), app.main.CmbSpks.Items(0))
    End Sub

    ''' <summary>
    ''' Shared, because each test runs on a fresh instance: the socket opened in A2 must stay open
    ''' until A3 closes it.
    ''' </summary>
    Private Shared occupant As Net.Sockets.TcpClient

    <Fact>
    Public Sub A2_WrongCredentialsAreRefusedAndRightOnesSignIn()
        ' Station 201 is held before this desktop signs in, so the correct sign-in below still
        ' authenticates, and the busy station only shows as the error A3 answers.
        occupant = Desktop.Occupy("anna", "anna1", "201")
        Desktop.SignIn("mario", "wrong", "201")
        ' Answer returns the box's text; pressing Retry brings the sign-in back for the next
        ' attempt.
        Assert.Equal("Credenziali Errate", Desktop.Answer("Errore", "Retry"))
        Desktop.SignIn("mario", "mario1", "201")
        Assert.True(Desktop.Until(Function() Vars.Autenticated))
        ' Retry kept the one sign-in window, and signing in closed it.
        Assert.True(Desktop.Until(Function() Not Application.OpenForms.OfType(Of Login).Any()))
        Assert.Contains("Operatore: Mario Rossi (101) campagna:Energia Casa", app.main.Text)
        Assert.Equal("7_mario", Vars.username)
    End Sub

    <Fact>
    Public Sub A3_ABusyStationIsRetriedThenTheHandshakeTicksTheChecklistAndThePhoneIsRefusedItsLicence()
        ' Station 201 is another agent's: Retry starts the sign-in again.
        Assert.Equal("Postazione occupata!", Desktop.Answer("Errore", "Retry"))
        ' Station 202 is free, so the station login goes through this time.
        Desktop.SignIn("mario", "mario1", "202")
        ' With no button given, Answer simply closes the box with the empty caption.
        Assert.Equal("Invalid licence", Desktop.Answer(""))
        ' The desktop still registers the refused engine, and the wrapper says why that fails.
        Assert.Equal("The SIP engine is not initialized.", Desktop.Answer("VaxVoipDll"))
        Dim setup = Vars.fsetup
        Assert.All({setup.picConnection, setup.picSession, setup.picStationLogin}, Sub(p) Assert.NotNull(p.Image))
        ' The handshake on 202 starts with Run then Login, the same two frames Occupy writes by
        ' hand for the other agent.
        Assert.Equal({"Run", "Login"}, CallCentre.Host.Frames("202").Select(Function(f) f.data.event).Take(2))
        Assert.False(Vars.Vax.Initialized)
        ' Closing the socket releases station 201.
        occupant.Close()
    End Sub

    <Fact>
    Public Sub A4_ThePhoneEngineBehindTheLicenceRegistersReappliesTheAudioAndAnswersCalls()
        ' The audio values are set before registering, so the asserts after a successful
        ' registration show that they were applied again.
        Dim settings = Global.Velrirex.My.Settings
        settings.MicVolume = 77
        settings.SpkVolume = 66
        settings.boostMic = True
        settings.boostSpk = False
        ' A registration that fails leaves the toolbar locked; uninitialising locks it down again.
        Desktop.UI(app.main, Sub()
                                 ' The only difference from the later attempt that succeeds is the
                                 ' empty sixth argument, and with it registration fails.
                                 VaxVoipDll.Var.Phone.VaxInitObject("202", "202", Vars.sessionid, Vars.username, "127.0.0.1", "", True, 1)
                                 Vars.Vax.RegisterToProxy(1800)
                             End Sub)
        Assert.NotNull(Vars.fsetup.picPhone.Image)
        Assert.False(Vars.PhoneConnected)
        Assert.False(app.main.ToolStrip1.Enabled)
        Desktop.UI(app.main, Sub() Vars.Vax.Uninitialize())
        Assert.False(app.main.ToolStrip1.Enabled)

        Desktop.UI(app.main, Sub()
                                 VaxVoipDll.Var.Phone.VaxInitObject("202", "202", Vars.sessionid, Vars.username, "127.0.0.1", "127.0.0.1", True, 1)
                                 Vars.Vax.RegisterToProxy(1800)
                             End Sub)
        Assert.True(Vars.PhoneConnected)
        Assert.True(app.main.ToolStrip1.Enabled)
        Assert.Equal(77, app.main.micvolume.Value)
        Assert.Equal(66, app.main.spkvolume.Value)
        Assert.Equal({77, 66}, {Vars.Vax.GetMicVolume(), Vars.Vax.GetSpkVolume()})
        ' The expected image indexes follow the boost settings above: the microphone boost is on
        ' and the speaker boost is off.
        Assert.Equal({5, 4}, {app.main.btMicBoost.ImageIndex, app.main.btSpkBoost.ImageIndex})
        ' Both the phone and the campaign's templates are there: the checklist closes.
        Assert.True(Desktop.Until(Function() Vars.fsetup Is Nothing))

        ' A SIP call to the station is answered at once.
        Dim far As New VaxVoipDll.cVaxSIPUserAgent()
        ' A second user agent, in the test process, places the call to station 202.
        Assert.True(far.VaxInitObject("far202", "far202", "pwd", "far202", "127.0.0.1", "127.0.0.1", True, 1))
        Desktop.UI(app.main, Sub() far.DialCall(0, "202", 0, 0))
        Assert.True(Desktop.Until(Function() far.IsLineConnected(0)))
        far.Disconnect(0)
        far.UnInitialize()
    End Sub

    <Fact>
    Public Sub A5_TheSettingsAndInfoWindowsOpen()
        Desktop.Act(app.main, Sub() app.main.btSettings.PerformClick())
        Dim settings = Desktop.Find(Of usersettings)()
        Assert.Same(Global.Velrirex.My.Settings, settings.PropertyGrid1.SelectedObject)
        Desktop.Act(app.main, Sub() app.main.btInfo.PerformClick())
        Dim about = Desktop.Find(Of info)()
        Assert.Contains("Version 1.0.0.0", about.Label1.Text)
        Desktop.UI(app.main, Sub()
                                 settings.Close()
                                 about.Close()
                             End Sub)
        Assert.Null(Vars.usettings)
        Assert.Null(Vars.finfo)
    End Sub

    <Fact>
    Public Sub Z9_ExitAsksHangsUpTheCallLogsOutAndSavesTheSettings()
        ' The status is forced to TALKING, so exiting must hang up before it logs out.
        Vars.Status = UserBase.Status.TALKING
        ' The frame count before closing, so only frames sent by the exit are compared.
        Dim before = CallCentre.Host.Frames("202").Count
        ' A value from 100 to 159 (142 at second 42) that changes between runs, so the reloaded
        ' value proves the exit saved it.
        Dim volume = 100 + Now.Second
        Global.Velrirex.My.Settings.MicVolume = volume
        ' Act and not UI, because Close opens a modal confirmation that would block Invoke.
        Desktop.Act(app.main, Sub() app.main.Close())
        Assert.Equal("Vuoi veramente uscire dal sistema ?", Desktop.Answer("Conferma Uscita", "Yes"))
        ' No SIP call is up: the phone's hang-up reports why it cannot.
        Assert.NotNull(Desktop.Answer("VaxVoipDll"))
        Assert.True(Desktop.Until(Function() app.main.IsDisposed))
        ' Only the hangup and logout frames are kept, and they must come in that order.
        Assert.Equal({"hangup", "logout"}, Desktop.Sent("202").Skip(before).Where(Function(e) e = "hangup" OrElse e = "logout"))
        Global.Velrirex.My.Settings.Reload()
        Assert.Equal(volume, Global.Velrirex.My.Settings.MicVolume)
    End Sub

    <Fact>
    Public Sub ZA_ACampaignLoadThatFailsOnTheNetworkIsLoggedAndEndsNothing()
        ' The day is over and the call centre's services are gone: the campaign's load fails, with the log window closed.
        CallCentre.Host.StopAll()
        Dim logged As New Concurrent.ConcurrentQueue(Of String)
        ' With the log window gone, log lines are caught in a queue instead.
        handlers.log_thread.delegateLoggerForm = Sub(l) logged.Enqueue(l.text)
        Dim called = False
        Vars.conce.pload_contacts_objects_call_back = Sub() called = True
        Vars.conce.load_async_contacts_objects()
        Assert.True(Desktop.Until(Function() logged.Any(Function(l) l.StartsWith("campaign not loaded"))))
        ' The failed load must end without running the completion callback.
        Assert.False(called)
    End Sub
End Class
