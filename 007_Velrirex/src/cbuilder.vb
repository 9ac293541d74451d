' Builds a two-column form of labels and input controls from two field templates: contact registry
' fields first, then campaign fields, between a read-only ID box at the top and a numbers control
' at the bottom. The constructor runs buildform once after InitializeComponent. buildform places
' every row in a single TableLayoutPanel and wires change events to two handlers. Each handler
' raises its own flag, which callers read or reset through the public properties. Every input
' control takes its field's name as Name and a group tag of "anagrafica", "contatto" or "numbers".
Imports DrariRen.objects.datatemplates

Public Class cbuilder
    ''' <summary>
    ''' Set to True by something_changed when an editable registry control changes. It is cleared
    ''' only through the contact_modified setter.
    ''' </summary>
    Private _contact_modified As Boolean
    ''' <summary>
    ''' Set to True by something_changed_campaign when any campaign control changes. It is cleared
    ''' only through the contact_modified_campaign setter.
    ''' </summary>
    Private _contact_modified_campaign As Boolean

    Public Sub New(ByVal tp As List, ByVal campaignDS As List, Optional font As Font = Nothing)
        InitializeComponent()
        buildform(tp, campaignDS, font)
    End Sub


    ''' <summary>
    ''' Rows are indexed from the ID row 0. For example, with 4 registry and 2 campaign fields whose
    ''' field_order starts at 0, registry rows are 1-4, campaign rows 5-6 and the number row is 8.
    ''' Row 7 stays empty.
    ''' </summary>
    Public Sub buildform(ByVal tp As List, ByVal campaignDS As List, Optional font As Font = Nothing)
        Dim t = New TableLayoutPanel
        ' The three extra rows cover the ID row, the number row and one more row beyond them.
        t.RowCount = tp.fields.Count + campaignDS.fields.Count + 3
        t.ColumnCount = 2
        t.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single
        t.Dock = DockStyle.Top
        t.AutoSize = True
        t.AutoSizeMode = AutoSizeMode.GrowAndShrink

        Dim tb = New TextBox
        With tb
            .Enabled = True
            ' Enabled with ReadOnly lets the ID be selected and copied but not typed. No change
            ' handler is attached, so the ID never sets a flag.
            .ReadOnly = True
            .Name = "contact_id"
            .Width = 300
            If Not font Is Nothing Then .Font = font
        End With

        Dim l = New Label
        With l
            .Dock = DockStyle.Fill
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = " ID Contatto"
            If Not font Is Nothing Then .Font = font
        End With


        t.Controls.Add(l, 0, 0)
        t.Controls.Add(tb, 1, 0)

        For Each f In tp.fields
            Dim tl = New Label
            With tl
                .Dock = DockStyle.Fill
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = f.label
                If Not font Is Nothing Then .Font = font
            End With

            Dim ctrl
            Select Case f.field_type
                Case DrariRen.objects.datatemplates.field_base.type.text
                    ctrl = New TextBox
                    With CType(ctrl, TextBox)
                        .Enabled = f.editable
                        ' The handler is attached only to editable fields, so text set later on
                        ' disabled registry boxes leaves contact_modified unchanged.
                        If .Enabled Then AddHandler .TextChanged, AddressOf something_changed
                        .Name = f.field_name
                        If Not font Is Nothing Then .Font = font
                        .Width = 300
                        .Tag = "anagrafica"
                    End With
                Case DrariRen.objects.datatemplates.field_base.type.address
                    ctrl = New TextBox
                    With CType(ctrl, TextBox)
                        .Enabled = f.editable
                        If .Enabled Then AddHandler .TextChanged, AddressOf something_changed
                        .Name = f.field_name
                        .Width = 300
                        .Multiline = True
                        If Not font Is Nothing Then .Font = font
                        .Tag = "anagrafica"
                    End With
                Case DrariRen.objects.datatemplates.field_base.type.numeric
                    ctrl = New TextBox
                    With CType(ctrl, TextBox)
                        .Enabled = f.editable
                        If .Enabled Then AddHandler .TextChanged, AddressOf something_changed
                        .Name = f.field_name
                        .Width = 300
                        If Not font Is Nothing Then .Font = font
                        .Tag = "anagrafica"
                    End With
                ' In the registry section, both list and dlist fields become a plain ListBox of
                ' item values. In the campaign section, dlist gets a ComboBox instead.
                Case DrariRen.objects.datatemplates.field_base.type.list, DrariRen.objects.datatemplates.field_base.type.dlist
                    ctrl = New ListBox With {.Name = f.field_name, .Width = 300, .Tag = "anagrafica"}
                    For Each item In f.enum_collection
                        ctrl.Items.Add(item.value)
                    Next
            End Select

            ' Row styles are applied in the order they are added, not by field_order. Registry
            ' rows get 30 px and campaign rows 35 px.
            t.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
            ' The row is field_order + 1 because row 0 holds the ID.
            t.Controls.Add(ctrl, 1, f.field_order + 1)
            t.Controls.Add(tl, 0, f.field_order + 1)
        Next

        For Each f In campaignDS.fields
            Dim tl = New Label
            With tl
                .Dock = DockStyle.Fill
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = f.label
                If Not font Is Nothing Then .Font = font
            End With

            Dim ctrl
            Select Case f.field_type
                Case DrariRen.objects.datatemplates.field_base.type.text
                    ctrl = New TextBox
                    With CType(ctrl, TextBox)
                        ' Unlike registry fields, campaign fields are wired whatever their
                        ' editable setting.
                        AddHandler .TextChanged, AddressOf something_changed_campaign
                        .Name = f.field_name
                        .Width = 300
                        .Tag = "contatto"
                        If Not font Is Nothing Then .Font = font
                    End With
                Case DrariRen.objects.datatemplates.field_base.type.address
                    ctrl = New TextBox
                    With CType(ctrl, TextBox)
                        .Tag = "contatto"
                        AddHandler .TextChanged, AddressOf something_changed_campaign
                        .Name = f.field_name
                        .Width = 300
                        tl.Width = 50
                        .Multiline = True
                        If Not font Is Nothing Then .Font = font
                    End With
                Case DrariRen.objects.datatemplates.field_base.type.numeric
                    ctrl = New TextBox
                    With CType(ctrl, TextBox)
                        AddHandler .TextChanged, AddressOf something_changed_campaign
                        .Tag = "contatto"
                        .Name = f.field_name
                        .Width = 300
                        If Not font Is Nothing Then .Font = font
                    End With
                Case DrariRen.objects.datatemplates.field_base.type.dlist
                    ctrl = New ComboBox
                    With CType(ctrl, ComboBox)
                        AddHandler .SelectedIndexChanged, AddressOf something_changed_campaign
                        .Name = f.field_name
                        .Tag = "contatto"
                        .Width = 300
                        .DisplayMember = "Text"
                        .Height = 40

                        ' The first entry is a placeholder Label with a Nothing Tag. Each later
                        ' Label carries the item's enumid in its Tag, and DisplayMember "Text"
                        ' shows the Label's Text in the list.
                        Dim dd = New Label
                        dd.Text = "Non impostato"
                        dd.Tag = Nothing
                        .Items.Add(dd)
                        If Not font Is Nothing Then dd.Font = font
                        For Each item In f.enum_collection
                            dd = New Label
                            dd.Text = item.value
                            dd.Tag = item.enumid
                            .Items.Add(dd)
                            If Not font Is Nothing Then dd.Font = font
                        Next
                        ' The handler is already attached, so selecting the placeholder here
                        ' raises SelectedIndexChanged. That sets the campaign flag while the form
                        ' is still being built.
                        .SelectedIndex = 0
                        If Not font Is Nothing Then .Font = font
                    End With
                Case DrariRen.objects.datatemplates.field_base.type.list
                    ctrl = New ListBox With {.Name = f.field_name, .Width = 300, .Tag = "contatto"}
                    For Each item In f.enum_collection
                        ctrl.Items.Add(item.value)
                    Next
            End Select
            t.RowStyles.Add(New RowStyle(SizeType.Absolute, 35))
            ' The tp.fields.Count offset places campaign rows after the ID row and every registry
            ' row. For example, field_order 0 with 4 registry fields lands on row 5.
            t.Controls.Add(ctrl, 1, f.field_order + tp.fields.Count + 1)
            t.Controls.Add(tl, 0, f.field_order + tp.fields.Count + 1)
        Next

        ' This 45 px style belongs to the next row in addition order.
        t.RowStyles.Add(New RowStyle(SizeType.Absolute, 45))

        Dim l_num = New Label
        With l_num
            .Dock = DockStyle.Fill
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Numero"
            If Not font Is Nothing Then .Font = font
        End With
        ' The row index is the total field count + 2. With 4 and 2 fields, that is row 8.
        t.Controls.Add(l_num, 0, campaignDS.fields.Count + tp.fields.Count + 2)
        'number
        Dim num = New numbers
        With num
            .Name = "numbers"
            .Width = 300
            .Tag = "numbers"
        End With
        t.Controls.Add(num, 1, campaignDS.fields.Count + tp.fields.Count + 2)

        ' The table docks to the top and grows and shrinks with its rows, so the form shows the
        ' whole table as one block.
        Controls.Add(t)
    End Sub

    ''' <summary>
    ''' Read by callers to find out whether registry data was edited. Set it back to False after
    ''' saving to track new edits.
    ''' </summary>
    Public Property contact_modified As Boolean
        Get
            Return _contact_modified
        End Get
        Set(value As Boolean)
            _contact_modified = value
        End Set
    End Property
    Public Property contact_modified_campaign As Boolean
        Get
            Return _contact_modified_campaign
        End Get
        Set(value As Boolean)
            _contact_modified_campaign = value
        End Set
    End Property

    ''' <summary>
    ''' The parameterless handlers bind to TextChanged and SelectedIndexChanged through Visual
    ''' Basic's relaxed delegate conversion, which drops the sender and event arguments.
    ''' </summary>
    Private Sub something_changed()
        contact_modified = True
    End Sub
    Private Sub something_changed_campaign()
        contact_modified_campaign = True
    End Sub

    Private Sub buildObject()

    End Sub
End Class
