' Backs a notes window that keeps a list of opernotes items bound to DataGridView1 and tracks each
' note's state through flags instead of removing anything from the list. Assigning unotes rebinds
' the grid, and RefreshNote re-reads the bound list and ends the loading phase. Only after that do
' cell edits set modified. The add button appends a note flagged isNew and rebuilds the grid. The
' delete button hides the row and flags the note deleted, so the caller still receives every note
' with its flags.
Imports System.ComponentModel

Imports DrariRen.objects
Public Class notes
    ''' <summary>
    ''' Writing this directly stores the list but leaves the grid bound to whatever it had before.
    ''' </summary>
    Public Property _unotes As List(Of opernotes)
    Public Property unotes As List(Of opernotes)
        Get
            Return _unotes
        End Get
        Set(value As List(Of opernotes))
            _unotes = value
            ' The grid binds to this same list instance, so edits in the grid change these
            ' objects.
            DataGridView1.DataSource = value
        End Set
    End Property
    Public Sub addnote(n As opernotes)
        ' A plain List raises no change events, so the grid shows the new note only after
        ' RefreshNote or a rebind.
        If unotes Is Nothing Then unotes = New List(Of opernotes)
        unotes.Add(n)
    End Sub
    Public Sub RefreshNote()
        If DataGridView1.DataSource Is Nothing Then
            Exit Sub
        End If
        ' The CurrencyManager for the bound list makes the grid re-read the list, which picks up
        ' notes added through addnote.
        Dim currencyManager1 As CurrencyManager = Me.BindingContext(DataGridView1.DataSource)
        currencyManager1.Refresh()
        ' From here on, CellValueChanged marks edited notes as modified.
        loading = False
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Keeps CellValueChanged from flagging notes while the grid fills during the first
        ' binding.
        loading = True
        ' Add any initialization after the InitializeComponent() call.
        DataGridView1.AutoGenerateColumns = False
    End Sub

    Private Sub btAddNote_Click(sender As Object, e As EventArgs) Handles btAddNote.Click
        Dim nota = InputBox("Inserisci nuova nota", " Nuova Nota")
        If Not nota Is Nothing AndAlso nota <> "" Then
            Dim newItem As New DrariRen.objects.opernotes
            newItem.campaign_id = campaign_id
            newItem.name = nome
            newItem.note = nota
            newItem.surname = cognome
            newItem.user_id = userid
            newItem.timestamp = Now
            newItem.isNew = True ' to avoid mark modification
            If unotes Is Nothing Then
                unotes = New List(Of opernotes)
            End If
            unotes.Add(newItem)
            ' Setting the source to Nothing and then back is needed, because assigning the same
            ' list reference again would not rebuild the rows.
            DataGridView1.DataSource = Nothing
            DataGridView1.DataSource = unotes
            ' A DataGridView cannot hide the row holding the current cell, so it is cleared before
            ' the loop hides rows.
            DataGridView1.CurrentCell = Nothing

            ' Rebuilding made every row visible again, so notes already flagged deleted are hidden
            ' once more.
            For Each c In DataGridView1.Rows
                c.Visible = Not c.DataBoundItem.Deleted
            Next
            Dim currencyManager1 As CurrencyManager = Me.BindingContext(DataGridView1.DataSource)
            currencyManager1.Refresh()
        End If
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If loading Then Exit Sub
        If DataGridView1.Rows.Count > 0 Then
            ' Late-bound call: whatever item is bound at e.RowIndex gets its modified member set.
            DataGridView1.Rows(e.RowIndex).DataBoundItem.modified = True
        End If
    End Sub
    Private loading As Boolean = False
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        ' Delete is enabled only while a row is selected.
        btDeleteNote.Enabled = DataGridView1.SelectedRows.Count > 0
    End Sub

    Private Sub btDeleteNote_Click(sender As Object, e As EventArgs) Handles btDeleteNote.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim r As DataGridViewRow = DataGridView1.SelectedRows(0)
            Dim n As opernotes = r.DataBoundItem
            ' Clears the current cell so this row can be hidden.
            DataGridView1.CurrentCell = Nothing
            r.Visible = False
            ' The note stays in unotes with its deleted flag set and is not removed.
            unotes(unotes.IndexOf(n)).deleted = True


        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim n As opernotes = DataGridView1.SelectedRows(0).DataBoundItem
            Dim nota = InputBox("Modifica...", " Modifica Nota", n.note)
            n.note = nota
            unotes(unotes.LastIndexOf(n)).note = nota
            ' Rebinding makes the grid show the edited text.
            DataGridView1.DataSource = Nothing
            DataGridView1.DataSource = unotes

        End If
    End Sub

    Private Sub DataGridView1_Validating(sender As Object, e As CancelEventArgs) Handles DataGridView1.Validating

    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
End Class
