' Shows campaign objects in a virtual-mode grid whose columns come from an XML node list: a node's
' inner text "true" marks it visible, and its attributes give the column type, bound property and
' header text. The constructor builds the visible columns and one checkable menu item per node,
' and toggling an item inserts or removes that column and raises OnColumnViewerChanged with the
' bound property name. Load creates an AsyncBindableList tied to the grid, binds it, and reports
' every bound node's visibility. Column 0 shows a status image worked out from cells 2 and 3.
' Context-menu actions work on the selected rows, using each row's index as an index into the
' list, and raise events carrying the campaign id.
Imports DrariRen.objects.campaigns
Imports System.Windows.Forms.DataGridView

Namespace objects.forms
Partial Public Class frmCampaigns
    Public Event OnColumnViewerChanged(ByVal name As String, ByVal visible As Boolean)
    Public Event ResetRequested(ByVal campaignid As Integer)
    Public Event createListLoaderThread(ByVal campaignId As Integer)
    Public Event ForceCalculateStat(ByVal campaignid As Integer)

    ''' <summary>
    ''' Counter for column names; it is never decremented, so a column that is removed and added
    ''' again still gets a name no other column has.
    ''' </summary>
    Dim cIndex As Integer = 0

    ''' <summary>
    ''' The nodes are kept so Load can report their visibility and columnViewerChanged can work out
    ''' where a column goes back in.
    ''' </summary>
    Dim _columns As Xml.XmlNodeList
    ''' <summary>
    ''' Key 0 holds the ok image and key 1 the cancel image; getImage and CellValueNeeded read them
    ''' by those keys.
    ''' </summary>
    Private imagecollection As New Dictionary(Of Integer, Image)

    Public Sub New(ByVal columns As Xml.XmlNodeList, ByVal caller As mix.constants.apps)

        ' This call is required by the designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        Me._columns = columns
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.VirtualMode = True

        ' Every node gets a menu item, but only nodes whose text is "true" get a column now.
        For Each c As Xml.XmlNode In columns
            If LCase(c.InnerText) = "true" Then
                createColumn(c, Me.cIndex)
                cIndex = cIndex + 1
            End If


            Dim menuitem As New ToolStripMenuItem()
            With menuitem
                .CheckOnClick = True
                ' Checked takes the text through VB's String-to-Boolean conversion, so any
                ' non-empty inner text must be a Boolean word such as "true" or "false".
                If LCase(c.InnerText) <> "" Then .Checked = LCase(c.InnerText)

                If (c.Attributes("text") IsNot Nothing AndAlso c.Attributes("text").Value <> "") Then
                    .Text = c.Attributes("text").Value
                Else
                    .Text = c.Name
                End If
                ' The handler reads the node back from Tag to find the column and its attributes.
                .Tag = c

                ' Attached after Checked is set, so the initial state does not run
                ' columnViewerChanged during construction.
                AddHandler .CheckedChanged, AddressOf columnViewerChanged
            End With

            Me.SelezionaColonneToolStripMenuItem.DropDownItems.Add(menuitem)
        Next

        ' Only the om_accounts caller keeps the users and unload-contacts items visible.
        If caller <> mix.constants.apps.om_accounts Then
            menu_users.Visible = False
            menu_scaricacontatti.Visible = False
        End If
        menu_abilita.Enabled = False
        menu_disabilita.Enabled = False

        imagecollection.Add(0, resmanager.images.ImageFromByte(resources.images._16_ok))
        imagecollection.Add(1, resmanager.images.ImageFromByte(resources.images._16_cancel))
    End Sub

    ''' <summary>
    ''' The node must have a "type" attribute of "string", "integer" or "image", or col stays
    ''' Nothing. A position of -1 appends the column, and any other value inserts it at that index.
    ''' Tag stores the node name, which is how columnViewerChanged finds the column again.
    ''' </summary>
    Private Sub createColumn(ByVal node As Xml.XmlNode, ByVal colIndex As Integer, Optional ByVal position As Integer = -1)
        Dim col As DataGridViewColumn = Nothing

        If node.Attributes("type").Value = "string" Then
            col = New DataGridViewTextBoxColumn()
            col.ValueType = GetType(String)
        ElseIf node.Attributes("type").Value = "integer" Then
            col = New DataGridViewTextBoxColumn()
            col.ValueType = GetType(Integer)
        ElseIf node.Attributes("type").Value = "image" Then
            col = New DataGridViewImageColumn()
            col.ValueType = GetType(Image)
        End If

        If node.Attributes("bind") IsNot Nothing AndAlso node.Attributes("bind").Value <> "" Then
            col.DataPropertyName = node.Attributes("bind").Value
        End If

        If node.Attributes("text") IsNot Nothing Then
            col.HeaderText = node.Attributes("text").Value
        End If

        col.Name = "newC" & colIndex.ToString
        col.Tag = node.Name

        If position = -1 Then Me.DataGridView1.Columns.Add(col) Else Me.DataGridView1.Columns.Insert(position, col)
    End Sub

    Private Sub columnViewerChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim m As ToolStripMenuItem = sender
        Dim node As Xml.XmlNode = sender.tag

        If m.Checked Then
            ' Example: nodes A, B, C with A and C shown. Checking B counts A, stops at B, and
            ' inserts B at index 1, between A and C.
            Dim ci As Integer = 0
            For Each v As Xml.XmlNode In _columns
                If v Is node Then Exit For
                If DataGridView1.Columns.Cast(Of DataGridViewColumn)().Any(Function(col) col.Tag = v.Name) Then ci = ci + 1
            Next

            If ci > DataGridView1.Columns.Count - 1 Then
                ci = DataGridView1.Columns.Count
            End If
            ' The column goes back to its configured place: ci counts the nodes before this one
            ' that have a column in the grid, clamped to the column count.
            createColumn(node, cIndex, ci)
            cIndex = cIndex + 1
        Else
            ' Exit For after Remove is required: changing the collection and then going on with
            ' the For Each would throw.
            For Each c As DataGridViewColumn In DataGridView1.Columns
                If c.Tag = node.Name Then
                    DataGridView1.Columns.Remove(c)
                    Exit For
                End If
            Next
        End If


        ' Nodes without a bind value change the grid but raise no event.
        If node.Attributes("bind") IsNot Nothing AndAlso node.Attributes("bind").Value <> "" Then


            RaiseEvent OnColumnViewerChanged(node.Attributes("bind").Value, m.Checked)
        End If

    End Sub

    Private _list As campaigns.AsyncBindableList(Of campaign)
    Public Property list As campaigns.AsyncBindableList(Of campaign)
        Get
            Return Me._list
        End Get
        Set(ByVal value As campaigns.AsyncBindableList(Of campaign))
            Me._list = value
        End Set
    End Property

    Private Sub frmCampaigns_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The list receives the grid in its constructor.
        Me.list = New campaigns.AsyncBindableList(Of campaign)(Me.DataGridView1)
        AddHandler Me.list.AddingNew, AddressOf ListAdded
        Me.DataGridView1.DataSource = Me.list
        ' Attached after the binding, so the grid takes each change in before the handler
        ' re-sorts it.
        AddHandler Me.list.ListChanged, AddressOf ListChanged

        ' Raising here rather than in New lets handlers attached after construction learn each
        ' bound column's starting visibility.
        For Each c As Xml.XmlNode In Me._columns
            Dim visible As Boolean = (LCase(c.InnerText) = "true")

            If c.Attributes("bind") IsNot Nothing AndAlso c.Attributes("bind").Value <> "" Then
                RaiseEvent OnColumnViewerChanged(c.Attributes("bind").Value, visible)
            End If
        Next

        'enabled disabled images...

        menu_abilita.Image = resmanager.images.ImageFromByte(resources.images._16_enable)
        menu_disabilita.Image = resmanager.images.ImageFromByte(resources.images._16_disable)

    End Sub


    ''' <summary>
    ''' A change to isopen or enabled resets column 0's cell for that row, as the enable and disable
    ''' menu items do, and returns without sorting again.
    ''' </summary>
    Private Sub ListChanged(ByVal sender As Object, ByVal e As system.ComponentModel.ListChangedEventArgs)
        If e.ListChangedType = ComponentModel.ListChangedType.ItemChanged AndAlso e.PropertyDescriptor IsNot Nothing Then
            If e.PropertyDescriptor.DisplayName = "isopen" OrElse e.PropertyDescriptor.DisplayName = "enabled" Then
                DataGridView1.Rows(e.NewIndex).Cells(0).Value = Nothing
                Exit Sub
            End If
        End If

        ' Nothing is sorted until a header has been clicked, because currentorderCol stays Nothing
        ' until then.
        If e.ListChangedType = ComponentModel.ListChangedType.ItemAdded AndAlso currentorderCol IsNot Nothing Then
            DataGridView1.Sort(currentorderCol, Me.direction)
        End If
    End Sub

    Private currentorderCol As DataGridViewColumn
    Private direction As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending
    ''' <summary>
    ''' e.NewObject is used as both a row index and a list index, so the list must put the new
    ''' item's position there. The ok image is chosen only when enabled and isopen are both true.
    ''' </summary>
    Private Sub ListAdded(ByVal sender As Object, ByVal e As ComponentModel.AddingNewEventArgs)
        Dim cell As DataGridViewCell = DataGridView1.Rows(e.NewObject).Cells(0)
        cell.Value = Me.getImage(If(list(e.NewObject).enabled AndAlso list(e.NewObject).isopen = True, True, False))
    End Sub

   
    ''' <summary>
    ''' True maps to the ok image at key 0, False to the cancel image at key 1.
    ''' </summary>
    Private Function getImage(ByVal isenabled As Boolean) As image
        If isenabled Then
            Return imagecollection(0)
        Else
            Return imagecollection(1)
        End If
    End Function

    Private Sub DataGridView1_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValuePushed

    End Sub

    ''' <summary>
    ''' Only column 0 is computed. If cell 2 or cell 3 is False, the cancel image is used, and if
    ''' both are True, the ok image. Example: cell 2 True and cell 3 False gives the cancel image.
    ''' </summary>
    Private Sub DataGridView1_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValueNeeded
        Select Case e.ColumnIndex
            Case 0
                If Not DataGridView1.Rows(e.RowIndex).Cells(2).Value OrElse Not DataGridView1.Rows(e.RowIndex).Cells(3).Value Then
                    e.Value = imagecollection(1)
                ElseIf DataGridView1.Rows(e.RowIndex).Cells(2).Value AndAlso DataGridView1.Rows(e.RowIndex).Cells(3).Value Then
                    e.Value = imagecollection(0)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Handling the event keeps the grid from showing its default error dialog; the message only
    ''' goes to the console.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        Console.WriteLine(e.Exception.Message)
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
       
    End Sub

    Private Sub DataGridView1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DataGridView1.MouseClick

        If e.Button = MouseButtons.Right Then
            ContextMenuStrip1.Show()
        End If
    End Sub

    ''' <summary>
    ''' All three items start disabled. With several rows selected, both enable and disable are
    ''' offered. With one row, users is offered plus only the item that flips its state: an enabled
    ''' campaign gets only disable.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        menu_abilita.Enabled = False
        menu_disabilita.Enabled = False
        menu_users.Enabled = False

        If DataGridView1.SelectedRows.Count > 1 Then
            menu_abilita.Enabled = True
            menu_disabilita.Enabled = True
        ElseIf DataGridView1.SelectedRows.Count = 1 Then
            menu_users.Enabled = True
            If Me.list(DataGridView1.SelectedRows(0).Index).enabled Then
                menu_disabilita.Enabled = True
            Else
                menu_abilita.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cell 2 is written as well as the model, so CellValueNeeded sees the new state when it
    ''' rebuilds the cleared image cell. The row index is used as the list index, so rows and list
    ''' items must be in the same order.
    ''' </summary>
    Private Sub menu_abilita_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menu_abilita.Click
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            Me.list(r.Index).enabled = True
            DataGridView1.Rows(r.Index).Cells(0).Value = Nothing
            DataGridView1.Rows(r.Index).Cells(2).Value = True
        Next
    End Sub

    Private Sub menu_disabilita_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menu_disabilita.Click
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            Me.list(r.Index).enabled = False
            DataGridView1.Rows(r.Index).Cells(0).Value = Nothing
            DataGridView1.Rows(r.Index).Cells(2).Value = False
        Next
    End Sub

    ''' <summary>
    ''' unloadcontacts runs once for each CallList entry, so a campaign with an empty CallList gets
    ''' no call.
    ''' </summary>
    Private Sub menu_scaricacontatti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menu_scaricacontatti.Click
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            For Each potCont In Me.list(r.Index).CallList
                Me.list(r.Index).unloadcontacts()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Uses only the first selected row; Opening enables this item only when exactly one row is
    ''' selected.
    ''' </summary>
    Private Sub menu_users_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menu_users.Click

        Dim form As New om_frm_users("", Me.list(DataGridView1.SelectedRows(0).Index).Users)
        form.Show()
    End Sub

    ''' <summary>
    ''' Only the state is recorded here; ListChanged sorts with it when an item is added. Clicking
    ''' the same column while ascending switches to descending, and any other click sets ascending.
    ''' Example: column 2 three times gives ascending, descending, ascending. The very first click
    ''' leaves the starting ascending direction.
    ''' </summary>
    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        If Me.currentorderCol IsNot Nothing Then
            If Me.currentorderCol Is DataGridView1.Columns(e.ColumnIndex) AndAlso Me.direction = ComponentModel.ListSortDirection.Ascending Then
                Me.direction = ComponentModel.ListSortDirection.Descending
            Else
                Me.direction = ComponentModel.ListSortDirection.Ascending
            End If
        End If

        Me.currentorderCol = DataGridView1.Columns(e.ColumnIndex)
    End Sub

    ''' <summary>
    ''' Each selected campaign is reset locally first, and then its id is passed to ResetRequested
    ''' handlers.
    ''' </summary>
    Private Sub BloccaRichiamiToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BloccaRichiamiToolStripMenuItem.Click
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            Me.list(r.Index).reset()
            RaiseEvent ResetRequested(Me.list(r.Index).id)
        Next
    End Sub

    ''' <summary>
    ''' EreaseReplaceList runs once per CallList entry, so nothing happens for a campaign with an
    ''' empty CallList.
    ''' </summary>
    Private Sub RilasciaContattiToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RilasciaContattiToolStripMenuItem.Click
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            For Each potCont In Me.list(r.Index).CallList
                Me.list(r.Index).EreaseReplaceList()
            Next
        Next
    End Sub

    ''' <summary>
    ''' A single form is built; each selected row overwrites DataSource, so the last row visited
    ''' supplies the Followers shown. With no selection, the form opens with no data source set.
    ''' </summary>
    Private Sub VisualizzaFollowersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisualizzaFollowersToolStripMenuItem.Click


        Dim form As New GenericDataGrid()
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            form.ListBox1.DataSource = Me.list(r.Index).Followers

        Next
        form.Show()

    End Sub


    ''' <summary>
    ''' This runs on every text change, so each edit to the box is written to every selected
    ''' campaign's boost.
    ''' </summary>
    Private Sub BoostToolStripComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BoostToolStripComboBox.TextChanged
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            Me.list(r.Index).boost = CType(sender, ToolStripComboBox).Text
        Next
    End Sub



  
   
    ''' <summary>
    ''' As with the reset item, the campaign is reset before its id is passed to
    ''' createListLoaderThread handlers.
    ''' </summary>
    Private Sub NuovoListLoaderThreadToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NuovoListLoaderThreadToolStripMenuItem.Click
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            Me.list(r.Index).reset()
            RaiseEvent createListLoaderThread(Me.list(r.Index).id)
        Next
    End Sub

    ''' <summary>
    ''' "Auto" turns automatic mode on and asks handlers to recalculate stats. Any other text is
    ''' stored in PercCalls with automatic mode turned off.
    ''' </summary>
    Private Sub ImpostaPercCallsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImpostaPercCallsToolStripMenuItem.Click
        For Each r As DataGridViewRow In DataGridView1.SelectedRows
            If PercCallsToolStripComboBox.Text = "Auto" Then
                Me.list(r.Index).PercCallAuto = True
                RaiseEvent ForceCalculateStat(Me.list(r.Index).id)
            Else
                Me.list(r.Index).PercCalls = PercCallsToolStripComboBox.Text
                Me.list(r.Index).PercCallAuto = False
            End If
        Next
    End Sub

    Private Sub ImpostaBoosterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImpostaBoosterToolStripMenuItem.Click

    End Sub

    Private Sub BoostToolStripComboBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BoostToolStripComboBox.Click

    End Sub
End Class
End Namespace
