<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class thephone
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
        Me.Phone1 = New Velrirex.phone()
        Me.SuspendLayout()
        '
        'Phone1
        '
        Me.Phone1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Phone1.Name = "Phone1"
        '
        'thephone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 330)
        Me.Controls.Add(Me.Phone1)
        Me.Name = "thephone"
        Me.Text = "Telefono"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Phone1 As Velrirex.phone
End Class
