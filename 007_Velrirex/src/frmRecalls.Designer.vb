<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecalls
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.dgvRecalls = New System.Windows.Forms.DataGridView()
        Me.SuspendLayout()
        '
        'dgvRecalls
        '
        Me.dgvRecalls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRecalls.AllowUserToAddRows = False
        Me.dgvRecalls.AllowUserToDeleteRows = False
        Me.dgvRecalls.ReadOnly = True
        Me.dgvRecalls.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRecalls.Name = "dgvRecalls"
        '
        'frmRecalls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 300)
        Me.Controls.Add(Me.dgvRecalls)
        Me.Name = "frmRecalls"
        Me.Text = "Richiami"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvRecalls As System.Windows.Forms.DataGridView
End Class
