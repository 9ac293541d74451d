Imports System.Collections.Concurrent
Imports System.Threading
Imports System.Xml
Imports DrariRen.ACD
Imports DrariRen.monitoring
Imports DrariRen.objects
Imports DrariRen.objects.forms
Imports Xunit

' R12: the admin views under Xvfb, each on the list it makes in Load and on live objects; frmLines'
' Hang goes through the ACD interface to the Asterisk stand-in that tests/run.sh starts on 127.0.0.1:5038.
Public Class AdminViewsTests
    Implements IDisposable

    ''' <summary>
    ''' Every form shown through Open is kept here and disposed after the test.
    ''' </summary>
    Private ReadOnly opened As New List(Of Form)
    ''' <summary>
    ''' Unhandled exceptions in WinForms event handlers arrive through Application.ThreadException
    ''' instead of failing the test. Each test ends by checking that this queue is empty.
    ''' </summary>
    Private ReadOnly uiErrors As New ConcurrentQueue(Of Exception)

    ''' <summary>
    ''' Each element is one column: its name is the column's tag, type picks the cell kind, bind
    ''' names the property shown, and istimer marks the counting column. In this order, status, id,
    ''' state and time are cells 0 to 3.
    ''' </summary>
    Private Const LineColumns = "<status type=""image"">true</status><id type=""string"" bind=""id"">true</id>" &
        "<state type=""string"" bind=""state"">true</state><time type=""integer"" istimer=""true"">true</time>"

    Public Sub New()
        AddHandler Application.ThreadException, AddressOf OnUiError
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.ThreadException, AddressOf OnUiError
        For Each f In opened
            f.Dispose()
        Next
    End Sub

    Private Sub OnUiError(sender As Object, e As ThreadExceptionEventArgs)
        uiErrors.Enqueue(e.Exception)
    End Sub

    Private Shared Function Columns(xml As String) As XmlNodeList
        Dim doc As New XmlDocument()
        ' The fragment is wrapped in a root element, because LoadXml accepts only one top-level
        ' element.
        doc.LoadXml("<columns>" & xml & "</columns>")
        Return doc.DocumentElement.ChildNodes
    End Function

    ''' <summary>
    ''' The form is recorded before Show, so Dispose reaches it even if Show throws. DoEvents lets
    ''' pending messages run before the test reads the grid.
    ''' </summary>
    Private Function Open(Of T As Form)(view As T) As T
        opened.Add(view)
        view.Show()
        Application.DoEvents()
        Return view
    End Function

    ''' <summary>Pumps this thread's messages until the condition holds (10 s at most).</summary>
    Private Shared Sub WaitUntil(condition As Func(Of Boolean), what As String)
        ' Messages are pumped while waiting because the views were made on this thread. Work
        ' marshalled to them from other threads or timers runs only while this thread pumps, and a
        ' plain Sleep would hold it back.
        Dim deadline = Now.AddSeconds(10)
        Do Until condition()
            Assert.True(Now < deadline, what)
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Fills in the next modal window a view opens, from a timer of this thread.</summary>
    Private Shared Sub OnNextDialog(fill As Action(Of Form))
        ' ShowDialog blocks the menu click that opens the dialog, so only a timer ticking inside
        ' the modal loop can reach it. The timer polls every 100 ms until a modal form exists,
        ' then disposes itself before calling fill, so fill runs once.
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                               If dialog Is Nothing Then Return
                               t.Dispose()
                               fill(dialog)
                           End Sub
        t.Start()
    End Sub

    ''' <summary>A click on a column header, as the grid raises it.</summary>
    Private Shared Sub ClickHeader(grid As DataGridView, column As Integer)
        ' Row index -1 marks the header row. Invoking the protected method raises
        ' ColumnHeaderMouseClick as a left click would, without a mouse.
        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid,
            {New DataGridViewCellMouseEventArgs(column, -1, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))})
    End Sub

    ''' <summary>
    ''' The indices count the rows the grid shows now, so under a filter they refer to the filtered
    ''' rows.
    ''' </summary>
    Private Shared Sub Choose(grid As DataGridView, ParamArray rows As Integer())
        grid.ClearSelection()
        For Each r In rows
            grid.Rows(r).Selected = True
        Next
    End Sub

    <Fact>
    Public Sub UsersViewFiltersByCustomerAndHandsTheChosenUsersToLogoutPruneAndMessage()
        Dim view = Open(New frmUsers(Columns("<status type=""image"">true</status><login type=""string"" bind=""login"">true</login>" &
            "<state type=""string"" bind=""stato"">true</state><time type=""integer"" istimer=""true"">true</time>")))
        ' Binding the registry to the view's list makes every Add appear in the grid.
        Dim registry As New users With {.bindable = view.list}
        Dim ann As New User With {.id = "1", .login = "ann", .station = "101", .customer_id = "7", .customer_name = "Acme", .stato = UserBase.Status.ready_auto}
        Dim bob As New User With {.id = "2", .login = "bob", .station = "102", .customer_id = "8", .customer_name = "Beta", .stato = UserBase.Status.TALKING}
        Dim cyd As New User With {.id = "3", .login = "cyd", .station = "103", .customer_id = "7", .customer_name = "Acme", .stato = UserBase.Status.ready_auto}
        For Each u In {ann, bob, cyd}
            registry.Add(u)
        Next
        Dim grid = view.DataGridView1
        Assert.Equal(3, grid.RowCount)
        ' Every row draws the icon of its own state: one for ann and cyd, another for bob.
        Assert.NotNull(grid.Rows(0).Cells(0).Value)
        ' Same and NotSame compare references, so the view must hand out one image object per
        ' state.
        Assert.Same(grid.Rows(0).Cells(0).Value, grid.Rows(2).Cells(0).Value)
        Assert.NotSame(grid.Rows(0).Cells(0).Value, grid.Rows(1).Cells(0).Value)

        view.CustomerToolStripMenuItem.PerformClick()
        ' Tag "7" is the customer of ann and cyd, which leaves ann in row 0 and cyd in row 1.
        view.CustomerToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) CStr(i.Tag) = "7").PerformClick()
        Assert.Equal(2, grid.RowCount)
        Assert.Equal("cyd", grid.Rows(1).Cells(1).Value)

        ' Under the filter the actions take the users of the rows shown.
        Dim loggedOut As New ConcurrentQueue(Of User), pruned As New ConcurrentQueue(Of User)
        Dim sent As New ConcurrentQueue(Of Tuple(Of DrariRen.Comet.AttachMessage, List(Of User)))
        ' The delegates take the place of the real actions. The test waits for them with
        ' WaitUntil, so they may be called later or from another thread.
        view.DelegateLogout = Sub(u) loggedOut.Enqueue(u)
        view.DelegatePrune = Sub(u) pruned.Enqueue(u)
        view.DelegateMessage = Sub(m, r) sent.Enqueue(Tuple.Create(m, r))
        Choose(grid, 1)
        view.LogoutToolStripMenuItem.PerformClick()
        WaitUntil(Function() loggedOut.Count = 1, "Logout reached no delegate")
        Assert.Same(cyd, loggedOut.Single())
        Choose(grid, 0)
        view.PruneToolStripMenuItem.PerformClick()
        WaitUntil(Function() pruned.Count = 1, "Prune reached no delegate")
        Assert.Same(ann, pruned.Single())

        ' A message window closed without Invia sends nothing.
        Choose(grid, 1)
        OnNextDialog(Sub(dialog) dialog.Close())
        view.MessageToolStripMenuItem.PerformClick()
        ' Gives a delayed delegate call time to arrive before checking that nothing was sent.
        Thread.Sleep(300)
        Assert.Empty(sent)
        Choose(grid, 1)
        OnNextDialog(Sub(dialog)
                         ' The slide mode, the text and the 30 s timeout go into the message, and
                         ' the chosen users go into the recipient list.
                         Dim box = DirectCast(dialog, DrariRen.frmMessage)
                         box.RadioSlide.Checked = True
                         box.TextBox1.Text = "back in five"
                         box.NumericUpDown1.Value = 30
                         box.Button1.PerformClick()
                     End Sub)
        view.MessageToolStripMenuItem.PerformClick()
        WaitUntil(Function() sent.Count = 1, "Message reached no delegate")
        Dim message = sent.Single().Item1
        Assert.Equal(DrariRen.Comet.messasgeMode.slide, message.mode)
        Assert.Equal("back in five", message.text)
        Assert.Equal(30, message.timeout)
        Assert.Same(cyd, sent.Single().Item2.Single())

        ' A user of the filter who logs out leaves the view; the others stay.
        cyd.stato = UserBase.Status.LOGGED_OUT
        ' The row may leave through a marshalled update, so the test pumps messages until it does.
        ' bob stays as he was because only cyd changed.
        WaitUntil(Function() grid.RowCount = 1, "cyd stayed in the filtered view")
        Assert.Equal("ann", grid.Rows(0).Cells(1).Value)
        Assert.Equal(UserBase.Status.TALKING, bob.stato)
        ' After a click on a header, a user who logs in joins the view once, filtered or not.
        ClickHeader(grid, 1)
        registry.Add(New User With {.id = "4", .login = "dan", .station = "104", .customer_id = "7", .customer_name = "Acme", .stato = UserBase.Status.ready_auto})
        ' dan, of customer "7", joins the filtered view once: ann and dan make 2 rows.
        Assert.Equal(2, grid.RowCount)
        view.CustomerToolStripMenuItem.PerformClick()
        view.CustomerToolStripMenuItem.DropDownItems(0).PerformClick()
        registry.Add(New User With {.id = "5", .login = "eve", .station = "105", .customer_id = "8", .customer_name = "Beta", .stato = UserBase.Status.ready_auto})
        ' The first customer item shows the whole list: ann, bob, cyd, dan and eve make 5 rows,
        ' and dan is not doubled although he joined under the filter.
        Assert.Equal(5, grid.RowCount)
        view.ChiudiFinestraToolStripMenuItem.PerformClick()
        ' Closing only hides the window. The form itself is left for Dispose.
        Assert.False(view.Visible)
        Assert.Empty(uiErrors)
    End Sub

    <Fact>
    Public Sub UsersViewKeepsEachUsersTimeAndIconThroughSortsFiltersAndHiddenColumns()
        Dim view = Open(New frmUsers(Columns("<status type=""image"">true</status><login type=""string"" bind=""login"">true</login>" &
            "<state type=""string"" bind=""stato"">true</state><time type=""integer"" istimer=""true"">true</time>")))
        Dim registry As New users With {.bindable = view.list}
        Dim ann As New User With {.id = "1", .login = "ann", .station = "101", .customer_id = "7", .stato = UserBase.Status.ready_auto}
        Dim bob As New User With {.id = "2", .login = "bob", .station = "102", .customer_id = "8", .stato = UserBase.Status.TALKING}
        Dim cyd As New User With {.id = "3", .login = "cyd", .station = "103", .customer_id = "7", .stato = UserBase.Status.ready_auto}
        For Each u In {ann, bob, cyd}
            registry.Add(u)
        Next
        Dim grid = view.DataGridView1
        ' Each row reads as "login=time", taken from cell 1 and cell 3.
        Dim times = Function() grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(1).Value & "=" & r.Cells(3).Value)
        Dim filter = Sub(tag As String)
                         view.CustomerToolStripMenuItem.PerformClick()
                         view.CustomerToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) CStr(i.Tag) = tag).PerformClick()
                     End Sub
        For r = 0 To 2
            ' The rows are still in insertion order here, so ann gets 10, bob 20 and cyd 30.
            grid.Rows(r).Cells(3).Value = 10 * (r + 1)
        Next
        ' Sorting on login descending gives cyd, bob, ann.
        grid.Sort(grid.Columns(1), ComponentModel.ListSortDirection.Descending)
        Assert.Equal({"cyd=30", "bob=20", "ann=10"}, times())

        ' A state change resets only its own user's time, whichever list the grid shows.
        filter("7")
        Assert.Equal({"cyd=30", "ann=10"}, times())
        ' bob is outside the filter, and the rows shown keep their times.
        bob.stato = UserBase.Status.ready_auto
        Assert.Equal({"cyd=30", "ann=10"}, times())
        filter("-1")
        ann.stato = UserBase.Status.TALKING
        ' Back on the whole list, ann's change sets only her own time to 0, while cyd keeps 30 and
        ' bob 20.
        Assert.Equal({"cyd=30", "bob=20", "ann=0"}, times())

        ' With the login column hidden, each row still draws the icon of its user's state.
        view.SelezionaColonneToolStripMenuItem.DropDownItems("login").PerformClick()
        Assert.NotNull(grid.Rows(0).Cells(0).Value)
        ' The rows are cyd and bob, both ready, then ann, who is talking. So rows 0 and 1 share
        ' one icon and row 2 has another.
        Assert.Same(grid.Rows(0).Cells(0).Value, grid.Rows(1).Cells(0).Value)
        Assert.NotSame(grid.Rows(0).Cells(0).Value, grid.Rows(2).Cells(0).Value)

        ' With the time column hidden, a filtered user's state still changes.
        view.SelezionaColonneToolStripMenuItem.DropDownItems("time").PerformClick()
        filter("7")
        cyd.stato = UserBase.Status.TALKING
        ' Only the outcome is checked here. An error thrown during the change would show up in
        ' uiErrors at the end.
        Assert.Equal(UserBase.Status.TALKING, cyd.stato)

        ' Columns shown again go back to their places.
        For Each name In {"state", "time", "state"}
            ' Each item toggles its column: state is hidden, time comes back, then state comes
            ' back. login stays hidden, which leaves status, state, time.
            view.SelezionaColonneToolStripMenuItem.DropDownItems(name).PerformClick()
        Next
        Assert.Equal({"status", "state", "time"}, grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) CStr(c.Tag)))
        Assert.Empty(uiErrors)
    End Sub

    <Fact>
    Public Sub LinesViewDrawsEachStateAndCleansRemovesAndFindsStations()
        Dim view = Open(New frmLines(ChannelType.Station, Columns(LineColumns)))
        ' The colours are put in before any line is added, so every icon is drawn from them.
        Paint(view)
        Dim s101 As New station With {.id = "101"}, s102 As New station With {.id = "102", .state = line.status.CONNECTED}, s103 As New station With {.id = "103"}
        For Each s In {s101, s102, s103}
            s.eventdispatcher.state = True
            view.list.Add(s)
        Next
        Dim grid = view.DataGridView1
        ' Reads the centre pixel of the 16×16 icon, so the colour tells which entry was drawn:
        ' FREE is green, CONNECTED red and RINGING yellow.
        Dim icon = Function(row As Integer) DirectCast(grid.Rows(row).Cells(0).Value, Bitmap).GetPixel(8, 8).ToArgb()
        Assert.Equal(Color.Green.ToArgb(), icon(0))
        Assert.Equal(Color.Red.ToArgb(), icon(1))
        Assert.Equal(Color.Green.ToArgb(), icon(2))

        Choose(grid, 1)
        ' Clean frees the chosen station at once, and its icon turns green without any wait.
        view.CleanToolStripMenuItem.PerformClick()
        Assert.Equal(line.status.FREE, s102.state)
        Assert.Equal(Color.Green.ToArgb(), icon(1))

        Dim removed As New ConcurrentQueue(Of String)
        view.DelegateRemove = Sub(station) removed.Enqueue(station)
        Choose(grid, 0)
        view.RemoveToolStripMenuItem.PerformClick()
        WaitUntil(Function() removed.Count = 1, "Remove reached no delegate")
        Assert.Equal("101", removed.Single())

        ' The selection is cleared first, so the row the search picks is the only row selected.
        grid.ClearSelection()
        OnNextDialog(Sub(box)
                         ' The search dialog holds a single TextBox. Its AcceptButton runs the
                         ' search for "103", which is row 2.
                         box.Controls.OfType(Of TextBox)().Single().Text = "103"
                         box.AcceptButton.PerformClick()
                     End Sub)
        view.CercaToolStripMenuItem.PerformClick()
        Assert.True(grid.Rows(2).Selected)
        Assert.False(grid.Rows(0).Selected)
        Assert.Empty(uiErrors)
    End Sub

    ''' <summary>Art of the test's own, one colour per icon, in place of the blank placeholders.</summary>
    Private Shared Sub Paint(view As frmLines)
        view.ImageList1.Images.Clear()
        ' Five colours fill image entries 0 to 4 in this order.
        For Each c In {Color.Green, Color.Blue, Color.Yellow, Color.Red, Color.Gray}
            Dim art As New Bitmap(16, 16)
            Using g = Graphics.FromImage(art)
                g.Clear(c)
            End Using
            view.ImageList1.Images.Add(art)
        Next
    End Sub

    <Fact>
    Public Sub LinesViewFollowsEachLinesStateAndTimeWhenColumnsAreHiddenOrSorted()
        Dim view = Open(New frmLines(ChannelType.Station, Columns(LineColumns)))
        Paint(view)
        Dim free As New station With {.id = "101"}, busy As New station With {.id = "102", .state = line.status.CONNECTED}
        For Each s In {free, busy}
            s.eventdispatcher.state = True
            view.list.Add(s)
        Next
        Dim grid = view.DataGridView1
        Dim icon = Function(row As Integer) DirectCast(grid.Rows(row).Cells(0).Value, Bitmap).GetPixel(8, 8).ToArgb()
        ' With the id column hidden the icons and the timers still read each line's state: the
        ' connected line counts its seconds, the free one does not.
        view.SelezionaColonneToolStripMenuItem.DropDownItems("id").PerformClick()
        Assert.Equal(Color.Red.ToArgb(), icon(1))
        WaitUntil(Function() grid.Rows(1).Cells(2).Value > 0, "the connected line counted nothing")
        ' The free line's timer stays at 0 while the connected line's timer counts up.
        Assert.Equal(0, grid.Rows(0).Cells(2).Value)
        ' Sorted, each line keeps its own seconds.
        Dim counted = grid.Rows(1).Cells(2).Value
        grid.Sort(grid.Columns(1), ComponentModel.ListSortDirection.Descending)
        ' Sorting state descending puts busy first in the view's own list too, and it keeps its
        ' count.
        Assert.Same(busy, view.list(0))
        Assert.Equal(counted, grid.Rows(0).Cells(2).Value)
        ' With the time column hidden, a line's state still changes.
        view.SelezionaColonneToolStripMenuItem.DropDownItems("time").PerformClick()
        free.state = line.status.RINGING
        ' The time column is hidden too, so free, now in row 1, changes only its icon, to yellow.
        Assert.Equal(Color.Yellow.ToArgb(), icon(1))
        ' Columns shown again go back to their places.
        For Each name In {"state", "time", "state"}
            view.SelezionaColonneToolStripMenuItem.DropDownItems(name).PerformClick()
        Next
        ' Hiding state, showing time and showing state again leaves status, state, time, with id
        ' still hidden.
        Assert.Equal({"status", "state", "time"}, grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) CStr(c.Tag)))
        Assert.Empty(uiErrors)
    End Sub

    <Fact>
    Public Sub LinesViewHangsATrunkThroughTheAcdInterfaceAndItsWatchdogResetsAStuckTrunk()
        Dim got As New ConcurrentQueue(Of EventArgs)
        Dim collect As DlgEvents = Sub(sender, e) got.Enqueue(e)
        Dim trunks As New Trunks
        ' A zombie of this test's own: other tests place calls on the same server.
        Dim zombie As New Zombie With {.id = "z12", .JoinedChannelNR = "1", .EventHandler = collect}
        Dim t1 As New trunk With {.id = "1", .serverid = "1", .EventHandler = collect}
        ' This trunk has no handler and no channel. It starts CONNECTED for the watchdog part of
        ' the test.
        Dim stuck As New trunk With {.id = "2", .state = line.status.CONNECTED}
        trunks.Add(t1)
        trunks.Add(stuck)
        Dim acd As New [interface] With {.hostname = "127.0.0.1", .username = "drariren", .password = "drariren",
                                         .zombiecontext = "zombies", .interfaceid = 1, .EventHandler = collect}
        acd.DelegateGetZombie = Function(nr) If(nr = zombie.id, zombie, Nothing)
        acd.DelegateGetZombieByChannelId = Function(server, channel) Nothing
        acd.DelegateGetTrunkByNumber = AddressOf trunks.GetByNumber
        acd.DelegateGetTrunkByChannelId = AddressOf trunks.GetByChannelID

        Dim view = Open(New frmLines(ChannelType.Trunk, Columns(LineColumns)))
        view.DelegateHang = Sub(interfaceid, channelid)
                                ' The view passes the interface id as a string, so it is compared
                                ' with CStr(acd.interfaceid), which is "1".
                                If interfaceid = CStr(acd.interfaceid) Then acd.Hang(channelid)
                            End Sub
        view.list.Add(t1)
        view.list.Add(stuck)
        Try
            Assert.True(acd.login())
            Assert.True(acd.Dial("0612345", zombie.id, "outbound"))
            WaitUntil(Function() t1.channelid IsNot Nothing, "the call did not reach the trunk")
            Dim channel = t1.channelid
            Choose(view.DataGridView1, 0)
            view.HangToolStripMenuItem.PerformClick()
            WaitUntil(Function() got.OfType(Of events.HangUpEvent)().Any(Function(e) e.ChannelType = ChannelType.Trunk), "the server hung nothing up")
            Dim down = got.OfType(Of events.HangUpEvent)().First(Function(e) e.ChannelType = ChannelType.Trunk)
            ' The trunk's HangUpEvent carries the channel name as its ChannelNr.
            Assert.Equal(channel, down.ChannelNr)
            Assert.Equal(line.CallResults.NORMAL_CLEARING, down.callResult)
        Finally
            ' Logging out in Finally ends the session even when an assert above fails.
            acd.logout()
        End Try

        ' A trunk connected for a minute (the time column) is reset by the 2-second watchdog.
        view.DataGridView1.Rows(1).Cells(3).Value = 60
        WaitUntil(Function() stuck.state = line.status.FREE, "the watchdog left the stuck trunk")
        ' t1 was freed by its own hangup.
        Assert.Equal(line.status.FREE, t1.state)
        Assert.Empty(uiErrors)
    End Sub

    <Fact>
    Public Sub CampaignsViewEnablesDisablesResetsAndTunesTheChosenCampaigns()
        Dim view = Open(New frmCampaigns(Columns("<status type=""image"">true</status><name type=""string"" bind=""name"">true</name>" &
            "<enabled type=""string"" bind=""enabled"">true</enabled><isopen type=""string"" bind=""isopen"">true</isopen>"),
            DrariRen.mix.constants.apps.om_accounts))
        Dim spring As New campaign With {.id = "1", .name = "spring", .enabled = True, .isopen = True}
        Dim summer As New campaign With {.id = "2", .name = "summer", .enabled = True, .isopen = True}
        Dim autumn As New campaign With {.id = "3", .name = "autumn", .enabled = True}
        For Each c In {spring, summer, autumn}
            view.list.Add(c)
        Next
        Dim resets As New List(Of Integer), recalculated As New List(Of Integer)
        AddHandler view.ResetRequested, Sub(id) resets.Add(id)
        AddHandler view.ForceCalculateStat, Sub(id) recalculated.Add(id)
        Dim grid = view.DataGridView1
        ' The status column shows an Image.
        Assert.IsAssignableFrom(Of Image)(grid.Rows(0).Cells(0).FormattedValue)

        ' Two rows chosen: both actions are offered.
        Choose(grid, 0, 1)
        ' Showing the menu lets it set which actions are enabled from the rows chosen. With spring
        ' and summer both enabled, abilita is still offered.
        view.ContextMenuStrip1.Show(view, Point.Empty)
        Assert.True(view.menu_abilita.Enabled)
        view.menu_disabilita.PerformClick()
        view.ContextMenuStrip1.Close()
        Assert.False(spring.enabled)
        Assert.False(summer.enabled)
        Assert.True(autumn.enabled)
        ' One row chosen: only the action that turns it the other way.
        Choose(grid, 0)
        view.ContextMenuStrip1.Show(view, Point.Empty)
        ' spring is disabled now, so only abilita is offered.
        Assert.False(view.menu_disabilita.Enabled)
        view.menu_abilita.PerformClick()
        view.ContextMenuStrip1.Close()
        Assert.True(spring.enabled)
        Assert.False(summer.enabled)

        spring.CallList.Add(New contact)
        spring.progress_auto = 4
        ' Blocking recalls empties spring's call list, sets progress_auto to 0 and raises
        ' ResetRequested with spring's id, 1.
        view.BloccaRichiamiToolStripMenuItem.PerformClick()
        Assert.Empty(spring.CallList)
        Assert.Equal(0, spring.progress_auto)
        Assert.Equal({1}, resets)
        ' Unloading and releasing drop the chosen campaign's contacts.
        spring.CallList.AddRange({New contact, New contact})
        view.menu_scaricacontatti.PerformClick()
        Assert.Empty(spring.CallList)
        spring.CallList.Add(New contact)
        view.RilasciaContattiToolStripMenuItem.PerformClick()
        Assert.Empty(spring.CallList)

        Choose(grid, 1, 2)
        ' Typing a boost applies it right away to the chosen rows, summer and autumn, and leaves
        ' spring at Nothing.
        view.BoostToolStripComboBox.Text = "20"
        Assert.Equal({Nothing, "20", "20"}, {spring.boost, summer.boost, autumn.boost})
        view.PercCallsToolStripComboBox.Text = "50"
        view.ImpostaPercCallsToolStripMenuItem.PerformClick()
        Assert.Equal("50", summer.PercCalls)
        Assert.False(autumn.PercCallAuto)
        view.PercCallsToolStripComboBox.Text = "Auto"
        view.ImpostaPercCallsToolStripMenuItem.PerformClick()
        ' "Auto" turns automatic mode on for both campaigns and asks for a new statistic for each
        ' of them. The ids are sorted because the order of the requests is not fixed.
        Assert.True(summer.PercCallAuto AndAlso autumn.PercCallAuto)
        Assert.Equal({2, 3}, recalculated.OrderBy(Function(id) id))

        ' After a click on a header, a new campaign joins the view once.
        ClickHeader(grid, 1)
        view.list.Add(New campaign With {.id = "4", .name = "winter"})
        Assert.Equal(4, grid.RowCount)
        ' A column shown again goes back to its place.
        For Each i In {1, 2, 2}
            ' The items are taken as status, name, enabled, isopen: name is hidden, enabled is
            ' hidden, then enabled comes back, which gives status, enabled, isopen.
            view.SelezionaColonneToolStripMenuItem.DropDownItems(i).PerformClick()
        Next
        Assert.Equal({"status", "enabled", "isopen"}, grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) CStr(c.Tag)))
        Assert.Empty(uiErrors)
    End Sub

    <Fact>
    Public Sub DataprovidersViewAsksToRestartTheChosenProvider()
        Dim view = Open(New frmDataproviders(Columns("<status type=""image"">true</status><id type=""string"" bind=""id"">true</id>" &
            "<state type=""string"" bind=""state"">true</state>")))
        Dim crm As New DrariRen.data.provider With {.id = "crm", .state = DrariRen.data.provider.status.CONNECTED}
        Dim lists As New DrariRen.data.provider With {.id = "lists", .state = DrariRen.data.provider.status.PAUSED}
        view.list.Add(crm)
        view.list.Add(lists)
        Dim asked As DrariRen.data.provider = Nothing
        ' The request carries the provider of the chosen row, here lists in row 1.
        AddHandler view.OnRestartRequested, Sub(p) asked = p
        Choose(view.DataGridView1, 1)
        view.RiprendiToolStripMenuItem.PerformClick()
        Assert.Same(lists, asked)
        view.ChiudiFinestraToolStripMenuItem.PerformClick()
        Assert.False(view.Visible)
        Assert.Empty(uiErrors)
    End Sub

    <Fact>
    Public Sub DataprovidersViewShowsAColumnAgainInItsPlace()
        Dim view = Open(New frmDataproviders(Columns("<status type=""image"">true</status><id type=""string"" bind=""id"">true</id>" &
            "<state type=""string"" bind=""state"">true</state>")))
        Dim items = view.SelezionaColonneToolStripMenuItem.DropDownItems
        ' Item 0 hides status, and id is hidden and shown again, which leaves id, state.
        items(0).PerformClick()
        items(1).PerformClick()
        items(1).PerformClick()
        Assert.Equal({"id", "state"}, view.DataGridView1.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) CStr(c.Tag)))
    End Sub

    <Fact>
    Public Sub AlarmsPanelListsAlarmsAddedFromAnyThreadAndDropsThemByOwnerAndId()
        Dim host = Open(New Form())
        Dim panel As New alarmsMgr With {.Dock = DockStyle.Fill}
        host.Controls.Add(panel)
        ' The alarms come from a pool thread, so the panel must pass them to the UI thread.
        ' WaitUntil pumps the messages that do this.
        Dim raising = Task.Run(Sub()
                                   panel.add(New alarm With {.level = 2, .owner = "trunks", .id = "1", .type = "stuck", .info = "reset"})
                                   panel.add(New alarm With {.level = 1, .owner = "acd", .id = "1", .type = "login", .info = "refused"})
                                   panel.add(New alarm With {.level = 2, .owner = "trunks", .id = "1", .type = "stuck", .info = "reset again"})
                               End Sub)
        ' The two alarms with owner "trunks" and id "1" still make two separate rows, so there are
        ' 3 rows.
        WaitUntil(Function() raising.IsCompleted AndAlso panel.alarmsList.Items.Count = 3, "the alarms were not listed")
        Dim first = panel.alarmsList.Items(0)
        Assert.Equal(2, first.ImageIndex)
        ' Sub-item 0 is the item's own text. The rest are level, owner, id, type and info, and the
        ' image index follows the level, 2.
        Assert.Equal({"2", "trunks", "1", "stuck", "reset"}, first.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(1).Select(Function(s) s.Text))

        ' Removing by owner and id drops both "trunks"/"1" alarms, from the list and from
        ' alarmDict.
        panel.remove("trunks", "1")
        WaitUntil(Function() panel.alarmsList.Items.Count = 1, "the trunk's alarms stayed")
        Assert.Equal("acd", panel.alarmsList.Items(0).SubItems(2).Text)
        Assert.Equal("acd", panel.alarmDict.Single().owner)
        Assert.Empty(uiErrors)
    End Sub

    <Fact>
    Public Sub AlarmsPanelKeepsTheAlarmsAddedAndRemovedFromSeveralThreadsAtOnce()
        Dim host = Open(New Form())
        Dim panel As New alarmsMgr With {.Dock = DockStyle.Fill}
        host.Controls.Add(panel)
        ' Four pools raise 100 alarms each at the same time and drop every other one.
        Dim raise = Sub(pool As String)
                        For i = 1 To 100
                            panel.add(New alarm With {.level = 1, .owner = pool, .id = CStr(i), .type = "busy", .info = "all lines busy"})
                            ' Each even i drops the odd id just before it, so each pool keeps 50
                            ' of its 100 alarms, and 4 pools keep 200.
                            If i Mod 2 = 0 Then panel.remove(pool, CStr(i - 1))
                        Next
                    End Sub
        Task.WaitAll({"a", "b", "c", "d"}.Select(Function(pool) Task.Run(Sub() raise(pool))).ToArray())
        ' The count is read before any message is pumped, so add and remove must update the
        ' dictionary on the calling threads.
        Assert.Equal(200, panel.alarmDict.Count)
        ' Runs the queued list updates, so an error in any of them reaches uiErrors.
        Application.DoEvents()
        Assert.Empty(uiErrors)
    End Sub

    <Fact>
    Public Sub CustomersAndServersWindowsOpen()
        Dim customers = Open(New DrariRen.frmCustomers())
        ' The customers grid opens with 3 columns.
        Assert.Equal(3, customers.DataGridView1.ColumnCount)
        Assert.True(Open(New DrariRen.frmServers()).Visible)
    End Sub
End Class
