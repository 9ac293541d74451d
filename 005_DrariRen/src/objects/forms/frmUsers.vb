' Shows a live grid of users whose columns come from an XML node list, and sends logout, prune and
' message requests for the selected users through delegates that the owner sets. Each column node
' is built into a grid column if its text is true, and it always gets a check item in the column
' menu that adds or removes that column later and raises OnColumnViewerChanged with its bind
' value. The grid runs in virtual mode: column 0 shows a status image, and a timer column keeps a
' count per user in timeCollection that Timer1 increments and a status change resets. A customer
' filter swaps the grid between the full list and a filtered copy, and ListChanged forwards new
' matching users to that copy. TimerPosition, currentorderCol and customeridFilter are shared by
' these handlers.
Imports DrariRen.objects.users
Imports DrariRen.Comet
Imports System.ComponentModel
Imports System.Xml
Namespace objects.forms
''' <summary>
''' Classe per la gestione dell'interfaccia principale degli utenti
''' </summary>
''' <remarks></remarks>
Public Class frmUsers

    ''' <summary>
    ''' Signature DelegateMessage is called with: one message and all of its receivers in a single
    ''' call.
    ''' </summary>
    Public Delegate Sub DlgMessage(ByVal message As DrariRen.Comet.AttachMessage, ByVal receivers As List(Of User))
    Public Delegate Sub DlgUser(ByVal User As User)
    ''' <summary>
    ''' Handlers get a column's bind value and whether that column is now shown.
    ''' </summary>
    Public Delegate Sub OnColumnViewerChangedEventHandler(ByVal name As String, ByVal visible As Boolean)
    Public Delegate Sub message(ByVal receivers As List(Of User), ByVal message As String)
    ''' <summary>
    ''' Raised once per bound column node on Load with its initial visibility, and again each time
    ''' that column is shown or hidden from the menu.
    ''' </summary>
    Public Event OnColumnViewerChanged As OnColumnViewerChangedEventHandler
    ''' <summary>
    ''' Suffix for the names of created columns; it only grows, so a column shown again gets a new
    ''' name rather than reusing one.
    ''' </summary>
    Private cIndex As Integer = 0
    ''' <summary>
    ''' Kept so a column shown again can be put back in XML order, and so Load can report the
    ''' initial visibility of every node.
    ''' </summary>
    Private _columns As XmlNodeList
    ''' <summary>
    ''' Keyed by the user shown in the row; holds the timer cell's value in seconds for each user.
    ''' </summary>
    Private timeCollection As New Dictionary(Of User, Integer)
    ''' <summary>
    ''' Filled once in the constructor; CellValueNeeded looks up the row user's stato here, and key
    ''' 0 is also the fallback image.
    ''' </summary>
    Private imagecollection As New Dictionary(Of Integer, System.Drawing.Image)
    ''' <summary>
    ''' Logout and prune are called once per selected user, through BeginInvoke, so the form does
    ''' not wait for them.
    ''' </summary>
    Public Property DelegateLogout As DlgUser
    Public Property DelegatePrune As DlgUser
    Public Property DelegateMessage As DlgMessage

    ''' <summary>
    ''' Punta all'operatore selezionato e lo disconnette
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LogoutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LogoutToolStripMenuItem.Click
        ' Each user is read from whatever list is bound by row index, so this works the same on
        ' the full or the filtered list.
        If Not DelegateLogout Is Nothing AndAlso DataGridView1.SelectedRows IsNot Nothing Then
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                Dim u As User = DataGridView1.DataSource(row.Index)
                DelegateLogout.BeginInvoke(u, Nothing, Nothing)
            Next
        End If
        ' Selection is cleared even when no delegate is set or nothing was sent.
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            row.Selected = False
        Next
    End Sub

    ''' <summary>
    ''' Invia un messaggio agli operatori selezionati
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MessageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MessageToolStripMenuItem.Click
        ' The dialog is modal, so its controls are read only after it closes. Only Invia closes it
        ' with OK; a dialog closed otherwise sends nothing.
        Dim messagewindow As New DrariRen.frmMessage
        messagewindow.Button1.DialogResult = DialogResult.OK
        Call messagewindow.ShowDialog(Me)

        ' Nothing is sent without a delegate or when the dialog was not closed with OK.
        If Not DelegateMessage Is Nothing AndAlso DataGridView1.SelectedRows IsNot Nothing AndAlso messagewindow.DialogResult = DialogResult.OK Then
            Dim message As Comet.AttachMessage
            Dim receivers As New List(Of User)
            If messagewindow.RadioSlide.Checked = True Then
                message.mode = Comet.messasgeMode.slide 'slide
            Else
                message.mode = Comet.messasgeMode.popup
            End If
            message.text = messagewindow.TextBox1.Text
            ' The NumericUpDown's Decimal value is converted implicitly to the timeout field.
            message.timeout = messagewindow.NumericUpDown1.Value
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                receivers.Add(DataGridView1.DataSource(row.Index))
            Next
            ' Unlike logout, one asynchronous call carries the whole receiver list.
            DelegateMessage.BeginInvoke(message, receivers, Nothing, Nothing)

        End If
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            row.Selected = False
        Next

    End Sub

