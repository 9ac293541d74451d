Namespace objects.forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCampaigns
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.tmp = New System.Windows.Forms.ColumnHeader()
        Me.pippo = New System.Windows.Forms.ColumnHeader()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.VisualizzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelezionaColonneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menu_abilita = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_disabilita = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_users = New System.Windows.Forms.ToolStripMenuItem()
        Me.menu_scaricacontatti = New System.Windows.Forms.ToolStripMenuItem()
        Me.BloccaRichiamiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RilasciaContattiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaFollowersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpostaBoosterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BoostToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.NuovoListLoaderThreadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImpostaPercCallsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PercCallsToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmp
        '
        Me.tmp.Text = "frmCampaigns"
        '
        'pippo
        '
        Me.pippo.Text = "frmCampaigns"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VisualizzaToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1283, 24)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'VisualizzaToolStripMenuItem
        '
        Me.VisualizzaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelezionaColonneToolStripMenuItem})
        Me.VisualizzaToolStripMenuItem.Name = "VisualizzaToolStripMenuItem"
        Me.VisualizzaToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.VisualizzaToolStripMenuItem.Text = "Opzioni"
        '
        'SelezionaColonneToolStripMenuItem
        '
        Me.SelezionaColonneToolStripMenuItem.Name = "SelezionaColonneToolStripMenuItem"
        Me.SelezionaColonneToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.SelezionaColonneToolStripMenuItem.Text = "Seleziona Colonne"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 24)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(1283, 451)
        Me.DataGridView1.TabIndex = 7
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menu_abilita, Me.menu_disabilita, Me.menu_users, Me.menu_scaricacontatti, Me.BloccaRichiamiToolStripMenuItem, Me.RilasciaContattiToolStripMenuItem, Me.VisualizzaFollowersToolStripMenuItem, Me.ImpostaBoosterToolStripMenuItem, Me.NuovoListLoaderThreadToolStripMenuItem, Me.ImpostaPercCallsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(211, 246)
        '
        'menu_abilita
        '
        Me.menu_abilita.Enabled = False
        Me.menu_abilita.Name = "menu_abilita"
        Me.menu_abilita.Size = New System.Drawing.Size(210, 22)
        Me.menu_abilita.Text = "Abilita"
        '
        'menu_disabilita
        '
        Me.menu_disabilita.Enabled = False
        Me.menu_disabilita.Name = "menu_disabilita"
        Me.menu_disabilita.Size = New System.Drawing.Size(210, 22)
        Me.menu_disabilita.Text = "Disabilita"
        '
        'menu_users
        '
        Me.menu_users.Name = "menu_users"
        Me.menu_users.Size = New System.Drawing.Size(210, 22)
        Me.menu_users.Text = "Visualizza Utenti"
        '
        'menu_scaricacontatti
        '
        Me.menu_scaricacontatti.Name = "menu_scaricacontatti"
        Me.menu_scaricacontatti.Size = New System.Drawing.Size(210, 22)
        Me.menu_scaricacontatti.Text = "Scarica contatti"
        '
        'BloccaRichiamiToolStripMenuItem
        '
        Me.BloccaRichiamiToolStripMenuItem.Name = "BloccaRichiamiToolStripMenuItem"
        Me.BloccaRichiamiToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.BloccaRichiamiToolStripMenuItem.Text = "Reset"
        '
        'RilasciaContattiToolStripMenuItem
        '
        Me.RilasciaContattiToolStripMenuItem.Name = "RilasciaContattiToolStripMenuItem"
        Me.RilasciaContattiToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.RilasciaContattiToolStripMenuItem.Text = "Pulisci Replace LIst"
        '
        'VisualizzaFollowersToolStripMenuItem
        '
        Me.VisualizzaFollowersToolStripMenuItem.Name = "VisualizzaFollowersToolStripMenuItem"
        Me.VisualizzaFollowersToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.VisualizzaFollowersToolStripMenuItem.Text = "Visualizza Followers"
        '
        'ImpostaBoosterToolStripMenuItem
        '
        Me.ImpostaBoosterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BoostToolStripComboBox})
        Me.ImpostaBoosterToolStripMenuItem.Name = "ImpostaBoosterToolStripMenuItem"
        Me.ImpostaBoosterToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.ImpostaBoosterToolStripMenuItem.Text = "Imposta Booster"
        '
        'BoostToolStripComboBox
        '
        Me.BoostToolStripComboBox.Items.AddRange(New System.Object() {"1", "5", "10", "15", "20", "25", "30", "35", "40", "45", "50", "55", "50", "55", "60", "65", "70", "75", "80", "85", "90", "95", "100", "110", "120", "130", "140", "150"})
        Me.BoostToolStripComboBox.Name = "BoostToolStripComboBox"
        Me.BoostToolStripComboBox.Size = New System.Drawing.Size(152, 23)
        Me.BoostToolStripComboBox.Text = "1"
        '
        'NuovoListLoaderThreadToolStripMenuItem
        '
        Me.NuovoListLoaderThreadToolStripMenuItem.Name = "NuovoListLoaderThreadToolStripMenuItem"
        Me.NuovoListLoaderThreadToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.NuovoListLoaderThreadToolStripMenuItem.Text = "Nuovo List Loader Thread"
        '
        'ImpostaPercCallsToolStripMenuItem
        '
        Me.ImpostaPercCallsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PercCallsToolStripComboBox})
        Me.ImpostaPercCallsToolStripMenuItem.Name = "ImpostaPercCallsToolStripMenuItem"
        Me.ImpostaPercCallsToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.ImpostaPercCallsToolStripMenuItem.Text = "Imposta PercCalls"
        '
        'PercCallsToolStripComboBox
        '
        Me.PercCallsToolStripComboBox.Items.AddRange(New System.Object() {"100", "90", "80", "70", "60", "50", "40", "30", "20", "10", "Auto"})
        Me.PercCallsToolStripComboBox.Name = "PercCallsToolStripComboBox"
        Me.PercCallsToolStripComboBox.Size = New System.Drawing.Size(121, 23)
        Me.PercCallsToolStripComboBox.Text = "Auto"
        '
        'frmCampaigns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1283, 475)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "frmCampaigns"
        Me.Text = "Campagne"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pippo As System.Windows.Forms.ColumnHeader
    Friend WithEvents tmp As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents VisualizzaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelezionaColonneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menu_abilita As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_disabilita As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_users As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menu_scaricacontatti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BloccaRichiamiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RilasciaContattiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VisualizzaFollowersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpostaBoosterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BoostToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents NuovoListLoaderThreadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpostaPercCallsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PercCallsToolStripComboBox As System.Windows.Forms.ToolStripComboBox

End Class
End Namespace
