<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Search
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Search))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.rbContactId = New System.Windows.Forms.RadioButton()
        Me.rbPhone = New System.Windows.Forms.RadioButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cmbCampaigns = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.rbContactId, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbPhone, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button1, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbCampaigns, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(213, 132)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'rbContactId
        '
        Me.rbContactId.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rbContactId.AutoSize = True
        Me.rbContactId.Checked = True
        Me.rbContactId.Location = New System.Drawing.Point(3, 3)
        Me.rbContactId.Name = "rbContactId"
        Me.rbContactId.Size = New System.Drawing.Size(76, 17)
        Me.rbContactId.TabIndex = 0
        Me.rbContactId.TabStop = True
        Me.rbContactId.Text = "Contact ID"
        Me.rbContactId.UseVisualStyleBackColor = True
        '
        'rbPhone
        '
        Me.rbPhone.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rbPhone.AutoSize = True
        Me.rbPhone.Location = New System.Drawing.Point(109, 3)
        Me.rbPhone.Name = "rbPhone"
        Me.rbPhone.Size = New System.Drawing.Size(67, 17)
        Me.rbPhone.TabIndex = 1
        Me.rbPhone.Text = "Telefono"
        Me.rbPhone.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.TextBox1, 2)
        Me.TextBox1.Location = New System.Drawing.Point(3, 53)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(207, 20)
        Me.TextBox1.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Button1.Enabled = False
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Image = My.Resources.Resources.cerca
        Me.Button1.Location = New System.Drawing.Point(153, 81)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(57, 45)
        Me.Button1.TabIndex = 3
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cmbCampaigns
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbCampaigns, 2)
        Me.cmbCampaigns.DisplayMember = "Value"
        Me.cmbCampaigns.FormattingEnabled = True
        Me.cmbCampaigns.Location = New System.Drawing.Point(3, 26)
        Me.cmbCampaigns.Name = "cmbCampaigns"
        Me.cmbCampaigns.Size = New System.Drawing.Size(207, 21)
        Me.cmbCampaigns.TabIndex = 4
        Me.cmbCampaigns.Visible = False
        '
        'Search
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(213, 132)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Search"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search"
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rbContactId As System.Windows.Forms.RadioButton
    Friend WithEvents rbPhone As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmbCampaigns As System.Windows.Forms.ComboBox
End Class
