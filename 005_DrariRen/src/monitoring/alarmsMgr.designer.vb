Namespace monitoring
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class alarmsMgr
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(alarmsMgr))
        Me.alarmsList = New System.Windows.Forms.ListView()
        Me.ndate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Severity = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Owner = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.id = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tipo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.info = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.alarmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EliminaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaTuttiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.flagImages = New System.Windows.Forms.ImageList(Me.components)
        Me.alarmsMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'alarmsList
        '
        Me.alarmsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ndate, Me.Severity, Me.Owner, Me.id, Me.tipo, Me.info})
        Me.alarmsList.ContextMenuStrip = Me.alarmsMenu
        Me.alarmsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.alarmsList.Location = New System.Drawing.Point(0, 0)
        Me.alarmsList.MultiSelect = False
        Me.alarmsList.Name = "alarmsList"
        Me.alarmsList.Size = New System.Drawing.Size(1309, 152)
        Me.alarmsList.SmallImageList = Me.flagImages
        Me.alarmsList.StateImageList = Me.flagImages
        Me.alarmsList.TabIndex = 0
        Me.alarmsList.UseCompatibleStateImageBehavior = False
        Me.alarmsList.View = System.Windows.Forms.View.Details
        '
        'ndate
        '
        Me.ndate.Text = "Data e ora"
        Me.ndate.Width = 199
        '
        'Severity
        '
        Me.Severity.Text = "Severity"
        Me.Severity.Width = 112
        '
        'Owner
        '
        Me.Owner.Text = "Owner"
        Me.Owner.Width = 213
        '
        'id
        '
        Me.id.Text = "ID"
        Me.id.Width = 178
        '
        'tipo
        '
        Me.tipo.Text = "Allarme"
        Me.tipo.Width = 276
        '
        'info
        '
        Me.info.Text = "info"
        Me.info.Width = 337
        '
        'alarmsMenu
        '
        Me.alarmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaToolStripMenuItem, Me.EliminaTuttiToolStripMenuItem})
        Me.alarmsMenu.Name = "alarmsMenu"
        Me.alarmsMenu.Size = New System.Drawing.Size(153, 70)
        '
        'EliminaToolStripMenuItem
        '
        Me.EliminaToolStripMenuItem.Name = "EliminaToolStripMenuItem"
        Me.EliminaToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EliminaToolStripMenuItem.Text = "Elimina"
        '
        'EliminaTuttiToolStripMenuItem
        '
        Me.EliminaTuttiToolStripMenuItem.Name = "EliminaTuttiToolStripMenuItem"
        Me.EliminaTuttiToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EliminaTuttiToolStripMenuItem.Text = "Elimina tutti"
        '
        'flagImages
        '
        Me.flagImages.ImageStream = CType(resources.GetObject("flagImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.flagImages.TransparentColor = System.Drawing.Color.Transparent
        Me.flagImages.Images.SetKeyName(0, "Actions-flag-green-icon.png")
        Me.flagImages.Images.SetKeyName(1, "Actions-flag-yellow-icon.png")
        Me.flagImages.Images.SetKeyName(2, "Actions-flag-red-icon.png")
        '
        'alarmsMgr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.alarmsList)
        Me.Name = "alarmsMgr"
        Me.Size = New System.Drawing.Size(1309, 152)
        Me.alarmsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents alarmsList As System.Windows.Forms.ListView
    Friend WithEvents alarmsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EliminaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents flagImages As System.Windows.Forms.ImageList
    Friend WithEvents Severity As System.Windows.Forms.ColumnHeader
    Friend WithEvents Owner As System.Windows.Forms.ColumnHeader
    Friend WithEvents ndate As System.Windows.Forms.ColumnHeader
    Friend WithEvents tipo As System.Windows.Forms.ColumnHeader
    Friend WithEvents info As System.Windows.Forms.ColumnHeader
    Friend WithEvents EliminaTuttiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents id As System.Windows.Forms.ColumnHeader

End Class
End Namespace
