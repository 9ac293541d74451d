' Shows data providers in a grid whose columns are defined by an XML node list. At construction,
' each node whose inner text is "true" becomes a column, and every node gets a check menu item
' that can later add or remove its column. On load, the grid runs in virtual mode over an
' AsyncBindableList. Column 0 gets its image from CellValueNeeded, which looks up the status held
' in column 2. Column visibility is reported through OnColumnViewerChanged, and restarting the
' selected provider is requested through OnRestartRequested.
Imports DrariRen.data
Imports DrariRen.data.providers
Imports DrariRen.resources
Imports System.Xml

Namespace objects.forms
Public Class frmDataproviders

    ''' <summary>
    ''' Raised with a node's bind value and whether its column is shown: at load for each bound
    ''' node, and again whenever its menu item is toggled.
    ''' </summary>
    Public Delegate Sub OnColumnViewerChangedEventHandler(name As String, visible As Boolean)
    Public Event OnColumnViewerChanged As OnColumnViewerChangedEventHandler

    ''' <summary>
    ''' Raised by the resume menu item with the list item behind the first selected row.
    ''' </summary>
    Public Delegate Sub OnRestartRequestedEventHandler(provider As data.provider)
    Public Event OnRestartRequested As OnRestartRequestedEventHandler

    ''' <summary>
    ''' Column-name counter shared by the constructor and columnViewerChanged; it only grows, so a
    ''' re-added column gets a fresh name (newC3 rather than its earlier newC0).
    ''' </summary>
    Private cIndex As Integer = 0

    ''' <summary>
    ''' Kept so Load and columnViewerChanged can walk the same definitions again in XML order.
    ''' </summary>
    Private _columns As XmlNodeList
    ''' <summary>
    ''' Maps a provider status value to the image shown in column 0.
    ''' </summary>
    Private imagecollection As Dictionary(Of Integer, Image) = New Dictionary(Of Integer, Image)

    ''' <summary>
    ''' creates a new frmDataproviders instance
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(columns As XmlNodeList)

        ' This call is required by the designer.
        InitializeComponent()

        _columns = columns

        DataGridView1.AutoGenerateColumns = False
        ' In virtual mode the grid asks CellValueNeeded for the values of unbound cells such as
        ' the status image.
        DataGridView1.VirtualMode = True

        ' Inizializzo i controlli
        Dim t As ToolStripMenuItem
        ' The inner text decides initial visibility, compared case-insensitively through LCase.
        For Each c As XmlNode In columns
            ' creo le colonne che voglio visualizzare

            If LCase(c.InnerText) = "true" Then

                Me.createColumn(c, cIndex)
                cIndex = cIndex + 1

            End If

            ' Imposto gli items per abilitare e disabilitare
            ' la visualizzazione delle colonne
            t = New ToolStripMenuItem
            With t
                .CheckOnClick = True

                ' devo trovare il checked state
                If LCase(c.InnerText) <> "" Then
                    ' Empty inner text skips this, leaving the item unchecked.
                    .Checked = CBool(LCase(c.InnerText))
                End If

                ' devo trovare il testo
                ' ricerco il valore dell'attributo 'text'

                If (c.Attributes("text") IsNot Nothing AndAlso c.Attributes("text").Value <> "") Then
                    ' The label uses a non-empty text attribute, otherwise the element name.
                    .Text = c.Attributes("text").Value
                Else
                    .Text = c.Name
                End If

                ' verifico se posso togliere la proprietà
                If Not c.Attributes("canremove") Is Nothing AndAlso c.Attributes("canremove").Value = "false" Then
                    ' canremove="false" disables the item, so that column's visibility cannot be
                    ' changed from the menu.
                    .Enabled = False
                Else
                    .Enabled = True
                End If

                ' The node travels in Tag so columnViewerChanged knows which definition was
                ' toggled.
                .Tag = c
                AddHandler .CheckedChanged, AddressOf columnViewerChanged
            End With

            SelezionaColonneToolStripMenuItem.DropDownItems.Add(t)

        Next

        imagecollection.Add(data.provider.status.CONNECTED, resmanager.images.ImageFromByte(images._16_ok))
        imagecollection.Add(data.provider.status.NOT_CONNETCTED, resmanager.images.ImageFromByte(images._16_cancel))
        imagecollection.Add(data.provider.status.PAUSED, resmanager.images.ImageFromByte(images._16_help))
    End Sub

    Private _list As AsyncBindableList
    Public Property list() As AsyncBindableList
        Get
            Return _list
        End Get
        Set(value As AsyncBindableList)
            _list = value
        End Set
    End Property

    ''' <summary>
    ''' Creates a column based on a node passed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub createColumn(node As XmlNode, cindex As Integer, Optional position As Integer = -1)

        ' Only the type values string, integer and image choose a column kind.
        Dim c As DataGridViewColumn

        ' Se ho un solo valore 
        ' utilizzo i parametri passati dal node
        ' utilizzo il tag type per recuperare il tipo di dato 
        If node.Attributes("type").Value = "string" Then

            c = New DataGridViewTextBoxColumn()
            c.ValueType = GetType(String)

        ElseIf node.Attributes("type").Value = "integer" Then

            c = New DataGridViewTextBoxColumn
            c.ValueType = GetType(Integer)

        ElseIf node.Attributes("type").Value = "image" Then

            c = New DataGridViewImageColumn
            c.ValueType = GetType(Image)

        End If

        If node.Attributes("bind") IsNot Nothing AndAlso node.Attributes("bind").Value <> "" Then
            ' A bound column takes its value from the list item's property with this name.
            c.DataPropertyName = node.Attributes("bind").Value
        End If

        If node.Attributes("text") IsNot Nothing Then
            c.HeaderText = node.Attributes("text").Value
        End If

        c.Name = "newC" & cindex.ToString
        ' Tag holds the node name; columnViewerChanged matches grid columns to nodes by this tag,
        ' not by column Name.
        c.Tag = node.Name
        ' The default of -1 appends; any other value inserts at that index.
        If position = -1 Then
            Me.DataGridView1.Columns.Add(c)
        Else
            Me.DataGridView1.Columns.Insert(position, c)
        End If

    End Sub

    Private Sub columnViewerChanged(sender As Object, e As EventArgs)

        Dim t As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim node As XmlNode = sender.tag


        ' Se il checkbox è selezionato aggiungo la colonna
        ' Se non è selezionato rimuovo la colonna
        If t.Checked Then


            ' recupero l'indice della colonna, in modo da poterla aggiungere nella corretta posizione
            Dim position As Integer = 0
            ' Counts the earlier XML nodes whose column is in the grid. Example: with nodes A, B,
            ' C, D and only A and C shown, re-checking D gives position 2, placing it after C.
            For Each c As XmlNode In _columns
                If c Is node Then
                    Exit For
                End If
                If Me.DataGridView1.Columns.Cast(Of DataGridViewColumn)().Any(Function(col) col.Tag = c.Name) Then position = position + 1

            Next

            ' position counts the nodes before this one that have a column in the grid, so the
            ' column goes back to its place in the XML order; it never passes the grid's end.
            If position > Me.DataGridView1.Columns.Count - 1 Then position = Me.DataGridView1.Columns.Count

            createColumn(node, cIndex, position)
            cIndex = cIndex + 1

        Else

            ' Exit For after Remove stops the loop from continuing over a collection that has just
            ' changed.
            For Each c As DataGridViewColumn In Me.DataGridView1.Columns
                If c.Tag = node.Name Then
                    Me.DataGridView1.Columns.Remove(c)
                    Exit For
                End If
            Next

        End If

        ' Nodes without a bind value change the grid only and raise no event.
        If Not node.Attributes("bind") Is Nothing AndAlso node.Attributes("bind").Value <> "" Then RaiseEvent OnColumnViewerChanged(node.Attributes("bind").Value, t.Checked)

    End Sub

    Private Sub frmDataproviders_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The list is given the grid, and ListChanged is hooked before the list becomes the
        ' DataSource.
        Me.list = New AsyncBindableList(Me.DataGridView1)
        AddHandler Me.list.ListChanged, AddressOf ListChanged
        Me.DataGridView1.DataSource = Me.list

        ' Reports the constructor's initial visibility of each bound node so listeners start in
        ' step with the grid.
        For Each c As XmlNode In _columns

            Dim get_true As Boolean = LCase(c.InnerText) = "true"

            If c.Attributes("bind") IsNot Nothing AndAlso c.Attributes("bind").Value <> "" Then RaiseEvent OnColumnViewerChanged(c.Attributes("bind").Value, get_true)

        Next
    End Sub

    ''' <summary>
    ''' When an item's "state" property changes, the first cell of that row, which holds the status
    ''' image, is cleared.
    ''' </summary>
    Private Sub ListChanged(sender As Object, e As ComponentModel.ListChangedEventArgs)

        If e.ListChangedType = ComponentModel.ListChangedType.ItemChanged Then

            If e.PropertyDescriptor.DisplayName = "state" Then
                ' Aggiorno l'immagine sulla lista
                Me.DataGridView1.Rows(e.NewIndex).Cells(0).Value = Nothing
            End If

        End If
    End Sub

    Private Sub DataGridView1_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValueNeeded

        ' Any exception while reading rows or cells is caught and ignored, leaving e.Value as it
        ' was.
        Try

            If e.ColumnIndex = 0 Then

                If Not Me.DataGridView1.Rows(e.RowIndex) Is Nothing Then

                    ' The status is read from column 2 of the same row; a value matching none of
                    ' the three cases leaves e.Value unset.
                    Select Case Me.DataGridView1.Rows(e.RowIndex).Cells(2).Value

                        Case data.provider.status.CONNECTED : e.Value = imagecollection(data.provider.status.CONNECTED)
                        Case data.provider.status.NOT_CONNETCTED : e.Value = imagecollection(data.provider.status.NOT_CONNETCTED)
                        Case data.provider.status.PAUSED : e.Value = imagecollection(data.provider.status.PAUSED)

                    End Select

                Else
                    e.Value = imagecollection(data.provider.status.PAUSED)
                End If

            Else
                ' Cells outside column 0 are given the PAUSED image.
                e.Value = imagecollection(data.provider.status.PAUSED)
            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub DataGridView1_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles DataGridView1.CellValuePushed

    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Grid data errors are only written to the console.
        System.Console.WriteLine(e.Exception.Message)
    End Sub

    Private Sub ChiudiFinestraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChiudiFinestraToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub RiprendiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RiprendiToolStripMenuItem.Click

        ' Without a selected row, nothing is raised.
        If Me.DataGridView1.SelectedRows.Count <= 0 Then Exit Sub

        Try

            ' Indexes the DataSource late-bound with the first selected row's index; any exception
            ' is swallowed.
            RaiseEvent OnRestartRequested(Me.DataGridView1.DataSource(Me.DataGridView1.SelectedRows.Item(0).Index))

        Catch ex As Exception

        End Try


    End Sub
End Class
End Namespace
