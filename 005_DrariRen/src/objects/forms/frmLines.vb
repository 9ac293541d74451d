' Shows trunk or station lines in a virtual-mode grid whose columns come from an XML node list.
' Each node whose text is "true" becomes a column at construction, and every node gets a checkable
' menu item that adds or removes its column later. On load the form binds an AsyncBindableList of
' the chosen mode to the grid and reports each bound column's starting visibility through
' OnColumnViewerChanged. TimerPosition and StatePosition follow the grid indexes of the time and
' state columns through every insert and removal, and both timers and the virtual-mode handlers
' read cells by them. Per-line counts live in timeCollection, read by CellValueNeeded and written
' by CellValuePushed.
Imports System.ComponentModel
Imports System.Xml

Namespace objects.forms
Public Class frmLines
    ''' <summary>
    ''' The hang and remove menu actions call these through BeginInvoke; the hang target gets a
    ''' line's serverid and channelid, the remove target a line's id.
    ''' </summary>
    Public Delegate Sub DlgHang(ByVal interfaceid As String, ByVal channelid As String)
    Public Delegate Sub DlgRemove(ByVal Station As String)
    ''' <summary>
    ''' Holds the bound list created in Load; it is late-bound, and indexing it by a row index
    ''' yields that row's line.
    ''' </summary>
    Private _list As Object
    Public Property list() As Object
        Get
            Return _list
        End Get
        Set(ByVal value As Object)
            _list = value
        End Set
    End Property
    ''' <summary>
    ''' Set once in the constructor; it picks the list type in Load and switches the station-only
    ''' menu actions on or off.
    ''' </summary>
    Private _mode As ACD.ChannelType
    Private Property mode() As ACD.ChannelType
        Get
            Return _mode
        End Get
        Set(ByVal value As ACD.ChannelType)
            _mode = value
        End Set
    End Property
    Public Event OnColumnViewerChanged(ByVal name As String, ByVal visible As Boolean)
    ''' <summary>
    ''' Counter that gives each created column a unique name such as newC0 or newC1; it keeps
    ''' growing when columns are shown again, so a re-added column never reuses an earlier name.
    ''' </summary>
    Dim cIndex As Integer = 0
    Dim Position As Integer = 0
    Dim _columns As XmlNodeList
    ''' <summary>
    ''' Maps the line shown in a grid row to the seconds counted for it. It backs the timer column
    ''' in virtual mode, so a line keeps its count wherever its row moves.
    ''' </summary>
    Private timeCollection As New Dictionary(Of line, Integer)

    Private _DelegateHang As DlgHang
    Public Property DelegateHang() As DlgHang
        Get
            Return _DelegateHang
        End Get
        Set(value As DlgHang)
            _DelegateHang = value
        End Set
    End Property
    Private _DelegateRemove As DlgRemove
    Public Property DelegateRemove() As DlgRemove
        Get
            Return _DelegateRemove
        End Get
        Set(value As DlgRemove)
            _DelegateRemove = value
        End Set
    End Property
    ''' <summary>
    ''' Columns are built only after InitializeComponent, since DataGridView1 exists from then on.
    ''' Virtual mode makes the grid ask CellValueNeeded for the image and time cells.
    ''' </summary>
    Public Sub New(_mode As ACD.ChannelType, ByVal columns As XmlNodeList)
        _columns = columns
        Me.mode = _mode
        ' This call is required by the designer.
        InitializeComponent()
        DataGridView1.AutoGenerateColumns = False
        DataGridView1.VirtualMode = True

        Dim clmnItem As ToolStripMenuItem
        For Each node As XmlNode In columns
            ' Only nodes whose text is "true" start as columns, but a menu item is made for each
            ' node so hidden ones can be shown later.
            If LCase(node.InnerText) = "true" Then
                createColumn(node, cIndex)
                cIndex += 1
            End If
            clmnItem = New ToolStripMenuItem()
            With clmnItem
                .CheckOnClick = True
                ' Non-empty text is converted to Boolean for the starting check state; otherwise
                ' the item starts unchecked.
                If LCase(node.InnerText) <> "" Then .Checked = LCase(node.InnerText)
                If Not node.Attributes("text") Is Nothing AndAlso node.Attributes("text").Value <> "" Then .Text = node.Attributes("text").Value Else .Text = node.Name

                .Tag = node
                ' The item name is the node name, which columnViewerChanged uses to find the
                ' "time" item.
                .Name = node.Name
                AddHandler .CheckedChanged, AddressOf columnViewerChanged
            End With
            SelezionaColonneToolStripMenuItem.DropDownItems.Add(clmnItem)
        Next

    End Sub
    ''' <summary>
    ''' -1 means the column is not shown. Both timers do nothing while the timer or the state column is
    ''' absent.
    ''' </summary>
    Dim TimerPosition As Integer = -1
    Dim StatePosition As Integer = -1
    ''' <summary>
    ''' Builds one text, integer or image column from the node's type attribute and appends it, or
    ''' inserts it at position when that is not -1. For a timer or state column it records the new
    ''' index: appended to a grid of 3 columns, the timer gets index 3, the count before adding.
    ''' </summary>
    Private Sub createColumn(node As XmlNode, cindex As Integer, Optional ByVal position As Integer = -1)

        Dim c As DataGridViewColumn = Nothing
        Dim timerInserted As Boolean = False
        If node.Attributes("type").Value = "string" Then
            c = New DataGridViewTextBoxColumn()
            c.ValueType = GetType(String)
            If node.Name = "state" Then
                If position = -1 Then StatePosition = DataGridView1.ColumnCount Else StatePosition = position
            End If
        ElseIf node.Attributes("type").Value = "integer" Then
            c = New DataGridViewTextBoxColumn()
            c.ValueType = GetType(Int32)
            If Not node.Attributes("istimer") Is Nothing AndAlso node.Attributes("istimer").Value = "true" Then
                If position = -1 Then
                    TimerPosition = DataGridView1.ColumnCount
                Else
                    TimerPosition = position
                    timerInserted = True
                End If

            End If
        ElseIf node.Attributes("type").Value = "image" Then
            c = New DataGridViewImageColumn()
            c.ValueType = GetType(Image)
        End If
        ' A column inserted at or before the timer column pushes it one place right. When the
        ' inserted column is the timer itself (timerInserted), TimerPosition already holds its new index
        ' and must not move.
        If TimerPosition > -1 AndAlso position > -1 AndAlso position <= TimerPosition AndAlso Not timerInserted Then
            TimerPosition += 1
        End If
        ' The same holds for the state column.
        If StatePosition > -1 AndAlso position > -1 AndAlso position <= StatePosition AndAlso node.Name <> "state" Then
            StatePosition += 1
        End If
        If Not node.Attributes("bind") Is Nothing AndAlso node.Attributes("bind").Value <> "" Then c.DataPropertyName = node.Attributes("bind").Value
        If Not node.Attributes("text") Is Nothing Then c.HeaderText = node.Attributes("text").Value

        c.Name = "newC" + cindex.ToString

        ' The node name kept in Tag is how the other handlers find a node's column again.
        c.Tag = node.Name
        If position = -1 Then
            DataGridView1.Columns.Add(c)
        Else
            DataGridView1.Columns.Insert(position, c)
        End If
    End Sub
    ''' <summary>
    ''' Column last sorted and its direction, kept between header clicks.
    ''' </summary>
    Dim currentorderCol As DataGridViewColumn
    Dim direction As ListSortDirection = ListSortDirection.Ascending
    ''' <summary>
    ''' Runs when a column menu item is checked or unchecked: checking inserts the node's column at
    ''' its XML place, unchecking removes it and shifts the tracked positions. Example: with nodes
    ''' A, B, C, D and only A and C shown, checking D counts A and C, so D is inserted at index 2.
    ''' </summary>
    Private Sub columnViewerChanged(sender As Object, e As EventArgs)
        Dim stateremoved As Boolean
        Dim clmnItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

        Dim item As XmlNode = sender.tag
        If clmnItem.Checked Then
            Dim tcIndex As Integer = 0
            For Each node As XmlNode In _columns
                If node Is item Then Exit For
                If DataGridView1.Columns.Cast(Of DataGridViewColumn)().Any(Function(col) col.Tag = node.Name) Then tcIndex += 1
            Next
            ' tcIndex counts the nodes before this one that have a column in the grid, so the
            ' column goes back to its place in the XML order. It is capped at the column count so
            ' Insert stays in range.
            If tcIndex > DataGridView1.Columns.Count - 1 Then tcIndex = DataGridView1.Columns.Count
            createColumn(item, cIndex, tcIndex)
            cIndex += 1
        Else
            For Each column As DataGridViewColumn In DataGridView1.Columns
                If column.Tag = item.Name Then
                    Dim tpos = column.Index
                    DataGridView1.Columns.Remove(column)
                    ' Removing a column left of the timer moves the timer one place left. Removing
                    ' the timer itself marks it as not shown. The same holds for the state column.
                    If tpos < TimerPosition Then
                        TimerPosition -= 1
                    ElseIf tpos = TimerPosition Then
                        TimerPosition = -1
                    End If
                    If tpos < StatePosition Then
                        StatePosition -= 1
                    ElseIf tpos = StatePosition Then
                        StatePosition = -1
                    End If
                    If item.Name = "state" Then
                        stateremoved = True

                        Exit For
                    End If
                    ' Leaving right after Remove keeps the loop from going on over the changed
                    ' column collection.
                    Exit For
                End If
            Next
            ' Hiding the state column also hides the time column, since the timers need both.
            ' Unchecking the "time" item raises this handler again for it; that column is already
            ' gone, so the second pass only raises the event.
            If stateremoved Then

                For Each column As DataGridViewColumn In DataGridView1.Columns
                    If column.Tag = "time" Then
                        DataGridView1.Columns.Remove(column)
                        TimerPosition = -1
                        DirectCast(SelezionaColonneToolStripMenuItem.DropDownItems("time"), ToolStripMenuItem).Checked = False
                        Exit For
                    End If
                Next
            End If

        End If

        ' Only nodes with a bind value are reported, passing the bound property name and the new
        ' visibility.
        If Not item.Attributes("bind") Is Nothing AndAlso item.Attributes("bind").Value <> "" Then
            RaiseEvent OnColumnViewerChanged(item.Attributes("bind").Value, clmnItem.Checked)
        End If
    End Sub
    ''' <summary>
    ''' Any status not listed falls back to image 4, the same image CellValueNeeded uses when a row
    ''' is missing.
    ''' </summary>
    Private Function getImage(status As line.status) As Image
        Dim dataImage As Integer = -1
        Select Case status
            Case line.status.FREE
                dataImage = 0
            Case line.status.DIALING_PROPOSAL, line.status.DIALING
                dataImage = 1
            Case line.status.RINGING
                dataImage = 2
            Case line.status.CONNECTED
                dataImage = 3
            Case Else
                dataImage = 4
        End Select
        Return ImageList1.Images.Item(dataImage)
    End Function

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Handles change notices from the bound list and acts only on an item change of the state
    ''' property. Column 0 is taken to be the status image column.
    ''' </summary>
    Private Sub ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs)
        If e.ListChangedType = ListChangedType.ItemChanged AndAlso e.PropertyDescriptor.DisplayName = "state" Then
            Dim statusCell As DataGridViewCell = DataGridView1.Rows(e.NewIndex).Cells(0)
            statusCell.Value = getImage(list(e.NewIndex).state)
            ' A state change restarts the per-line count when the time column is shown. The write
            ' goes through CellValuePushed into timeCollection.
            If TimerPosition > -1 Then DataGridView1.Rows(e.NewIndex).Cells(TimerPosition).Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Supplies virtual-mode values for two columns only: column 0 gets the status image, and the
    ''' timer column gets the line's stored count, or 0 before any count was pushed for it.
    ''' </summary>
    Private Sub DataGridView1_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValueNeeded
        If e.ColumnIndex = 0 Then
            If Not DataGridView1.Rows(e.RowIndex) Is Nothing AndAlso e.RowIndex <= DataGridView1.RowCount - 1 Then
                e.Value = getImage(list(e.RowIndex).state)
            Else
                e.Value = ImageList1.Images.Item(4)
            End If
        ElseIf e.ColumnIndex = TimerPosition Then
            If timeCollection.ContainsKey(list(e.RowIndex)) Then
                e.Value = timeCollection.Item(list(e.RowIndex))
            Else
                e.Value = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' The list type depends on mode, and trunk grids also lose user column reordering. The loop
    ''' reports every bound node's starting visibility so listeners match the columns built in the
    ''' constructor.
    ''' </summary>
    Private Sub frmLines_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mode = ACD.ChannelType.Trunk Then
            DataGridView1.AllowUserToOrderColumns = False
            list = New Trunks.AsyncBindableList(DataGridView1)
            AddHandler DirectCast(list, Trunks.AsyncBindableList).ListChanged, AddressOf ListChanged
        Else
            list = New stations.AsyncBindableList(DataGridView1)
            AddHandler DirectCast(list, stations.AsyncBindableList).ListChanged, AddressOf ListChanged
        End If
        DataGridView1.DataSource = list
        For Each node As XmlNode In _columns
            Dim visible As Boolean = LCase(node.InnerText) = "true"
            If Not node.Attributes("bind") Is Nothing AndAlso node.Attributes("bind").Value <> "" Then
                RaiseEvent OnColumnViewerChanged(node.Attributes("bind").Value, visible)
            End If
        Next
    End Sub

    Private Sub ChiudiFinestraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChiudiFinestraToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Starts DelegateHang for each selected row without waiting for it, then clears the selection
    ''' whether or not a delegate is set.
    ''' </summary>
    Private Sub HangToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HangToolStripMenuItem.Click
        If DelegateHang IsNot Nothing AndAlso DataGridView1.SelectedRows IsNot Nothing Then
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                Dim line As line = list(row.Index)
                DelegateHang.BeginInvoke(line.serverid, line.channelid, Nothing, Nothing)
            Next
        End If
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            row.Selected = False
        Next
    End Sub

    ''' <summary>
    ''' Calls reset on each selected row's line, then clears the selection.
    ''' </summary>
    Private Sub CleanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CleanToolStripMenuItem.Click
        If DataGridView1.SelectedRows IsNot Nothing Then
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                Dim line As line = list(row.Index)
                line.reset()
            Next
        End If
        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            row.Selected = False
        Next
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Adds one to the time cell of each row whose state cell is not FREE. The read goes through
    ''' CellValueNeeded and the write through CellValuePushed, so the count is kept in
    ''' timeCollection under the row's line.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If TimerPosition = -1 OrElse StatePosition = -1 Then Exit Sub
        For Each row As DataGridViewRow In DataGridView1.Rows
            If Not row.Cells(StatePosition).Value = line.status.FREE Then
                row.Cells(TimerPosition).Value += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores a pushed time value under the row's line, adding the key the first time; any
    ''' exception here is swallowed.
    ''' </summary>
    Private Sub DataGridView1_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValuePushed
        Try
            If e.ColumnIndex = TimerPosition Then

                If timeCollection.ContainsKey(list(e.RowIndex)) Then
                    timeCollection.Item(list(e.RowIndex)) = e.Value
                Else
                    timeCollection.Add(list(e.RowIndex), e.Value)
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError

    End Sub

    ''' <summary>
    ''' Opens a separate inspect window for each selected row's line.
    ''' </summary>
    Private Sub InspectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InspectToolStripMenuItem.Click
        If DataGridView1.SelectedRows IsNot Nothing Then
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                Dim inspect As New Global.DrariRen.frmInspect(list(row.Index))
                inspect.Show()
            Next
        End If
    End Sub


    ''' <summary>
    ''' Station grids only. The first click sorts ascending, a click on the sorted column flips the
    ''' direction, and a click on another column starts again at ascending: Name gives ascending,
    ''' Name again descending, then Id ascending.
    ''' </summary>
    Private Sub DataGridView1_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        If mode = ACD.ChannelType.Station Then
            If Not currentorderCol Is Nothing Then
                If currentorderCol Is DataGridView1.Columns(e.ColumnIndex) Then
                    If direction = ListSortDirection.Ascending Then
                        direction = ListSortDirection.Descending
                    Else
                        direction = ListSortDirection.Ascending
                    End If
                Else
                    direction = ListSortDirection.Ascending
                End If
            End If
            currentorderCol = DataGridView1.Columns(e.ColumnIndex)
            DataGridView1.Sort(currentorderCol, direction)

        End If
    End Sub

    ''' <summary>
    ''' Station grids call DelegateRemove with each selected line's id; in trunk mode a click only
    ''' disables the item.
    ''' </summary>
    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
        If mode = ACD.ChannelType.Station Then
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                Dim line As line = list(row.Index)
                If DelegateRemove IsNot Nothing Then DelegateRemove.BeginInvoke(line.id, Nothing, Nothing)
            Next
        Else
            RemoveToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub SearchToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Station grids select the first row whose line id equals the typed text and stop there; if no
    ''' row matches, a not-found message is shown. In trunk mode a click only disables the item.
    ''' </summary>
    Private Sub CercaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CercaToolStripMenuItem.Click
        If mode = ACD.ChannelType.Station Then
            Dim stationId As String = InputBox("Station ?")

            If Not stationId Is Nothing Then
                For Each row As DataGridViewRow In DataGridView1.Rows()

                    Dim line As line = list(row.Index)
                    If line.id = stationId Then
                        DataGridView1.Rows(row.Index).Selected = True
                        Exit Sub
                    End If
                Next
                MsgBox("not found", MsgBoxStyle.Exclamation)
            End If
        Else
            CercaToolStripMenuItem.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Trunk grids only: resets a line that has stayed long in one state. INUSE or DIALING_PROPOSAL
    ''' resets once its count reaches 30, and DIALING, RINGING or CONNECTED once it reaches 60;
    ''' other states are left alone.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        If mode <> ACD.ChannelType.Trunk Then Exit Sub
        If TimerPosition = -1 Then Exit Sub
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' An error on one row is swallowed so the remaining rows are still checked.
            Try


                Select Case row.Cells(StatePosition).Value
                    Case line.status.INUSE, line.status.DIALING_PROPOSAL
                        If row.Cells(TimerPosition).Value >= 30 Then
                            Dim line As line = list(row.Index)
                            line.reset()
                        End If
                    Case line.status.DIALING, line.status.RINGING, line.status.CONNECTED
                        If row.Cells(TimerPosition).Value >= 60 Then
                            Dim line As line = list(row.Index)
                            line.reset()
                        End If
                End Select
            Catch ex As Exception

            End Try
        Next
    End Sub


End Class
End Namespace
