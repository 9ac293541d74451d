' Shows one contact at a time on an operator screen. LoadContact clears the form with reset,
' builds or reuses the template panel through buildTemplate, then copies the contact XML into that
' panel's fields, phone numbers, notes, previous outcome and schedule. The template panel is a
' cbuilder named "cb_" plus current_template_id inside MainTable, and later lookups find it by
' that key, so the id and the panel must stay in step. The outcome checkboxes act as a single
' choice through esito_CheckedChanged, which also sets the reschedule time and the attempt limit,
' and contactLoading keeps that handler quiet while code changes the boxes. Salva_Click reads the
' panel, outcome, attempts and notes into a struct element, updates Vars.recallist and raises
' SaveContact with it, while CrossDial lets another thread start a dial on the UI thread.
Imports DrariRen.objects.datatemplates
Public Class cmainBuilder
    ''' <summary>
    ''' Raised only at the very end of Salva_Click, after the hour and minute checks and the Non
    ''' gestita confirmation have passed, carrying the finished struct element.
    ''' </summary>
    Public Event SaveContact(mainstruct As XElement)
    ''' <summary>
    ''' Suffix of the "cb_" key used to find the template panel in MainTable. reset sets it to 0, so
    ''' lookups made between reset and the next assignment find no panel.
    ''' </summary>
    Private _current_template_id As Integer
    Public Property current_template_id As Integer
        Get
            Return _current_template_id
        End Get
        Set(value As Integer)
            _current_template_id = value
        End Set
    End Property
    Private _current_list_id As Integer
    Public Property current_list_id As Integer
        Get
            Return _current_list_id
        End Get
        Set(value As Integer)
            _current_list_id = value
        End Set
    End Property
    ''' <summary>
    ''' Set by LoadContact to True when the stored outcome is -15. Salva_Click then adds a wasrecall
    ''' element, unless the contact is saved as a personal recall again, and removes the contact
    ''' from Vars.recallist.
    ''' </summary>
    Private _wasrecall As Boolean = False
    Public Property wasrecall As Boolean
        Get
            Return _wasrecall
        End Get
        Set(value As Boolean)
            _wasrecall = value
        End Set
    End Property
    ''' <summary>
    ''' Lets CrossDial hand mDial to BeginInvoke so the dial runs on the thread that owns the
    ''' controls.
    ''' </summary>
    Private Delegate Sub DlgDial()
    Private ptrDlgDial As DlgDial = AddressOf mDial
    ''' <summary>
    ''' While True, esito_CheckedChanged returns at once. reset, LoadContact and the handler itself
    ''' set it before changing checkboxes, so code-driven changes don't clear other boxes or
    ''' recompute the schedule.
    ''' </summary>
    Private contactLoading As Boolean = False
    ''' <summary>
    ''' Switching to manual mode first shows the extra outcome boxes. The dial then uses
    ''' selectedNumber, which reads the template panel, so a contact must already be loaded.
    ''' </summary>
    Private Sub mDial()
        Me.IsManual = True
        mSocket.Dial(Me.selectedNumber, Me.current_list_id, Me.ContactID)

    End Sub
    ''' <summary>
    ''' Can be called from any thread. BeginInvoke queues mDial on the UI thread and returns without
    ''' waiting. Any exception BeginInvoke throws is caught and dropped, so the caller gets no sign
    ''' that the dial was not queued.
    ''' </summary>
    Public Sub CrossDial()
        Try

            Me.BeginInvoke(ptrDlgDial)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmainBuilder_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

    End Sub
    ''' <summary>
    ''' Presets the hour and minute combos from the current time through the same rounding
    ''' LoadContact uses.
    ''' </summary>
    Private Sub cmainBuilder_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        setHM(Now())
    End Sub
    ''' <summary>
    ''' Shows time t in cmbH and cmbM, rounding the minute to a five-minute slot. 9:41 becomes "09"
    ''' and "40", and 9:43 becomes "09" and "45". Minutes 57 to 59 show "00" of the next hour, so
    ''' 9:58 becomes "10" and "00".
    ''' </summary>
    Private Sub setHM(t As Date)
        ' The hour is taken three minutes ahead, so 57 to 59 roll into the next hour and match the
        ' "00" of the Case Else. If no hour ends up selected, "08" is used.
        cmbH.SelectedItem = t.AddMinutes(3).Hour.ToString("00")
        If cmbH.SelectedItem = Nothing Then
            cmbH.SelectedItem = "08"
        End If
        Dim minute As String = CStr(t.Minute)
        ' Select Case takes the first true branch, so slot N covers minutes N-3 to N+1. For
        ' example, slot 25 takes 22 to 26. "05" takes only 3 to 6, and "00" takes 0 to 2 plus 57
        ' to 59.
        Select Case t.Minute
            Case < 3
                minute = "00"
            Case < 7
                minute = "05"

            Case < 12
                minute = "10"

            Case < 17
                minute = "15"

            Case < 22
                minute = "20"

            Case < 27
                minute = "25"
            Case < 32
                minute = "30"

            Case < 37
                minute = "35"
            Case < 42
                minute = "40"

            Case < 47
                minute = "45"

            Case < 52
                minute = "50"
            Case < 57
                minute = "55"
            Case Else
                minute = "00"
        End Select
        cmbM.SelectedItem = minute
    End Sub
    ''' <summary>
    ''' From LoadContact, current_template_id already equals the template's id, so the Else branch
    ''' runs. An existing panel for that id is reused as is and the method exits early, without
    ''' adding objections again. If none exists, the first cbuilder found, the previous template's
    ''' panel, is removed and a new one is built. When ids differ, only a panel already named for
    ''' the new id is removed.
    ''' </summary>
    Public Sub buildTemplate(tp As List, campaignDS As List, objections As Dictionary(Of String, DrariRen.objects.ko_obiezione))
        If Me.current_template_id <> tp.template_id Then
            MainTable.Controls.RemoveByKey("cb_" & tp.template_id)
        Else
            If MainTable.Controls("cb_" & tp.template_id) IsNot Nothing Then
                Exit Sub
            End If
            For Each cb In MainTable.Controls

                If TypeOf cb Is cbuilder Then
                    MainTable.Controls.Remove(cb)
                    Exit For
                End If

            Next
        End If
        Me.current_template_id = tp.template_id
        ' esito_40's font is passed in so the template fields match the outcome boxes.
        Dim _cb As New cbuilder(tp, campaignDS, Me.esito_40.Font)
        _cb.Dock = DockStyle.Fill
        _cb.AutoSize = True
        _cb.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        ' This name is the key for every later lookup. Controls(0) of this panel holds the field
        ' controls, which are named after the contact XML elements and the "numbers" control.
        _cb.Name = "cb_" & tp.template_id
        MainTable.Controls.Add(_cb, 0, 0)
        ' A placeholder with id -1 goes first and is selected, so Salva_Click sends -1 as the
        ' objection when the operator picks none. Each build appends the placeholder and all
        ' objections to CmbObjection without clearing it.
        Dim obj As New DrariRen.objects.ko_obiezione
        obj.descrizione = "Non Impostato"
        obj.id = -1
        CmbObjection.Items.Add(obj)
        For Each o In objections.Values
            CmbObjection.Items.Add(o)
        Next
        CmbObjection.SelectedIndex = 0
    End Sub

    Private Sub ListBox1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    End Sub
    Private _IsPersonalRecall As Boolean
    Public Property IsPersonalRecall As Boolean
        Get
            Return _IsPersonalRecall
        End Get
        Set(value As Boolean)
            _IsPersonalRecall = value
        End Set
    End Property
    Private _ContactID As String
    Public Property ContactID As String
        Get
            Return _ContactID
        End Get
        Set(value As String)
            _ContactID = value
        End Set
    End Property
    Private _MainContactId As String
    Public Property MainContactId As String
        Get
            Return _MainContactId
        End Get
        Set(value As String)
            _MainContactId = value
        End Set
    End Property
    Private _campaign_id As String
    Public Property campaign_id As String
        Get
            Return _campaign_id
        End Get
        Set(value As String)
            _campaign_id = value
        End Set
    End Property
    ''' <summary>
    ''' Salva_Click counts a repeated outcome as a further attempt only when this is not 0.
    ''' </summary>
    Private _callresult As DrariRen.objects.line.CallResults = 0
    Public Property callresult As DrariRen.objects.line.CallResults
        Get
            Return _callresult
        End Get
        Set(value As DrariRen.objects.line.CallResults)
            _callresult = value
        End Set
    End Property
    ''' <summary>
    ''' The outcome stored with the loaded contact. Salva_Click compares it with the chosen outcome,
    ''' and it stays 0 when the XML has no outcome, an empty one or 0.
    ''' </summary>
    Private OldEsito As DrariRen.objects.contact_base.esiti = 0
    ''' <summary>
    ''' Set only by esito_CheckedChanged, from Vars.calltreatment or to 0. reset puts it back to 0.
    ''' </summary>
    Private maxattempts As Integer
    Private attempts As Integer
    ''' <summary>
    ''' Order matters. reset runs first, then the template is fetched and its panel built, and only
    ''' then are XML nodes copied into controls that the panel must already contain. contactLoading
    ''' stays True for the whole walk and is cleared at the end.
    ''' </summary>
    Public Sub LoadContact(xcontact As XElement, selectednumber As String, template_id As String, _callresult As DrariRen.objects.line.CallResults, manual As Boolean)
        ' reset must run first. It clears the fields and numbers of the previous template and sets
        ' current_template_id to 0, which the next lines overwrite.
        Me.reset()
        Me.IsManual = manual
        Me.btSave.Enabled = IsManual
        Me.current_template_id = template_id
        Me.callresult = _callresult
        ' The template is loaded on demand. The next line indexes Vars.templates(template_id), so
        ' it must be present by then.
        If Not Vars.templates.ContainsKey(template_id) Then
            once.addTemplate(template_id)
        End If
        Me.buildTemplate(Vars.templates(template_id), Vars.campaignDS, Vars.objections)
        Me.contactLoading = True
        Dim xp As New DrariRen.objects.parser
        ' 1900-01-01 marks "no timestamp seen". Nodes are handled in document order, so the
        ' timestamp shows on the outcome label only if its node comes before the esito node.
        Dim tmStart As Date = #01/01/1900#
        ' Each child of every <contact> descendant is dispatched by its element name. Numeric
        ' fields rely on implicit string-to-number conversion of xx.Value.
        For Each xx As XElement In xcontact...<contact>.Nodes
            Console.WriteLine(xx.ToString)
            Select Case xx.Name.ToString
                Case "id_list"
                    current_list_id = xx.Value
                Case "campaign_id"
                    campaign_id = xx.Value
                Case "attempts"
                    Me.attempts = xx.Value
                Case "contact_id"
                    ' The id goes both into the panel's contact_id text box and into ContactID,
                    ' which Salva_Click and mDial use.
                    DirectCast(MainTable.Controls("cb_" & current_template_id).Controls(0).Controls.Item("contact_id"), TextBox).Text = xx.Value
                    Me.ContactID = xx.Value
                Case "main_contact_id"
                    MainContactId = xx.Value
                Case "schedule"
                    ' Two formats are accepted: a date string parsed by CDate, or Year, Month,
                    ' Day, Hour and Minute children, with seconds set to 0. A missing Year child
                    ' gives Nothing, which VB treats as equal to "", so that case takes the CDate
                    ' path.
                    If xx.<Year>.Value = "" Then
                        schedule.Value = CDate(xx.Value)
                    Else
                        schedule.Value = New Date(xx.<Year>.Value, xx.<Month>.Value, xx.<Day>.Value, xx.<Hour>.Value, xx.<Minute>.Value, 0)
                    End If
                    ' Keeps the hour and minute combos matched to the loaded schedule, using the
                    ' five-minute rounding.
                    setHM(schedule.Value)
                Case "timestamp"
                    If xx.<Year>.Value = "" Then
                        tmStart = CDate(xx.Value)
                    Else
                        tmStart = New Date(xx.<Year>.Value, xx.<Month>.Value, xx.<Day>.Value, xx.<Hour>.Value, xx.<Minute>.Value, 0)
                    End If
                Case "esito"
                    ' An empty value and any nonzero value are handled. A value of "0" skips the
                    ' whole block and leaves OldEsito at 0. The Indeterminate state marks a box as
                    ' the previous result rather than a new choice. Checking boxes here fires
                    ' esito_CheckedChanged, which returns because contactLoading is True.
                    If xx.Value = "" OrElse xx.Value <> 0 Then

                        If xx.Value <> "" AndAlso xx.Value < 0 Then
                            esito_richiamo.Checked = True
                            chkPersonal.Checked = (xx.Value = -15)
                            Me.wasrecall = chkPersonal.Checked
                            Me.IsPersonalRecall = chkPersonal.Checked

                            esito_richiamo.Checked = True
                            esito_richiamo.CheckState = CheckState.Indeterminate
                            If tmStart <> #01/01/1900# Then
                                esito_80.Text &= " - (" + tmStart.ToString("dd/MM/yyyy hh:mm") + ")"
                            End If
                        ElseIf xx.Value <> "" AndAlso (xx.Value = 80 OrElse xx.Value = 90) Then
                            esito_80.Checked = True
                            If tmStart <> #01/01/1900# Then
                                esito_80.Text &= " - (" + tmStart.ToString("dd/MM/yyyy hh:mm") + ")"
                            End If
                        ElseIf TableLayoutPanel3.Controls("esito_" & xx.Value) IsNot Nothing Then
                            DirectCast(TableLayoutPanel3.Controls("esito_" & xx.Value), CheckBox).Checked = True
                            DirectCast(TableLayoutPanel3.Controls("esito_" & xx.Value), CheckBox).CheckState = CheckState.Indeterminate
                            If tmStart <> #01/01/1900# Then
                                DirectCast(TableLayoutPanel3.Controls("esito_" & xx.Value), CheckBox).Text &= " - (" + tmStart.ToString("dd/MM/yyyy hh:mm") + ")"
                            End If
                        End If
                        If xx.Value = "" Then
                            Me.OldEsito = 0
                        Else
                            ' Salva_Click compares OldEsito with the new outcome to decide whether
                            ' the attempts count goes up.
                            Me.OldEsito = xx.Value

                        End If
                    End If

                ' Every number is added to the panel's combo. When selectednumber contains a
                ' number as a substring, that entry is selected, and a later match overrides an
                ' earlier one. When selectednumber is Nothing, the first entry is reselected each
                ' time.
                Case "numbers"
                    Dim isset As Boolean = False
                    For Each num As XElement In xx.Descendants("number")
                        DirectCast(MainTable.Controls("cb_" & current_template_id).Controls(0).Controls("numbers"), numbers).cmbNumbers.Items.Add(num.Value)
                        If selectednumber IsNot Nothing AndAlso selectednumber.Contains(num.Value) Then

                            DirectCast(MainTable.Controls("cb_" & current_template_id).Controls(0).Controls("numbers"), numbers).cmbNumbers.SelectedIndex = DirectCast(MainTable.Controls("cb_" & current_template_id).Controls(0).Controls("numbers"), numbers).cmbNumbers.Items.Count - 1
                            isset = True

                        ElseIf selectednumber Is Nothing Then

                            DirectCast(MainTable.Controls("cb_" & current_template_id).Controls(0).Controls("numbers"), numbers).cmbNumbers.SelectedIndex = 0
                        End If
                    Next
                    ' With no match, the first entry is selected. On an empty list, setting
                    ' SelectedIndex to 0 throws, and the Try drops that error, leaving nothing
                    ' selected.
                    If Not isset Then

                        Try
                            DirectCast(MainTable.Controls("cb_" & current_template_id).Controls(0).Controls("numbers"), numbers).cmbNumbers.SelectedIndex = 0
                        Catch ex As Exception
                        End Try
                    End If

                Case "notes"
                    ' Each notes node is parsed into an opernotes object and handed to Notes1,
                    ' which RefreshNote shows after the walk.
                    Notes1.addnote(xp.ParseObjects(xx, New DrariRen.objects.opernotes))
                Case Else
                    ' Every other element fills a TextBox of the same name in the template panel.
                    ' Names with no control, or with a control of another type, are ignored.
                    If MainTable.Controls("cb_" & Me.current_template_id).Controls(0).Controls.Item(xx.Name.ToString) IsNot Nothing Then
                        If TypeOf MainTable.Controls("cb_" & Me.current_template_id).Controls(0).Controls.Item(xx.Name.ToString) Is TextBox Then
                            DirectCast(MainTable.Controls("cb_" & Me.current_template_id).Controls(0).Controls.Item(xx.Name.ToString), TextBox).Text = xx.Value
                        End If
                    End If
            End Select

        Next
        ' Clearing both flags after filling means the loaded values alone are not sent back.
        ' Salva_Click sends template fields only when one of these flags is set.
        DirectCast(Me.MainTable.Controls("cb_" & Me.current_template_id), cbuilder).contact_modified = False
        DirectCast(Me.MainTable.Controls("cb_" & Me.current_template_id), cbuilder).contact_modified_campaign = False
        Notes1.RefreshNote()
        Me.contactLoading = False
        xp.Dispose()
        xp = Nothing
        MainTable.Visible = True

    End Sub
    ''' <summary>
    ''' Reads the number selected in the template panel's numbers combo. A Label item gives its text
    ''' and any other item is returned as is, as with the strings LoadContact adds.
    ''' </summary>
    Public ReadOnly Property selectedNumber As String
        Get
            If TypeOf (DirectCast(MainTable.Controls("cb_" & Me.current_template_id).Controls(0).Controls.Item("numbers"), numbers).cmbNumbers.SelectedItem) Is Label Then
                Return DirectCast(MainTable.Controls("cb_" & Me.current_template_id).Controls(0).Controls.Item("numbers"), numbers).cmbNumbers.SelectedItem.text
            Else
                Return DirectCast(MainTable.Controls("cb_" & Me.current_template_id).Controls(0).Controls.Item("numbers"), numbers).cmbNumbers.SelectedItem
            End If
        End Get
    End Property
    ''' <summary>
    ''' Clears the numbers combo first, while current_template_id still points at the old panel. If
    ''' there is no panel, as on the first load with id 0, the lookup fails and the Catch ignores
    ''' it. Form-level fields are reset next, then the old panel's controls, and the id goes to 0
    ''' last.
    ''' </summary>
    Private Sub reset()
        Dim ex As Exception
        Try
            Dim nn As numbers = DirectCast(MainTable.Controls("cb_" & Me.current_template_id).Controls(0).Controls.Item("numbers"), numbers)
            nn.cmbNumbers.Items.Clear()

        Catch ex
        End Try
        schedule.Enabled = True
        cmbM.Visible = True
        cmbH.Visible = True

        maxattempts = 0
        ' These globals are sent by Salva_Click, so they are cleared to keep one contact's values
        ' from leaking into the next.
        Vars.Last_call_result = Nothing
        campaign_id = Nothing
        wasrecall = False
        Vars.lastcallid = Nothing
        If Notes1.unotes IsNot Nothing Then
            Notes1.unotes.Clear()
        End If

        attempts = 0
        ' Keeps esito_CheckedChanged from acting while the boxes below are unchecked. It is set
        ' back to False near the end.
        contactLoading = True
        ContactID = Nothing
        MainContactId = Nothing
        IsPersonalRecall = False
        current_list_id = 0
        OldEsito = 0
        For Each t In TableLayoutPanel3.Controls
            If TypeOf (t) Is CheckBox Then
                Dim ch As CheckBox = DirectCast(t, CheckBox)
                ch.Checked = False
                ' Strips the " - (timestamp)" suffix LoadContact appends. InStr gives the 1-based
                ' position of the first "-", and Mid keeps everything up to two characters before
                ' it, dropping the space. "Fax - (…)" has "-" at 5, so Mid keeps 3 characters and
                ' gives "Fax". A label whose own text holds a hyphen is cut there too.
                If ch.Text.Contains("-") Then
                    ch.Text = Mid(ch.Text, 1, InStr(ch.Text, "-") - 2)
                End If
                ch = Nothing
            ElseIf TypeOf (t) Is DateTimePicker Then
                Dim ch As DateTimePicker = DirectCast(t, DateTimePicker)
                ch.Value = Now()
                ch = Nothing
            ElseIf TypeOf (t) Is ComboBox Then
                Dim ch As ComboBox = DirectCast(t, ComboBox)
                ch.SelectedIndex = -1
                ch = Nothing
            ElseIf TypeOf (t) Is ListBox Then
                Dim ch As ListBox = DirectCast(t, ListBox)
                ch.Items.Clear()
                ch = Nothing
            End If
        Next
        ' Resets the old template panel's controls. Clearing NumberAdded matters because
        ' Salva_Click sends every entry in it as a new number.
        If MainTable.Controls("cb_" & Me.current_template_id) IsNot Nothing AndAlso MainTable.Controls("cb_" & Me.current_template_id).Controls(0) IsNot Nothing Then

            For Each tr In MainTable.Controls("cb_" & Me.current_template_id).Controls(0).Controls

                If TypeOf (tr) Is RadioButton Then
                    Dim ch As RadioButton = DirectCast(tr, RadioButton)
                    ch.Checked = False
                    If ch.Text.Contains("-") Then
                        ch.Text = Mid(ch.Text, 1, InStr(ch.Text, "-") - 2)
                    End If
                    ch = Nothing
                ElseIf TypeOf (tr) Is DateTimePicker Then
                    Dim ch As DateTimePicker = DirectCast(tr, DateTimePicker)
                    ch.Value = Now()
                    ch = Nothing
                ElseIf TypeOf (tr) Is ComboBox Then
                    ' A template combo goes back to its first entry, "Non impostato".
                    Dim ch As ComboBox = DirectCast(tr, ComboBox)
                    ch.SelectedIndex = 0
                    ch = Nothing
                ElseIf TypeOf (tr) Is ListBox Then
                    ' A template list keeps its entries and loses its selection.
                    Dim ch As ListBox = DirectCast(tr, ListBox)
                    ch.ClearSelected()
                    ch = Nothing
                ElseIf TypeOf (tr) Is TextBox Then
                    Dim ch As TextBox = DirectCast(tr, TextBox)
                    ch.Text = ""
                    ch = Nothing
                ElseIf TypeOf (tr) Is numbers Then
                    Dim ch As numbers = DirectCast(tr, numbers)
                    ch.cmbNumbers.Items.Clear()
                    ch.NumberAdded.Clear()
                    ch = Nothing
                End If
            Next
        End If
        ' No "cb_" panel matches id 0, so the caller must set current_template_id again before any
        ' lookup.
        current_template_id = 0
        Me.esito_richiamo.Checked = False
        Me.esito_10.Checked = False ' = "10"
        Me.esito_20.Checked = False ' = "304"
        Me.esito_30.Checked = False '= "303"
        Me.esito_40.Checked = False '= "302"
        Me.esito_45.Checked = False '= "305"
        Me.esito_50.Checked = False '= "301"
        Me.esito_60.Checked = False ' = "307"
        Me.esito_61.Checked = False '= "310"
        Me.esito_62.Checked = False '= "311"
        Me.esito_70.Checked = False '= "70"
        Me.esito_80.Checked = False '= "80"
        Me.esito_blacklist.Checked = False
        Me.chkPersonal.Checked = False
        Me.contactLoading = False
        ' Only the picker's value is reset here. The hour and minute combos keep their previous
        ' selection.
        schedule.Value = Now()
        If CmbObjection.Items.Count > 0 Then
            CmbObjection.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Hour and minute must be chosen before anything is built, and an empty one focuses that combo
    ''' and stops. The struct is then filled in a fixed order: ids and schedule, changed fields,
    ''' outcome, attempts, call id, objection and notes. The recall list is updated next, and the
    ''' event is raised last.
    ''' </summary>
    Private Sub Salva_Click(sender As System.Object, e As System.EventArgs) Handles btSave.Click
        If Me.cmbH.Text Is Nothing OrElse (Me.cmbH.Text = "") Then
            MsgBox("Impostare ora per la rischedulazione")
            cmbH.Focus()
            Exit Sub
        End If
        If Me.cmbM.Text Is Nothing OrElse (Me.cmbM.Text = "") Then
            MsgBox("Impostare minuti per la rischedulazione")
            cmbM.Focus()
            Exit Sub
        End If
        Dim contact As New XElement("contact")
        Dim anagrafic As XElement
        Dim newNumbers As XElement
        Dim result As XElement
        Dim objection As XElement
        Dim mainstruct As New XElement("struct")

        ' Adding an empty string adds no child element, so HasElements below stays False for any
        ' section that gets nothing else.
        contact.Add("")
        mainstruct.Add("")
        anagrafic = New XElement("record")
        anagrafic.Add("")
        newNumbers = New XElement("record")
        newNumbers.Add("")
        result = New XElement("result")
        result.Add("")
        objection = New XElement("objection")
        objection.Add("")
        mainstruct.Add(New XElement("main_contact_id", Me.MainContactId))
        mainstruct.Add(New XElement("contact_id", Me.ContactID))
        mainstruct.Add(New XElement("campaign_id", Me.campaign_id))
        mainstruct.Add(New XElement("template_id", Me.current_template_id))
        ' The date comes from the picker and the time from the hour and minute combos. For
        ' example, cmbH "09" with cmbM "45" gives "yyyy-MM-dd 09:45:00" for the picker's day.
        Dim sched As New DateTime(schedule.Value.Year, schedule.Value.Month, schedule.Value.Day, cmbH.Text, cmbM.Text, 0)
        mainstruct.Add(New XElement("schedule", sched.ToString("yyyy-MM-dd HH:mm:ss")))

        Dim s As String = Nothing
        ' Fields are sent only when the panel reports changes. Text boxes tagged "anagrafica" go
        ' to the first record only with contact_modified, and those tagged "contatto" go to
        ' contact only with contact_modified_campaign. Combos tagged "contatto" send the Tag of
        ' their selected item. New numbers are sent whenever either flag is set.
        If DirectCast(Me.MainTable.Controls("cb_" & Me.current_template_id), cbuilder).contact_modified OrElse DirectCast(Me.MainTable.Controls("cb_" & Me.current_template_id), cbuilder).contact_modified_campaign Then
            For Each crt As Object In MainTable.Controls("cb_" & Me.current_template_id).Controls(0).Controls
                If TypeOf crt Is TextBox Then
                    Dim txt As TextBox = DirectCast(crt, TextBox)
                    If DirectCast(Me.MainTable.Controls("cb_" & Me.current_template_id), cbuilder).contact_modified AndAlso (txt.Tag = "anagrafica") Then
                        anagrafic.Add(New XElement(txt.Name, txt.Text))
                    ElseIf DirectCast(Me.MainTable.Controls("cb_" & Me.current_template_id), cbuilder).contact_modified_campaign AndAlso (txt.Tag = "contatto") Then
                        contact.Add(New XElement(txt.Name, txt.Text))
                    End If
                    txt = Nothing
                ElseIf TypeOf crt Is ComboBox Then
                    Dim cmb As ComboBox = DirectCast(crt, ComboBox)
                    If DirectCast(Me.MainTable.Controls("cb_" & Me.current_template_id), cbuilder).contact_modified_campaign AndAlso (cmb.Tag = "contatto") Then
                        contact.Add(New XElement(cmb.Name, cmb.SelectedItem.Tag))
                    End If
                    cmb = Nothing
                ElseIf TypeOf crt Is numbers Then
                    Dim nmb As numbers = DirectCast(crt, numbers)


                    If nmb.NumberAdded.Count > 0 Then
                        For Each t In nmb.NumberAdded
                            newNumbers.Add(New XElement("NewNumber", t))
                        Next
                    End If
                    nmb = Nothing
                End If
            Next
        End If

        ' Only sections that received at least one element are attached.
        If contact.HasElements Then
            mainstruct.Add(contact)
        End If
        If anagrafic.HasElements Then
            mainstruct.Add(anagrafic)
        End If
        If newNumbers.HasElements Then
            mainstruct.Add(newNumbers)
        End If


        ' The first checked box in this fixed order wins. With none checked, the outcome stays
        ' KO_Non_gestita, the same as esito_10.
        Dim esito As DrariRen.objects.contact_base.esiti = DrariRen.objects.contact_base.esiti.KO_Non_gestita
        If (Me.esito_10.Checked) Then
            esito = DrariRen.objects.contact_base.esiti.KO_Non_gestita ' = "10"

        ElseIf (Me.esito_20.Checked) Then
            esito = DrariRen.objects.contact_base.esiti.KO_Segreteria '20 ' = "304"
        ElseIf (Me.esito_30.Checked) Then
            esito = DrariRen.objects.contact_base.esiti.KO_Fax '30 ' = "303"
        ElseIf (Me.esito_40.Checked) Then
            esito = DrariRen.objects.contact_base.esiti.KO_Occupato '40 '= "302"

        ElseIf (Me.esito_45.Checked) Then
            esito = DrariRen.objects.contact_base.esiti.KO_Congestione '45 '= "305"
        ElseIf (Me.esito_50.Checked) Then
            esito = DrariRen.objects.contact_base.esiti.KO_NOAnswer '50 '= "301"
        ElseIf (Me.esito_60.Checked) Then
            esito = DrariRen.objects.contact_base.esiti.KO_Errato '60 ' = "307"
        ElseIf (Me.esito_61.Checked) Then
            esito = DrariRen.objects.contact_base.esiti.KO_Non_Disponibile '61 '= "310"
        ElseIf (Me.esito_62.Checked) Then
            esito = DrariRen.objects.contact_base.esiti.KO_Rifiutata '62'= "311"
        ElseIf (Me.esito_70.Checked) Then
            esito = DrariRen.objects.contact_base.esiti.OK '70 '= "70"
            mainstruct.Add(New XElement("enabled", "0"))

        ElseIf (Me.esito_80.Checked) Then
            mainstruct.Add(New XElement("enabled", "0"))
            esito = DrariRen.objects.contact_base.esiti.KO_Personale '80 '= "80"
            ' The objection id comes from CmbObjection, so the placeholder sends -1. A personal
            ' recall replaces the outcome with the raw value 90.
            objection.Value = Me.CmbObjection.SelectedItem.id
            If IsPersonalRecall = True Then esito = 90
        ElseIf (Me.esito_blacklist.Checked) Then
            mainstruct.Add(New XElement("enabled", "0"))
            esito = DrariRen.objects.contact_base.esiti.blacklist

        ElseIf (Me.esito_richiamo.Checked) Then
            If (Me.chkPersonal.Checked) Then
                esito = DrariRen.objects.contact_base.esiti.NeedRecallPersonal '= "-15"
                mainstruct.Add(New XElement("scheduled_op", Vars.userid))
            Else
                esito = DrariRen.objects.contact_base.esiti.NeedRecallCampaign ' = "-10"
            End If
        End If
        ' Saving as Non gestita, whether chosen or left by default, needs confirmation. Cancel
        ' leaves without raising SaveContact or touching the recall list.
        If esito = DrariRen.objects.contact_base.esiti.KO_Non_gestita Then

            If MsgBox("Stai per salvare un contatto con esito "" NON GESTITO " & vbCrLf & _
                   "Il contatto potrebbe essere richiamato nei prossimi minuti " & vbCrLf & _
                   "Procedere ? ", MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel, "NON GESTITO ?") = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If
        If wasrecall AndAlso esito <> DrariRen.objects.contact_base.esiti.NeedRecallPersonal Then
            mainstruct.Add(New XElement("wasrecall", True))
        End If

        mainstruct.Add(New XElement("main_contact_id", Me.MainContactId))
        mainstruct.Add(New XElement("esito", CInt(esito)))
        ' reset sets Last_call_result to Nothing, and CInt of Nothing gives 0, so a contact
        ' without a recorded result sends 0.
        mainstruct.Add(New XElement("Last_call_result", CInt(Vars.Last_call_result)))
        mainstruct.Add(New XElement("customer_id", CInt(Vars.Cuid)))
        mainstruct.Add(New XElement("list_id", Me.current_list_id))

        ' Example with maxattempts 3: the same outcome as last time with attempts 1 sends attempts
        ' 2 and enabled 1, and with attempts 2 it sends 3 and enabled 0. maxattempts stays 0
        ' unless the chosen outcome set it, and then any attempts of 0 or more takes the second
        ' branch; Non gestita and the recalls, which leave maxattempts at 0 to be called again,
        ' keep the contact enabled there. callresult <> Nothing means the call result is not 0.
        If esito = OldEsito AndAlso callresult <> Nothing AndAlso Me.attempts + 1 < maxattempts Then
            mainstruct.Add(New XElement("attempts", Me.attempts + 1))
            mainstruct.Add(New XElement("enabled", "1"))
        ElseIf Me.attempts + 1 >= maxattempts Then
            mainstruct.Add(New XElement("attempts", Me.attempts + 1))
            If esito <> DrariRen.objects.contact_base.esiti.KO_Non_gestita AndAlso esito <> DrariRen.objects.contact_base.esiti.NeedRecallPersonal AndAlso esito <> DrariRen.objects.contact_base.esiti.NeedRecallCampaign Then
                mainstruct.Add(New XElement("enabled", "0"))
            End If
        Else
            ' Reached when attempts + 1 is still below maxattempts but the outcome changed or
            ' callresult is 0. With maxattempts 3, attempts 1 and a new outcome, attempts is sent
            ' as 0 and no enabled element is added.
            mainstruct.Add(New XElement("attempts", "0"))
        End If

        mainstruct.Add(New XElement("callid", Vars.lastcallid))
        ' objection.Value is filled only in the esito_80 branch, which is also the only place 90
        ' is set.
        If esito = DrariRen.objects.contact_base.esiti.KO_Personale OrElse esito = 90 Then
            mainstruct.Add(New XElement("obiezione", objection.Value))
        End If
        ' Every note in unotes is sent with its deleted, modified and isNew flags. The contact_id
        ' comes from the current contact, not from the note.
        If Notes1.unotes IsNot Nothing AndAlso Notes1.unotes.Count > 0 Then
            Dim notes As New XElement("notes")
            notes.Add("")
            Dim note As XElement
            For Each nt As DrariRen.objects.opernotes In Notes1.unotes
                note = New XElement("note")
                note.Add("")
                With nt
                    note.Add(New XElement("campaign_id", .campaign_id))
                    note.Add(New XElement("customer_id", .customer_id))
                    note.Add(New XElement("contact_id", Me.ContactID))
                    note.Add(New XElement("deleted", .deleted))
                    note.Add(New XElement("modified", .modified))
                    note.Add(New XElement("isNew", .isNew))
                    note.Add(New XElement("name", .name))
                    note.Add(New XElement("surname", .surname))
                    note.Add(New XElement("note_id", .note_id))
                    note.Add(New XElement("user_id", .user_id))
                    note.Add(New XElement("note", .note))
                End With
                notes.Add(note)
            Next
            mainstruct.Add(notes)
        End If


        ' For a personal recall, the uts of every entry with this contact id is updated, in any
        ' campaign. It is computed as seconds since the Unix epoch from schedule.Value alone,
        ' using the picker's own time of day rather than the hour and minute combos.
        If esito = DrariRen.objects.contact_base.esiti.NeedRecallPersonal Then
            Dim found As Boolean = False
            For Each rc In Vars.recallist
                If rc.contact_id = Me.ContactID Then
                    rc.uts = (schedule.Value - New DateTime(1970, 1, 1, 0, 0, 0)).TotalSeconds
                    found = True
                End If
            Next
            If found = False Then
                ' A new entry builds its identification from the text of each visible template
                ' field, each followed by a space, and takes the number from Vars.current_call.
                Dim rc As New DrariRen.objects.recall
                With rc
                    .campaign_id = campaign_id
                    .contact_id = Me.ContactID
                    .name = Vars.availablecampaigns(campaign_id)
                    For Each field As DrariRen.objects.datatemplates.field_base In Vars.templates(Me.current_template_id).fields.Where(Function(el) el.visibility = True)
                        .identification = .identification & MainTable.Controls("cb_" & Me.current_template_id).Controls(0).Controls(field.field_name).Text & " "
                    Next
                    .number = Vars.current_call.telnum
                    .uts = (schedule.Value - New DateTime(1970, 1, 1, 0, 0, 0)).TotalSeconds
                    .template_id = Me.current_template_id
                End With
                Vars.recallist.Add(rc)
            End If
        ElseIf wasrecall Then
            For Each rc In Vars.recallist
                If rc.contact_id = Me.ContactID AndAlso rc.campaign_id = campaign_id Then
                    Vars.recallist.Remove(rc)
                    Exit For
                End If
            Next
        End If
        ' Raised after the recall list is updated, so handlers see the list in its new state.
        RaiseEvent SaveContact(mainstruct)
    End Sub
    Private _IsManual As Boolean
    Public Property IsManual As Boolean
        Get
            Return _IsManual
        End Get
        Set(value As Boolean)
            ' esito_40, 45, 50, 60, 61 and 62 are visible only in manual mode. LoadContact also
            ' enables btSave only in manual mode.
            esito_50.Visible = value
            esito_40.Visible = value
            esito_60.Visible = value
            esito_61.Visible = value
            esito_62.Visible = value
            esito_45.Visible = value
            _IsManual = value
        End Set
    End Property
    ''' <summary>
    ''' The guard exits while code is changing boxes. Otherwise contactLoading is raised so that
    ''' unchecking every other checkbox in the three panels does not re-enter here, which makes the
    ''' boxes act as one choice. The handler also runs when the operator unchecks a box, and the
    ''' schedule then still follows that box's tag.
    ''' </summary>
    Private Sub esito_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles _
        esito_10.CheckedChanged, esito_20.CheckedChanged, esito_30.CheckedChanged, esito_40.CheckedChanged, esito_45.CheckedChanged, esito_70.CheckedChanged, esito_50.CheckedChanged, esito_60.CheckedChanged, esito_61.CheckedChanged, esito_62.CheckedChanged, esito_80.CheckedChanged, esito_blacklist.CheckedChanged, esito_richiamo.CheckedChanged
        If Me.contactLoading = True Then
            Exit Sub
        End If
        Me.contactLoading = True
        Dim delay As Integer
        For Each tr In TableLayoutPanel3.Controls
            If TypeOf tr Is CheckBox Then
                If tr.Name <> sender.name Then
                    tr.Checked = False
                End If
            End If
        Next
        For Each tr In TableLayoutPanel5.Controls
            If TypeOf tr Is CheckBox Then
                If tr.Name <> sender.name Then
                    tr.Checked = False
                End If
            End If
        Next
        For Each tr In tableKO.Controls
            If TypeOf tr Is CheckBox Then
                If tr.Name <> sender.name Then


                    tr.Checked = False

                End If
            End If
        Next

        ' The personal option makes sense only for a recall, so it can be ticked only while
        ' esito_richiamo is checked.
        chkPersonal.Enabled = esito_richiamo.Checked
        Me.contactLoading = False

        delay = 0
        schedule.Enabled = True
        cmbM.Visible = True
        cmbH.Visible = True
        schedule.Visible = True
        Dim dt As Date
        ' The sender's Tag holds its outcome value. OK, Personale and blacklist hide the schedule
        ' and store the 1900 sentinel. Non gestita keeps the current schedule. Both recalls move
        ' it 1440 minutes, one day, ahead. Any other tag reads its delay and attempt limit from
        ' Vars.calltreatment, and a limit of 0 hides the schedule.
        Select Case sender.tag
            Case DrariRen.objects.contact_base.esiti.blacklist, DrariRen.objects.contact_base.esiti.KO_Personale, DrariRen.objects.contact_base.esiti.OK ' blacklist, Personale, OK
                schedule.Value = New Date(1900, 1, 1)
                setHM(schedule.Value)
                schedule.Visible = False
                cmbM.Visible = False
                cmbH.Visible = False
                Exit Select
            Case DrariRen.objects.contact_base.esiti.KO_Non_gestita 'non gestito lo rimanda nella stessa giornata 
                delay = 0
                maxattempts = 0
                Exit Select
            Case DrariRen.objects.contact_base.esiti.NeedRecallPersonal, DrariRen.objects.contact_base.esiti.NeedRecallCampaign
                delay = 1440
                maxattempts = 0
            Case Else
                delay = Vars.calltreatment(sender.tag).delay
                maxattempts = Vars.calltreatment(sender.tag).attempts
                If maxattempts = 0 Then 'esclude la data
                    schedule.Visible = False
                    cmbM.Visible = False
                    cmbH.Visible = False
                End If

        End Select
        ' A nonzero delay reschedules from now. A delay of 30 at 9:41 gives 10:11, which setHM
        ' shows as "10" and "10". A delay of 0 leaves the picker and combos as they are.
        If delay <> 0 Then

            dt = Now()
            Dim ts As New TimeSpan(0, delay, 0)
            Dim sched = dt.Add(ts)
            schedule.Value = sched
            setHM(sched)
        End If
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Marking each key press as handled blocks typed text, so these combos change only by choosing
    ''' an entry from the list.
    ''' </summary>
    Private Sub combos_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CmbObjection.KeyPress, cmbH.KeyPress, cmbM.KeyPress
        e.Handled = True
    End Sub
End Class
