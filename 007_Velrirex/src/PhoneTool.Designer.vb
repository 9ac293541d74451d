<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PhoneTool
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
        Me.btDial = New System.Windows.Forms.Button()
        Me.btHang = New System.Windows.Forms.Button()
        Me.btPark = New System.Windows.Forms.Button()
        Me.btRec = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btDial
        '
        Me.btDial.Location = New System.Drawing.Point(6, 6)
        Me.btDial.Size = New System.Drawing.Size(40, 40)
        Me.btDial.Name = "btDial"
        Me.btDial.Text = "Chiama"
        '
        'btHang
        '
        Me.btHang.Location = New System.Drawing.Point(52, 6)
        Me.btHang.Size = New System.Drawing.Size(40, 40)
        Me.btHang.Name = "btHang"
        Me.btHang.Text = "Chiudi"
        '
        'btPark
        '
        Me.btPark.Location = New System.Drawing.Point(98, 6)
        Me.btPark.Size = New System.Drawing.Size(40, 40)
        Me.btPark.Name = "btPark"
        Me.btPark.Text = "Attesa"
        '
        'btRec
        '
        Me.btRec.Location = New System.Drawing.Point(144, 6)
        Me.btRec.Size = New System.Drawing.Size(40, 40)
        Me.btRec.Name = "btRec"
        Me.btRec.Text = "Reg"
        '
        'PhoneTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(190, 52)
        Me.Controls.Add(Me.btRec)
        Me.Controls.Add(Me.btPark)
        Me.Controls.Add(Me.btHang)
        Me.Controls.Add(Me.btDial)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.Name = "PhoneTool"
        Me.Text = "Telefono"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btDial As System.Windows.Forms.Button
    Friend WithEvents btHang As System.Windows.Forms.Button
    Friend WithEvents btPark As System.Windows.Forms.Button
    Friend WithEvents btRec As System.Windows.Forms.Button
End Class
