<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmsetup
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
        Me.picConnection = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picSession = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.picStationLogin = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.picPhone = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.picPhoneRegistration = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.picTemplates = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'picConnection
        '
        Me.picConnection.Location = New System.Drawing.Point(12, 12)
        Me.picConnection.Size = New System.Drawing.Size(16, 16)
        Me.picConnection.Name = "picConnection"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(36, 12)
        Me.Label1.AutoSize = True
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Connessione al server"
        '
        'picSession
        '
        Me.picSession.Location = New System.Drawing.Point(12, 40)
        Me.picSession.Size = New System.Drawing.Size(16, 16)
        Me.picSession.Name = "picSession"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(36, 40)
        Me.Label2.AutoSize = True
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Sessione"
        '
        'picStationLogin
        '
        Me.picStationLogin.Location = New System.Drawing.Point(12, 68)
        Me.picStationLogin.Size = New System.Drawing.Size(16, 16)
        Me.picStationLogin.Name = "picStationLogin"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(36, 68)
        Me.Label3.AutoSize = True
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Login postazione"
        '
        'picPhone
        '
        Me.picPhone.Location = New System.Drawing.Point(12, 96)
        Me.picPhone.Size = New System.Drawing.Size(16, 16)
        Me.picPhone.Name = "picPhone"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(36, 96)
        Me.Label4.AutoSize = True
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Telefono"
        '
        'picPhoneRegistration
        '
        Me.picPhoneRegistration.Location = New System.Drawing.Point(12, 124)
        Me.picPhoneRegistration.Size = New System.Drawing.Size(16, 16)
        Me.picPhoneRegistration.Name = "picPhoneRegistration"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(36, 124)
        Me.Label5.AutoSize = True
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Registrazione telefono"
        '
        'picTemplates
        '
        Me.picTemplates.Location = New System.Drawing.Point(12, 152)
        Me.picTemplates.Size = New System.Drawing.Size(16, 16)
        Me.picTemplates.Name = "picTemplates"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(36, 152)
        Me.Label6.AutoSize = True
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Template campagna"
        '
        'frmsetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(240, 180)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.picTemplates)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.picPhoneRegistration)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.picPhone)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.picStationLogin)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.picSession)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picConnection)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmsetup"
        Me.Text = "Avvio"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picConnection As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picSession As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents picStationLogin As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents picPhone As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents picPhoneRegistration As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents picTemplates As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
