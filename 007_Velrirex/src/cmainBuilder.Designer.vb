<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cmainBuilder
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainTable = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelEsito = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.esito_blacklist = New System.Windows.Forms.CheckBox()
        Me.esito_45 = New System.Windows.Forms.CheckBox()
        Me.esito_10 = New System.Windows.Forms.CheckBox()
        Me.esito_62 = New System.Windows.Forms.CheckBox()
        Me.esito_61 = New System.Windows.Forms.CheckBox()
        Me.esito_40 = New System.Windows.Forms.CheckBox()
        Me.esito_50 = New System.Windows.Forms.CheckBox()
        Me.esito_70 = New System.Windows.Forms.CheckBox()
        Me.esito_30 = New System.Windows.Forms.CheckBox()
        Me.esito_20 = New System.Windows.Forms.CheckBox()
        Me.tableKO = New System.Windows.Forms.TableLayoutPanel()
        Me.esito_80 = New System.Windows.Forms.CheckBox()
        Me.PanelObiezione = New System.Windows.Forms.Panel()
        Me.CmbObjection = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.esito_richiamo = New System.Windows.Forms.CheckBox()
        Me.chkPersonal = New System.Windows.Forms.CheckBox()
        Me.schedule = New System.Windows.Forms.DateTimePicker()
        Me.cmbH = New System.Windows.Forms.ComboBox()
        Me.cmbM = New System.Windows.Forms.ComboBox()
        Me.esito_60 = New System.Windows.Forms.CheckBox()
        Me.btSave = New System.Windows.Forms.Button()
        Me.Notes1 = New Velrirex.notes()
        Me.MainTable.SuspendLayout()
        Me.PanelEsito.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.tableKO.SuspendLayout()
        Me.PanelObiezione.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainTable
        '
        Me.MainTable.AutoSize = True
        Me.MainTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MainTable.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MainTable.ColumnCount = 2
        Me.MainTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 430.0!))
        Me.MainTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MainTable.Controls.Add(Me.PanelEsito, 1, 0)
        Me.MainTable.Controls.Add(Me.Notes1, 0, 1)
        Me.MainTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTable.Location = New System.Drawing.Point(0, 0)
        Me.MainTable.Name = "MainTable"
        Me.MainTable.RowCount = 2
        Me.MainTable.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainTable.Size = New System.Drawing.Size(656, 581)
        Me.MainTable.TabIndex = 0
        '
        'PanelEsito
        '
        Me.PanelEsito.AutoScroll = True
        Me.PanelEsito.AutoSize = True
        Me.PanelEsito.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelEsito.BackColor = System.Drawing.Color.Transparent
        Me.PanelEsito.Controls.Add(Me.TableLayoutPanel3)
        Me.PanelEsito.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEsito.Location = New System.Drawing.Point(433, 3)
        Me.PanelEsito.Name = "PanelEsito"
        Me.PanelEsito.Size = New System.Drawing.Size(306, 457)
        Me.PanelEsito.TabIndex = 10
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoScroll = True
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.esito_blacklist, 0, 12)
        Me.TableLayoutPanel3.Controls.Add(Me.esito_45, 0, 11)
        Me.TableLayoutPanel3.Controls.Add(Me.esito_10, 0, 10)
        Me.TableLayoutPanel3.Controls.Add(Me.esito_62, 0, 9)
        Me.TableLayoutPanel3.Controls.Add(Me.esito_61, 0, 8)
        Me.TableLayoutPanel3.Controls.Add(Me.esito_40, 0, 6)
        Me.TableLayoutPanel3.Controls.Add(Me.esito_50, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.esito_70, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.esito_30, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.esito_20, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.tableKO, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel5, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.esito_60, 0, 7)
        Me.TableLayoutPanel3.Controls.Add(Me.btSave, 0, 13)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 14
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(306, 457)
        Me.TableLayoutPanel3.TabIndex = 8
        '
        'esito_blacklist
        '
        Me.esito_blacklist.AutoSize = True
        Me.esito_blacklist.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_blacklist.Location = New System.Drawing.Point(4, 394)
        Me.esito_blacklist.Name = "esito_blacklist"
        Me.esito_blacklist.Size = New System.Drawing.Size(82, 22)
        Me.esito_blacklist.TabIndex = 13
        Me.esito_blacklist.Tag = "100"
        Me.esito_blacklist.Text = "Blacklist"
        Me.esito_blacklist.UseVisualStyleBackColor = True
        '
        'esito_45
        '
        Me.esito_45.AutoSize = True
        Me.esito_45.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_45.Location = New System.Drawing.Point(4, 365)
        Me.esito_45.Name = "esito_45"
        Me.esito_45.Size = New System.Drawing.Size(111, 22)
        Me.esito_45.TabIndex = 12
        Me.esito_45.Tag = "305"
        Me.esito_45.Text = "Congestione"
        Me.esito_45.UseVisualStyleBackColor = True
        '
        'esito_10
        '
        Me.esito_10.AutoSize = True
        Me.esito_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_10.Location = New System.Drawing.Point(4, 336)
        Me.esito_10.Name = "esito_10"
        Me.esito_10.Size = New System.Drawing.Size(106, 22)
        Me.esito_10.TabIndex = 11
        Me.esito_10.Tag = "10"
        Me.esito_10.Text = "Non Gestita"
        Me.esito_10.UseVisualStyleBackColor = True
        '
        'esito_62
        '
        Me.esito_62.AutoSize = True
        Me.esito_62.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_62.Location = New System.Drawing.Point(4, 307)
        Me.esito_62.Name = "esito_62"
        Me.esito_62.Size = New System.Drawing.Size(147, 22)
        Me.esito_62.TabIndex = 10
        Me.esito_62.Tag = "311"
        Me.esito_62.Text = "Chiamata Rifiutata"
        Me.esito_62.UseVisualStyleBackColor = True
        '
        'esito_61
        '
        Me.esito_61.AutoSize = True
        Me.esito_61.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_61.Location = New System.Drawing.Point(4, 278)
        Me.esito_61.Name = "esito_61"
        Me.esito_61.Size = New System.Drawing.Size(100, 22)
        Me.esito_61.TabIndex = 9
        Me.esito_61.Tag = "310"
        Me.esito_61.Text = "Termp. ND"
        Me.esito_61.UseVisualStyleBackColor = True
        '
        'esito_40
        '
        Me.esito_40.AutoSize = True
        Me.esito_40.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_40.Location = New System.Drawing.Point(4, 220)
        Me.esito_40.Name = "esito_40"
        Me.esito_40.Size = New System.Drawing.Size(92, 22)
        Me.esito_40.TabIndex = 6
        Me.esito_40.Tag = "302"
        Me.esito_40.Text = "Occupato"
        Me.esito_40.ThreeState = True
        Me.esito_40.UseVisualStyleBackColor = True
        '
        'esito_50
        '
        Me.esito_50.AutoSize = True
        Me.esito_50.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_50.Location = New System.Drawing.Point(4, 191)
        Me.esito_50.Name = "esito_50"
        Me.esito_50.Size = New System.Drawing.Size(143, 22)
        Me.esito_50.TabIndex = 5
        Me.esito_50.Tag = "301"
        Me.esito_50.Text = "Nessuna risposta"
        Me.esito_50.UseVisualStyleBackColor = True
        '
        'esito_70
        '
        Me.esito_70.AutoSize = True
        Me.esito_70.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_70.Location = New System.Drawing.Point(4, 62)
        Me.esito_70.Name = "esito_70"
        Me.esito_70.Size = New System.Drawing.Size(47, 22)
        Me.esito_70.TabIndex = 2
        Me.esito_70.Tag = "70"
        Me.esito_70.Text = "Ok"
        Me.esito_70.UseVisualStyleBackColor = True
        '
        'esito_30
        '
        Me.esito_30.AutoSize = True
        Me.esito_30.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_30.Location = New System.Drawing.Point(4, 33)
        Me.esito_30.Name = "esito_30"
        Me.esito_30.Size = New System.Drawing.Size(51, 22)
        Me.esito_30.TabIndex = 1
        Me.esito_30.Tag = "303"
        Me.esito_30.Text = "Fax"
        Me.esito_30.UseVisualStyleBackColor = True
        '
        'esito_20
        '
        Me.esito_20.AutoSize = True
        Me.esito_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.esito_20.Location = New System.Drawing.Point(4, 4)
        Me.esito_20.Name = "esito_20"
        Me.esito_20.Size = New System.Drawing.Size(94, 22)
        Me.esito_20.TabIndex = 0
        Me.esito_20.Tag = "304"
        Me.esito_20.Text = "Segreteria"
        Me.esito_20.UseVisualStyleBackColor = True
        '
        'tableKO
        '
        Me.tableKO.ColumnCount = 2
        Me.tableKO.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.61225!))
        Me.tableKO.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 69.38776!))
        Me.tableKO.Controls.Add(Me.esito_80, 0, 0)
        Me.tableKO.Controls.Add(Me.PanelObiezione, 1, 0)
        Me.tableKO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableKO.Location = New System.Drawing.Point(1, 88)
        Me.tableKO.Margin = New System.Windows.Forms.Padding(0)
        Me.tableKO.Name = "tableKO"
        Me.tableKO.RowCount = 1
        Me.tableKO.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableKO.Size = New System.Drawing.Size(304, 34)
        Me.tableKO.TabIndex = 3
        '
        'esito_80
        '
        Me.esito_80.AutoSize = True
        Me.esito_80.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_80.Location = New System.Drawing.Point(3, 3)
        Me.esito_80.Name = "esito_80"
        Me.esito_80.Size = New System.Drawing.Size(46, 22)
        Me.esito_80.TabIndex = 3
        Me.esito_80.Tag = "80"
        Me.esito_80.Text = "Ko"
        Me.esito_80.UseVisualStyleBackColor = True
        '
        'PanelObiezione
        '
        Me.PanelObiezione.Controls.Add(Me.CmbObjection)
        Me.PanelObiezione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelObiezione.Location = New System.Drawing.Point(96, 3)
        Me.PanelObiezione.Name = "PanelObiezione"
        Me.PanelObiezione.Size = New System.Drawing.Size(205, 28)
        Me.PanelObiezione.TabIndex = 4
        '
        'CmbObjection
        '
        Me.CmbObjection.DisplayMember = "descrizione"
        Me.CmbObjection.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.CmbObjection.FormattingEnabled = True
        Me.CmbObjection.Location = New System.Drawing.Point(0, 0)
        Me.CmbObjection.Name = "CmbObjection"
        Me.CmbObjection.Size = New System.Drawing.Size(198, 26)
        Me.CmbObjection.TabIndex = 5
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 3
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.Controls.Add(Me.esito_richiamo, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.chkPersonal, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.schedule, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.cmbH, 1, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.cmbM, 2, 1)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(1, 123)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(304, 64)
        Me.TableLayoutPanel5.TabIndex = 4
        '
        'esito_richiamo
        '
        Me.esito_richiamo.AutoSize = True
        Me.esito_richiamo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_richiamo.Location = New System.Drawing.Point(3, 3)
        Me.esito_richiamo.Name = "esito_richiamo"
        Me.esito_richiamo.Size = New System.Drawing.Size(89, 22)
        Me.esito_richiamo.TabIndex = 6
        Me.esito_richiamo.Tag = "-15"
        Me.esito_richiamo.Text = "Richiama"
        Me.esito_richiamo.UseVisualStyleBackColor = True
        '
        'chkPersonal
        '
        Me.chkPersonal.AutoSize = True
        Me.TableLayoutPanel5.SetColumnSpan(Me.chkPersonal, 2)
        Me.chkPersonal.Enabled = False
        Me.chkPersonal.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.chkPersonal.Location = New System.Drawing.Point(152, 3)
        Me.chkPersonal.Name = "chkPersonal"
        Me.chkPersonal.Size = New System.Drawing.Size(94, 22)
        Me.chkPersonal.TabIndex = 8
        Me.chkPersonal.Text = "Personale"
        Me.chkPersonal.UseVisualStyleBackColor = True
        '
        'schedule
        '
        Me.schedule.CustomFormat = ""
        Me.schedule.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.schedule.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.schedule.Location = New System.Drawing.Point(3, 31)
        Me.schedule.Name = "schedule"
        Me.schedule.Size = New System.Drawing.Size(143, 24)
        Me.schedule.TabIndex = 7
        '
        'cmbH
        '
        Me.cmbH.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.cmbH.FormattingEnabled = True
        Me.cmbH.Items.AddRange(New Object() {"08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21"})
        Me.cmbH.Location = New System.Drawing.Point(152, 31)
        Me.cmbH.Name = "cmbH"
        Me.cmbH.Size = New System.Drawing.Size(65, 26)
        Me.cmbH.TabIndex = 9
        '
        'cmbM
        '
        Me.cmbM.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.cmbM.FormattingEnabled = True
        Me.cmbM.Items.AddRange(New Object() {"00", "05", "10", "15", "20", "25", "30", "35", "40", "45", "50", "55"})
        Me.cmbM.Location = New System.Drawing.Point(223, 31)
        Me.cmbM.Name = "cmbM"
        Me.cmbM.Size = New System.Drawing.Size(66, 26)
        Me.cmbM.TabIndex = 10
        '
        'esito_60
        '
        Me.esito_60.AutoSize = True
        Me.esito_60.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.esito_60.Location = New System.Drawing.Point(4, 249)
        Me.esito_60.Name = "esito_60"
        Me.esito_60.Size = New System.Drawing.Size(126, 22)
        Me.esito_60.TabIndex = 8
        Me.esito_60.Tag = "307"
        Me.esito_60.Text = "Numero Errato"
        Me.esito_60.UseVisualStyleBackColor = True
        '
        'btSave
        '
        Me.btSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSave.Location = New System.Drawing.Point(4, 423)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(298, 30)
        Me.btSave.TabIndex = 14
        Me.btSave.Text = "Salva Contatto"
        Me.btSave.UseVisualStyleBackColor = True
        '
        'Notes1
        '
        Me.Notes1._unotes = Nothing
        Me.MainTable.SetColumnSpan(Me.Notes1, 2)
        Me.Notes1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Notes1.Location = New System.Drawing.Point(3, 466)
        Me.Notes1.Name = "Notes1"
        Me.Notes1.Size = New System.Drawing.Size(736, 112)
        Me.Notes1.TabIndex = 11
        Me.Notes1.unotes = Nothing
        '
        'cmainBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.MainTable)
        Me.Name = "cmainBuilder"
        Me.Size = New System.Drawing.Size(656, 581)
        Me.MainTable.ResumeLayout(False)
        Me.MainTable.PerformLayout()
        Me.PanelEsito.ResumeLayout(False)
        Me.PanelEsito.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.tableKO.ResumeLayout(False)
        Me.tableKO.PerformLayout()
        Me.PanelObiezione.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainTable As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents esito_30 As System.Windows.Forms.CheckBox
    Friend WithEvents esito_70 As System.Windows.Forms.CheckBox
    Friend WithEvents esito_80 As System.Windows.Forms.CheckBox
    Friend WithEvents esito_richiamo As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tableKO As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents schedule As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkPersonal As System.Windows.Forms.CheckBox
    Friend WithEvents esito_40 As System.Windows.Forms.CheckBox
    Friend WithEvents esito_50 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbH As System.Windows.Forms.ComboBox
    Friend WithEvents cmbM As System.Windows.Forms.ComboBox
    Friend WithEvents esito_45 As System.Windows.Forms.CheckBox
    Friend WithEvents esito_10 As System.Windows.Forms.CheckBox
    Friend WithEvents esito_62 As System.Windows.Forms.CheckBox
    Friend WithEvents esito_61 As System.Windows.Forms.CheckBox
    Friend WithEvents esito_60 As System.Windows.Forms.CheckBox
    Friend WithEvents PanelEsito As System.Windows.Forms.Panel
    Friend WithEvents PanelObiezione As System.Windows.Forms.Panel
    Friend WithEvents CmbObjection As System.Windows.Forms.ComboBox
    Friend WithEvents esito_20 As System.Windows.Forms.CheckBox
    Friend WithEvents esito_blacklist As System.Windows.Forms.CheckBox
    Friend WithEvents btSave As System.Windows.Forms.Button
    Friend WithEvents Notes1 As Velrirex.notes

End Class