#Region "filters"

    Private Sub CustomerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomerToolStripMenuItem.Click
        Try
            ' The menu is rebuilt from the current list on every click; clearing customerIds lets
            ' each customer appear once per rebuild.
            CustomerToolStripMenuItem.DropDownItems.Clear()
            customerIds.Clear()
            ' Tag -1 is the value ApplyFilter reads as "filter off".
            Dim f As ToolStripMenuItem = New ToolStripMenuItem("Tutti")
            f.Tag = -1
            AddHandler f.Click, AddressOf ApplyFilter
            CustomerToolStripMenuItem.DropDownItems.Add(f)
            ' Built from the full list, not the filtered one, so every customer stays selectable
            ' while a filter is on.
            For Each op As User In Me.list
                If (Not (customerIds.Contains(op.customer_id))) Then
                    f = New ToolStripMenuItem(op.customer_name + "(" + op.customer_id + ")")
                    f.Tag = op.customer_id
                    AddHandler f.Click, AddressOf ApplyFilter
                    CustomerToolStripMenuItem.DropDownItems.Add(f)
                    Me.customerIds.Add(op.customer_id)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The tag lands in a String field; comparing it with -1 converts it to a number, so "Tutti"
    ''' (-1) turns the filter off.
    ''' </summary>
    Private Sub ApplyFilter(sender As Object, e As EventArgs)

        customeridFilter = sender.tag
        Try
            If Not customeridFilter = -1 Then
                ' Each choice builds a fresh snapshot of matching users; users added later reach
                ' it only through ListChanged.
                tmplist = New AsyncBindableList(Of User)(Me.DataGridView1)
                For Each s As User In Me.list.Where(Function(el) el.customer_id = customeridFilter)
                    tmplist.Add(s)
                Next
                DataGridView1.DataSource = tmplist
                ' Attached after the binding, so the grid takes each change in before the handler
                ' re-sorts it.
                AddHandler tmplist.ListChanged, AddressOf TmpListChanged
                Me.Text = "Filtro customer  " + CType(sender, ToolStripMenuItem).Text
            Else
                ' The full list is rebound; the last filtered list is kept but no longer shown,
                ' and TmpListChanged then skips its stato changes.
                DataGridView1.DataSource = Me.list
                Me.Text = "Filtro customer disattivato"
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Only nodes whose text is true get a column now, in XML order, but every node gets a menu
    ''' item so it can be shown later.
    ''' </summary>
    Public Sub New(columns As XmlNodeList)
        InitializeComponent()
        _columns = columns
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.VirtualMode = True
        For Each node As XmlNode In columns
            If (LCase(node.InnerText) = "true") Then
                createColumn(node, cIndex)
                cIndex += 1
            End If
            Dim ms As New ToolStripMenuItem 'create the filter and showhide columns menuitem
            With ms
                .CheckOnClick = True
                ' Non-empty text is converted to Boolean, so it must read true or false; empty
                ' text leaves the item unchecked.
                If Not LCase(node.InnerText) = "" Then
                    .Checked = LCase(node.InnerText)
                End If
                If Not node.Attributes("text") Is Nothing AndAlso Not node.Attributes("text").Value = "" Then
                    .Text = node.Attributes("text").Value
                Else
                    .Text = node.Name
                End If
                ' The tag lets columnViewerChanged find the node. The name lets the state branch
                ' find the time item by key.
                .Tag = node
                .Name = node.Name
                ' Attached after Checked is set, so the initial state does not fire the handler
                ' and create a column twice.
                AddHandler .CheckedChanged, AddressOf columnViewerChanged
            End With
            Me.SelezionaColonneToolStripMenuItem.DropDownItems.Add(ms)
        Next
        ' Keys are status values, matched against the stato of the row's user.
        imagecollection.Add(0, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_logged_in))
        imagecollection.Add(UserBase.Status.ready_auto, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_ready))
        imagecollection.Add(UserBase.Status.nonpronto, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_not_ready))
        imagecollection.Add(7, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_out_for_work))
        imagecollection.Add(6, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_brief))
        imagecollection.Add(15, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_conference))
        imagecollection.Add(11, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_consultation))
        imagecollection.Add(UserBase.Status.Dialing, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_dialing))
        imagecollection.Add(UserBase.Status.LOGGED_OUT, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_logged_out))
        imagecollection.Add(UserBase.Status.notready_pause, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_pause))
        imagecollection.Add(UserBase.Status.TALKING, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_talking))
        imagecollection.Add(UserBase.Status.wrapup_manual, DrariRen.resmanager.images.ImageFromByte(DrariRen.resources.images._16_om_wac))
    End Sub
    ''' <summary>
    ''' Created in frmUsers_Load, not in the constructor, so it is Nothing until the form loads.
    ''' </summary>
    Public Property list As AsyncBindableList(Of User)

    ''' <summary>
    ''' Each node needs a type attribute of string, integer or image; with any other value c stays
    ''' Nothing and the following lines throw.
    ''' </summary>
    Private Sub createColumn(node As XmlNode, colIndex As Integer, Optional position As Integer = -1)
        Dim c As DataGridViewColumn = Nothing
        Dim timerInserted As Boolean = False
        If node.Attributes("type").Value = "string" Then
            c = New DataGridViewTextBoxColumn
            c.ValueType = GetType(String)
        ElseIf node.Attributes("type").Value = "integer" Then
            c = New DataGridViewTextBoxColumn
            c.ValueType = GetType(Integer)
            If Not node.Attributes("istimer") Is Nothing AndAlso node.Attributes("istimer").Value = "true" Then
                ' An appended timer takes the index the new column is about to get; an inserted
                ' one takes its insert position.
                If position = -1 Then
                    Me.TimerPosition = Me.DataGridView1.ColumnCount
                Else
                    Me.TimerPosition = position
                    timerInserted = True
                End If
            End If
        ElseIf node.Attributes("type").Value = "image" Then
            c = New DataGridViewImageColumn
            c.ValueType = GetType(Drawing.Image)
        End If
        ' A column inserted at or before an existing timer column shifts it right. For example,
        ' with the timer at 3, inserting at 2 moves it to 4, and inserting at 4 leaves it at 3.
        If (TimerPosition > -1 AndAlso position > -1 AndAlso position <= TimerPosition AndAlso Not timerInserted) Then
            TimerPosition += 1
        End If
        If Not node.Attributes("bind") Is Nothing AndAlso Not node.Attributes("bind").Value = "" Then
            c.DataPropertyName = node.Attributes("bind").Value
        End If
        If Not node.Attributes("text") Is Nothing Then
            c.HeaderText = node.Attributes("text").Value
        End If
        ' The Tag, not the Name, carries the node name. Hiding a column and finding insert
        ' positions both match on it.
        c.Name = "newC" + colIndex.ToString()
        c.Tag = node.Name
        If position = -1 Then
            Me.DataGridView1.Columns.Add(c)
        Else
            Me.DataGridView1.Columns.Insert(position, c)
        End If


    End Sub

    'On toolstripmenu checked change
    Private Sub columnViewerChanged(sender As Object, e As EventArgs)
        ' The tag is the XmlNode set in the constructor.
        Dim ms As ToolStripMenuItem = sender
        Dim node As XmlNode = sender.tag
        If ms.Checked Then 'Add or remove the corresponding column
            'find the position of the relative node
            Dim pos As Integer = 0
            ' pos counts the earlier XML nodes that currently have a column. With nodes A, B, C
            ' where A and C are shown, showing B gives pos 1, so the grid reads A, B, C.
            For Each nd As XmlNode In Me._columns
                If nd Is node Then
                    Exit For
                End If
                If Me.DataGridView1.Columns.Cast(Of DataGridViewColumn)().Any(Function(col) col.Tag = nd.Name) Then pos += 1
            Next
            If pos > Me.DataGridView1.Columns.Count - 1 Then 'adjust position
                pos = Me.DataGridView1.Columns.Count
            End If
            createColumn(node, cIndex, pos)
            cIndex += 1
        Else
            Dim removeTime As Boolean = False
            ' Exit For follows each Remove, so enumeration never continues over the changed
            ' collection.
            For Each s As DataGridViewColumn In Me.DataGridView1.Columns
                If s.Tag = node.Name Then
                    Dim index As Integer = s.Index
                    Me.DataGridView1.Columns.Remove(s)
                    ' Removing a column before the timer shifts it left. Removing the timer column
                    ' itself sets -1, which stops Timer1_Tick.
                    If index < TimerPosition Then
                        TimerPosition -= 1
                    ElseIf index = TimerPosition Then
                        TimerPosition = -1
                    End If
                    ' Hiding the state column also hides the time column.
                    If Not node.Name = "state" Then
                        Exit For
                    End If
                    removeTime = True
                    Exit For
                End If
            Next
            If removeTime Then
                For Each s As DataGridViewColumn In Me.DataGridView1.Columns
                    If s.Tag = "time" Then
                        Me.DataGridView1.Columns.Remove(s)
                        TimerPosition = -1
                        ' Unchecking the time item runs this handler again for the time node. Its
                        ' column is already gone, so that call only raises the event for time's
                        ' bind.
                        CType(Me.SelezionaColonneToolStripMenuItem.DropDownItems("time"), ToolStripMenuItem).Checked = False
                        Exit For
                    End If
                Next
            End If
        End If

        ' Nodes without a bind value change the grid but are not reported.
        If Not node.Attributes("bind") Is Nothing AndAlso Not node.Attributes("bind").Value = "" Then

            RaiseEvent OnColumnViewerChanged(node.Attributes("bind").Value, ms.Checked)

        End If
    End Sub

    Private Sub frmUsers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Filtro customer disattivato"
        ' The list is created and bound here, so anything that reads list, such as the customer
        ' menu, relies on Load having run.
        list = New AsyncBindableList(Of User)(Me.DataGridView1)

        Me.DataGridView1.DataSource = list
        ' Attached after the binding, so the grid takes each change in before the handler
        ' re-sorts it.
        AddHandler list.ListChanged, AddressOf ListChanged
        ' Reports the initial visibility of every bound node, including those with no column, so
        ' the listener starts from the XML state.
        For Each node As XmlNode In _columns
            Dim istrue As Boolean = (LCase(node.InnerText) = "true")
            If Not node.Attributes("bind") Is Nothing AndAlso Not node.Attributes("bind").Value = "" Then
                RaiseEvent OnColumnViewerChanged(node.Attributes("bind").Value, istrue)
            End If
        Next
    End Sub

    Private Sub ListChanged(sender As Object, e As ListChangedEventArgs)
        Try
            ' A stato change resets the user's timer while the grid shows this list. In virtual mode
            ' the write goes through CellValuePushed into timeCollection. With no timer column,
            ' Cells(-1) throws and the outer Try swallows it.
            If e.ListChangedType = ListChangedType.ItemChanged AndAlso e.PropertyDescriptor.DisplayName = "stato" AndAlso DataGridView1.DataSource Is sender Then
                'rimetto a 0 il contatore
                If (Not Me.list.Item(e.NewIndex).stato = UserBase.Status.LOGGED_OUT) Then
                    DataGridView1.Rows(e.NewIndex).Cells(TimerPosition).Value = 0
                End If

            ElseIf e.ListChangedType = ListChangedType.ItemAdded AndAlso Not currentorderCol Is Nothing Then
                ' currentorderCol stays Nothing until a header is clicked, so before that new
                ' items are left where they land.
                Me.DataGridView1.Sort(currentorderCol, direction)
            End If
            ' A separate If, not ElseIf, so a new user can be both sorted and copied into the
            ' filtered list.
            If e.ListChangedType = ListChangedType.ItemAdded Then
                Try
                    If (Not customeridFilter = -1) Then
                        Dim u As User = Me.list.Item(e.NewIndex)
                        ' Only new users of the active customer are copied; changes to existing
                        ' users are not mirrored, and users from before the filter are in tmplist
                        ' already.
                        If u.customer_id = customeridFilter AndAlso Not tmplist Is Nothing Then
                            tmplist.Add(u)
                        End If
                    End If
                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors ListChanged for the filtered list, and drops users who log out while the filter is
    ''' on. A filtered list the grid no longer shows changes nothing.
    ''' </summary>
    Private Sub TmpListChanged(sender As Object, e As ListChangedEventArgs)

        ' Unlike ListChanged, this checks TimerPosition first, so with no timer column nothing is
        ' written.
        If e.ListChangedType = ListChangedType.ItemChanged AndAlso e.PropertyDescriptor.DisplayName = "stato" AndAlso DataGridView1.DataSource Is sender AndAlso Not tmplist.Item(e.NewIndex).stato = UserBase.Status.LOGGED_OUT AndAlso TimerPosition > -1 Then
            DataGridView1.Rows(e.NewIndex).Cells(TimerPosition).Value = 0

        ElseIf e.ListChangedType = ListChangedType.ItemAdded AndAlso Not currentorderCol Is Nothing Then
            Me.DataGridView1.Sort(currentorderCol, direction)
        ElseIf e.ListChangedType = ListChangedType.ItemChanged AndAlso e.PropertyDescriptor.DisplayName = "stato" AndAlso DataGridView1.DataSource Is sender AndAlso tmplist.Item(e.NewIndex).stato = UserBase.Status.LOGGED_OUT Then
            ' The user leaves only the filtered list; it stays in the full list.
            tmplist.Remove(tmplist.Item(e.NewIndex))

        End If
    End Sub

    ''' <summary>
    ''' Virtual mode calls this for cells without a bound value; column 0 is always treated as the
    ''' status-image column.
    ''' </summary>
    Private Sub DataGridView1_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValueNeeded
        Try
            If e.ColumnIndex = 0 Then
                If DataGridView1.Rows(e.RowIndex) IsNot Nothing AndAlso e.RowIndex <= DataGridView1.RowCount - 1 Then
                    ' A stato with no image in imagecollection throws KeyNotFoundException, which
                    ' is swallowed, so the cell gets no value.
                    e.Value = imagecollection.Item(DataGridView1.DataSource(e.RowIndex).stato)
                Else
                    e.Value = imagecollection.Item(0)
                End If
            ElseIf e.ColumnIndex = Me.TimerPosition Then
                ' Timer values are looked up by user, so a count follows the user across sorting
                ' and filtering; a user never pushed starts at 0.
                Dim u As User = DataGridView1.DataSource(e.RowIndex)
                If timeCollection.ContainsKey(u) Then
                    e.Value = timeCollection.Item(u)
                Else
                    e.Value = 0
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    'Every second increment each row's cell value
    Private TimerPosition As Integer = -1
#Region "Timer"
    ''' <summary>
    ''' Reading Value goes through CellValueNeeded and writing it through CellValuePushed, so a user
    ''' at 41 is stored as 42 in timeCollection.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        'Exit if timer status is disabled
        If Me.TimerPosition = -1 Then
            Exit Sub
        End If
        For Each row As DataGridViewRow In DataGridView1.Rows
            row.Cells(TimerPosition).Value += 1
        Next
    End Sub
    'When a new value is returned by the list update the timer dictionary
    'used as a reference in DataGridView1_CellValueNeeded

