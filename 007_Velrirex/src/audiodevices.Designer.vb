<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class audiodevices
    Inherits System.Windows.Forms.ToolStripControlHost

    'The item hosts a panel that holds the table of pickers and meters.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(New System.Windows.Forms.Panel())
        InitializeComponent()
    End Sub

    'ToolStripItem esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbinput = New System.Windows.Forms.ComboBox()
        Me.cmboutput = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ProgressBar1.Location = New System.Drawing.Point(228, 33)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(176, 12)
        Me.ProgressBar1.TabIndex = 0
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ProgressBar2.Location = New System.Drawing.Point(228, 6)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(176, 14)
        Me.ProgressBar2.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 225.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ProgressBar2, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ProgressBar1, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbinput, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmboutput, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(410, 53)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Altoparlante"
        '
        'cmbinput
        '
        Me.cmbinput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbinput.FormattingEnabled = True
        Me.cmbinput.Location = New System.Drawing.Point(78, 3)
        Me.cmbinput.Name = "cmbinput"
        Me.cmbinput.Size = New System.Drawing.Size(144, 21)
        Me.cmbinput.TabIndex = 2
        '
        'cmboutput
        '
        Me.cmboutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmboutput.FormattingEnabled = True
        Me.cmboutput.Location = New System.Drawing.Point(78, 29)
        Me.cmboutput.Name = "cmboutput"
        Me.cmboutput.Size = New System.Drawing.Size(144, 21)
        Me.cmboutput.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Microfono"
        '
        'audiodevices
        '
        Me.Control.Controls.Add(Me.TableLayoutPanel1)
        Me.Size = New System.Drawing.Size(410, 53)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()

    End Sub

    Friend WithEvents ProgressBar1 As Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar2 As Windows.Forms.ProgressBar
    Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents cmbinput As Windows.Forms.ComboBox
    Friend WithEvents cmboutput As Windows.Forms.ComboBox
    Friend WithEvents Label1 As Windows.Forms.Label
End Class
