<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class numbers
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbNumbers = New System.Windows.Forms.ComboBox()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.cmbNumbers, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btAdd, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(297, 35)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cmbNumbers
        '
        Me.cmbNumbers.DisplayMember = "Text"
        Me.cmbNumbers.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbNumbers.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.cmbNumbers.FormattingEnabled = True
        Me.cmbNumbers.Location = New System.Drawing.Point(3, 3)
        Me.cmbNumbers.Name = "cmbNumbers"
        Me.cmbNumbers.Size = New System.Drawing.Size(150, 28)
        Me.cmbNumbers.TabIndex = 0
        '
        'btAdd
        '
        Me.btAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.btAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAdd.Location = New System.Drawing.Point(159, 3)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(135, 29)
        Me.btAdd.TabIndex = 1
        Me.btAdd.Text = "Aggiungi numero"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'numbers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "numbers"
        Me.Size = New System.Drawing.Size(297, 35)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents cmbNumbers As ComboBox
    Friend WithEvents btAdd As Button
End Class
