Imports System.Threading
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The agent desktop as its user meets it: the stand-in of stubs/CallCentre runs in this process and the main
''' window runs its own message loop on a UI thread, as Velrirex.exe does; the tests act from their own thread
''' the way a user would, on the windows that are open.
''' </summary>
Public Class Desktop
    Implements IDisposable

    Public Shared ReadOnly Wait As TimeSpan = TimeSpan.FromSeconds(15)
    Friend main As main
    Private uiThread As Thread
    Private context As ApplicationContext

    Public Sub New()
        ' The stand-in's services run on threads of their own, not in the test's synchronization context.
        Dim host As New Thread(Sub() CallCentre.Host.Start(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "callcentre.xml")))
        host.Start()
        host.Join()
        ' Windows Forms and the fonts it loads are set up by the UI thread alone: the tests touch windows only once
        ' main has loaded.
        Dim loaded As New ManualResetEvent(False)
        uiThread = New Thread(Sub()
                                  WindowSynchronizationContext.Install()
                                  main = New main
                                  AddHandler main.Load, Sub() loaded.Set()
                                  context = New ApplicationContext(main)
                                  Application.Run(context)
                              End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        loaded.WaitOne(Wait)
    End Sub

    ''' <summary>
    ''' Waits until the condition holds; False when it never did.
    ''' </summary>
    Public Shared Function Until(condition As Func(Of Boolean)) As Boolean
        Dim limit = Date.Now + Wait
        Do Until Date.Now > limit
            Try
                If condition() Then Return True
            Catch ex As Exception
            End Try
            Thread.Sleep(100)
        Loop
        Return False
    End Function

    ''' <summary>
    ''' The open window of type T (and with the given caption), once it is open.
    ''' </summary>
    Public Shared Function Find(Of T As Form)(Optional caption As String = Nothing) As T
        Dim found As T = Nothing
        Until(Function()
                  found = Application.OpenForms.Cast(Of Form).OfType(Of T).LastOrDefault(Function(f) f.Visible AndAlso (caption Is Nothing OrElse f.Text = caption))
                  Return found IsNot Nothing
              End Function)
        Return found
    End Function

    ''' <summary>
    ''' Runs an action on the thread of the window, as the user's click would.
    ''' </summary>
    Public Shared Sub UI(control As Control, action As Action)
        control.Invoke(action)
    End Sub

    ''' <summary>
    ''' Like UI, without waiting: for a click whose handler may open a modal window.
    ''' </summary>
    Public Shared Sub Act(control As Control, action As Action)
        control.BeginInvoke(action)
    End Sub

    ''' <summary>
    ''' Answers the message box with this caption by pressing the button with this text; returns the box's text.
    ''' </summary>
    Public Shared Function Answer(caption As String, Optional button As String = Nothing) As String
        Dim box = Find(Of Form)(caption)
        If box Is Nothing Then Return Nothing
        Dim text As String = Nothing
        UI(box, Sub()
                    ' Mono's message box draws its text itself and keeps it in this field.
                    text = CStr(box.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)?.GetValue(box))
                    Dim b = box.Controls.OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = button)
                    If b Is Nothing Then box.Close() Else b.PerformClick()
                End Sub)
        Return text
    End Function

    ''' <summary>
    ''' Types the text into the input box that asks for the prompt and presses OK.
    ''' </summary>
    Public Shared Sub Type(prompt As String, text As String)
        Dim box As Form = Nothing
        Until(Function()
                  box = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Controls.OfType(Of Label).Any(Function(l) l.Text = prompt))
                  Return box IsNot Nothing
              End Function)
        UI(box, Sub()
                    box.Controls.OfType(Of TextBox).Single.Text = text
                    box.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                End Sub)
    End Sub

    ''' <summary>
    ''' The fields of the contact form's template (the TableLayoutPanel cbuilder fills), by name.
    ''' </summary>
    Public Shared Function Field(name As String) As Control
        Dim builder = Vars.frmContact.CmainBuilder1
        Return builder.MainTable.Controls("cb_" & builder.current_template_id).Controls(0).Controls(name)
    End Function

    ''' <summary>
    ''' A contact of the stand-in's data as it stands now.
    ''' </summary>
    Public Shared Function Stored(contactid As String) As XElement
        SyncLock CallCentre.Host.Lock
            Return New XElement(CallCentre.Host.Data.Root.Element("contacts").Elements("contact").Single(Function(c) c.<contact_id>.Value = contactid))
        End SyncLock
    End Function

    ''' <summary>
    ''' The events of the frames the desktop sent on a station, oldest first.
    ''' </summary>
    Public Shared Function Sent(station As String) As List(Of String)
        Return CallCentre.Host.Frames(station).Select(Function(f) f.data.event).ToList
    End Function

    ''' <summary>
    ''' Signs in through the login window main shows.
    ''' </summary>
    Public Shared Sub SignIn(user As String, password As String, station As String)
        Dim l = Find(Of Login)()
        Act(l, Sub()
                  l.UsernameTextBox.Text = user
                  l.PasswordTextBox.Text = password
                  l.txPostazione.Text = station
                  l.OK.PerformClick()
              End Sub)
    End Sub

    ''' <summary>
    ''' Another agent's desktop holding a station: signed in and logged in on the ACD server over a socket of its own.
    ''' </summary>
    Public Shared Function Occupy(user As String, password As String, station As String) As Net.Sockets.TcpClient
        Dim sid = Guid.NewGuid.ToString
        Dim rsa As New Security.Cryptography.RSACryptoServiceProvider
        Using client As New StartSvc.StartClient
            rsa.ImportParameters(client.GetPublicKey(sid))
            client.WSLogin(sid, rsa.Encrypt(Text.Encoding.UTF8.GetBytes(user), False), rsa.Encrypt(Text.Encoding.UTF8.GetBytes(password), False), station)
        End Using
        Dim tcp As New Net.Sockets.TcpClient("127.0.0.1", 8782)
        For Each frame In {New DrariRen.Comet.DataStructure With {.event = "Run", .attach = New DrariRen.Comet.AttachAuth With {.sessionid = sid}},
                           New DrariRen.Comet.DataStructure With {.event = "Login", .attach = New DrariRen.Comet.AttachLogin With {.sessionid = sid, .station = station, .campaignid = "1"}}}
            Dim bytes = Text.Encoding.UTF8.GetBytes(Newtonsoft.Json.JsonConvert.SerializeObject(New DrariRen.Comet.Message With {.channel = "/chat/" & station, .data = frame}) & vbCrLf)
            tcp.GetStream.Write(bytes, 0, bytes.Length)
            Thread.Sleep(300)
        Next
        Return tcp
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The UI thread ends before the test domain unloads. Under Mono the quit that main's close posts goes to main's
        ' window, which may be gone by then: the harness then ends the loop itself, with the log window detached.
        If Not uiThread.Join(2000) Then
            DrariRen.logs.handlers.log_thread.delegateLoggerForm = Nothing
            Try
                Vars.flog.BeginInvoke(New MethodInvoker(Sub()
                                                            context.MainForm = Nothing
                                                            Application.ExitThread()
                                                        End Sub))
            Catch ex As InvalidOperationException
            End Try
            uiThread.Join(Wait)
        End If
        CallCentre.Host.StopAll()
    End Sub
End Class

<CollectionDefinition("desktop")>
Public Class DesktopCollection
    Implements ICollectionFixture(Of Desktop)
End Class