#End Region

    Private Sub DataGridView1_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValuePushed
        Try

            ' The value follows the user shown in the row, not the row position.
            If e.ColumnIndex = TimerPosition Then
                ' e.Value is converted implicitly to Integer when stored.
                Dim u As User = DataGridView1.DataSource(e.RowIndex)
                If timeCollection.ContainsKey(u) Then
                    timeCollection.Item(u) = e.Value
                Else
                    timeCollection.Add(u, e.Value)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handling the event keeps the grid from showing its default error dialog; the message goes
    ''' only to the console.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        Console.WriteLine(e.Exception.Message)
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub


    Dim currentorderCol As DataGridViewColumn
    Dim direction As System.ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending
    ''' <summary>
    ''' Clicking the column already sorted ascending switches it to descending; any other click, or
    ''' a second click on a descending column, switches it to ascending. The first click ever keeps
    ''' the initial Ascending.
    ''' </summary>
    Private Sub DataGridView1_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        If Not Me.currentorderCol Is Nothing Then
            If currentorderCol Is DataGridView1.Columns(e.ColumnIndex) AndAlso Me.direction = ComponentModel.ListSortDirection.Ascending Then
                direction = ComponentModel.ListSortDirection.Descending
            Else
                direction = ComponentModel.ListSortDirection.Ascending
            End If

        End If
        currentorderCol = DataGridView1.Columns(e.ColumnIndex)
    End Sub
    ''' <summary>
    ''' Customer ids already in the menu during one rebuild; cleared at the start of each rebuild.
    ''' </summary>
    Private customerIds As New List(Of String)
    Private tmplist As AsyncBindableList(Of User)
    ''' <summary>
    ''' The field is a String, so the -1 is stored as "-1"; -1 means no filter, and ListChanged
    ''' reads it too.
    ''' </summary>
    Private customeridFilter As String = -1
    Private customeridfiltername As String = "Tutti"

    Private Sub ChiudiFinestraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChiudiFinestraToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub InspectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InspectToolStripMenuItem.Click
        If Not DataGridView1.SelectedRows Is Nothing Then
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                ' Each selected user opens its own non-modal window; selection is not cleared
                ' here.
                Dim w As New DrariRen.frmInspect(DataGridView1.DataSource(row.Index))
                w.Show()
            Next
        End If
    End Sub

    Private Sub PruneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PruneToolStripMenuItem.Click
        ' Same pattern as logout: one asynchronous call per selected user, then the selection is
        ' cleared even if no delegate is set.
        If Not DelegatePrune Is Nothing AndAlso DataGridView1.SelectedRows IsNot Nothing Then
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                Dim u As User = DataGridView1.DataSource(row.Index)
                DelegatePrune.BeginInvoke(u, Nothing, Nothing)
            Next
        End If
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            row.Selected = False
        Next
    End Sub
End Class
End Namespace
