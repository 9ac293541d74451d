<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class phone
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(phone))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.btrec = New System.Windows.Forms.Button()
        Me.btpause = New System.Windows.Forms.Button()
        Me.bthang = New System.Windows.Forms.Button()
        Me.tmrRecBlink = New System.Windows.Forms.Timer(Me.components)
        Me.tmrParkBlink = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33332!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.Controls.Add(Me.Button1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button3, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button4, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Button5, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Button6, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Button7, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Button8, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Button9, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Button10, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Button12, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button11, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.btrec, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.btpause, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.bthang, 0, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(149, 245)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ImageKey = "1.png"
        Me.Button1.ImageList = Me.ImageList2
        Me.Button1.Location = New System.Drawing.Point(3, 43)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(43, 34)
        Me.Button1.TabIndex = 0
        Me.Button1.Tag = "1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "1.png")
        Me.ImageList2.Images.SetKeyName(1, "2.png")
        Me.ImageList2.Images.SetKeyName(2, "3.png")
        Me.ImageList2.Images.SetKeyName(3, "4.png")
        Me.ImageList2.Images.SetKeyName(4, "5.png")
        Me.ImageList2.Images.SetKeyName(5, "6.png")
        Me.ImageList2.Images.SetKeyName(6, "7.png")
        Me.ImageList2.Images.SetKeyName(7, "8.png")
        Me.ImageList2.Images.SetKeyName(8, "9.png")
        Me.ImageList2.Images.SetKeyName(9, "0.png")
        Me.ImageList2.Images.SetKeyName(10, "star.png")
        Me.ImageList2.Images.SetKeyName(11, "sharp.png")
        '
        'Button2
        '
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.ImageKey = "2.png"
        Me.Button2.ImageList = Me.ImageList2
        Me.Button2.Location = New System.Drawing.Point(52, 43)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(43, 34)
        Me.Button2.TabIndex = 1
        Me.Button2.Tag = "2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.ImageKey = "3.png"
        Me.Button3.ImageList = Me.ImageList2
        Me.Button3.Location = New System.Drawing.Point(101, 43)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(45, 34)
        Me.Button3.TabIndex = 2
        Me.Button3.Tag = "3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.FlatAppearance.BorderSize = 0
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.ImageKey = "4.png"
        Me.Button4.ImageList = Me.ImageList2
        Me.Button4.Location = New System.Drawing.Point(3, 83)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(43, 34)
        Me.Button4.TabIndex = 3
        Me.Button4.Tag = "4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.FlatAppearance.BorderSize = 0
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.ImageKey = "5.png"
        Me.Button5.ImageList = Me.ImageList2
        Me.Button5.Location = New System.Drawing.Point(52, 83)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(43, 34)
        Me.Button5.TabIndex = 4
        Me.Button5.Tag = "5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.FlatAppearance.BorderSize = 0
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.ImageKey = "6.png"
        Me.Button6.ImageList = Me.ImageList2
        Me.Button6.Location = New System.Drawing.Point(101, 83)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(45, 34)
        Me.Button6.TabIndex = 5
        Me.Button6.Tag = "6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.FlatAppearance.BorderSize = 0
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.ImageKey = "7.png"
        Me.Button7.ImageList = Me.ImageList2
        Me.Button7.Location = New System.Drawing.Point(3, 123)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(43, 34)
        Me.Button7.TabIndex = 6
        Me.Button7.Tag = "7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.FlatAppearance.BorderSize = 0
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.ImageKey = "8.png"
        Me.Button8.ImageList = Me.ImageList2
        Me.Button8.Location = New System.Drawing.Point(52, 123)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(43, 34)
        Me.Button8.TabIndex = 7
        Me.Button8.Tag = "8"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.FlatAppearance.BorderSize = 0
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button9.ImageKey = "9.png"
        Me.Button9.ImageList = Me.ImageList2
        Me.Button9.Location = New System.Drawing.Point(101, 123)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(45, 34)
        Me.Button9.TabIndex = 8
        Me.Button9.Tag = "9"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.FlatAppearance.BorderSize = 0
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button10.ImageKey = "star.png"
        Me.Button10.ImageList = Me.ImageList2
        Me.Button10.Location = New System.Drawing.Point(3, 163)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(43, 34)
        Me.Button10.TabIndex = 9
        Me.Button10.Tag = "*"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.FlatAppearance.BorderSize = 0
        Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button12.ImageKey = "sharp.png"
        Me.Button12.ImageList = Me.ImageList2
        Me.Button12.Location = New System.Drawing.Point(101, 163)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(45, 34)
        Me.Button12.TabIndex = 11
        Me.Button12.Tag = "#"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.TextBox1, 3)
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(3, 3)
        Me.TextBox1.MaxLength = 12
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(143, 34)
        Me.TextBox1.TabIndex = 12
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox1.WordWrap = False
        '
        'Button11
        '
        Me.Button11.FlatAppearance.BorderSize = 0
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button11.ImageKey = "0.png"
        Me.Button11.ImageList = Me.ImageList2
        Me.Button11.Location = New System.Drawing.Point(52, 163)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(43, 34)
        Me.Button11.TabIndex = 13
        Me.Button11.Tag = "0"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'btrec
        '
        Me.btrec.Enabled = False
        Me.btrec.FlatAppearance.BorderSize = 0
        Me.btrec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btrec.ImageKey = "(nessuno)"
        Me.btrec.Location = New System.Drawing.Point(101, 203)
        Me.btrec.Name = "btrec"
        Me.btrec.Size = New System.Drawing.Size(43, 34)
        Me.btrec.TabIndex = 16
        Me.btrec.Tag = "*"
        Me.btrec.UseVisualStyleBackColor = True
        '
        'btpause
        '
        Me.btpause.Enabled = False
        Me.btpause.FlatAppearance.BorderSize = 0
        Me.btpause.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btpause.ImageKey = "(nessuno)"
        Me.btpause.Location = New System.Drawing.Point(52, 203)
        Me.btpause.Name = "btpause"
        Me.btpause.Size = New System.Drawing.Size(43, 34)
        Me.btpause.TabIndex = 14
        Me.btpause.Tag = "*"
        Me.btpause.UseVisualStyleBackColor = True
        '
        'bthang
        '
        Me.bthang.Enabled = False
        Me.bthang.FlatAppearance.BorderSize = 0
        Me.bthang.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bthang.ImageKey = "(nessuno)"
        Me.bthang.Location = New System.Drawing.Point(3, 203)
        Me.bthang.Name = "bthang"
        Me.bthang.Size = New System.Drawing.Size(43, 34)
        Me.bthang.TabIndex = 15
        Me.bthang.Tag = "*"
        Me.bthang.UseVisualStyleBackColor = True
        '
        'tmrRecBlink
        '
        Me.tmrRecBlink.Interval = 500
        '
        'tmrParkBlink
        '
        Me.tmrParkBlink.Interval = 500
        '
        'phone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "phone"
        Me.Size = New System.Drawing.Size(149, 245)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents btrec As System.Windows.Forms.Button
    Friend WithEvents btpause As System.Windows.Forms.Button
    Friend WithEvents bthang As System.Windows.Forms.Button
    Friend WithEvents tmrRecBlink As System.Windows.Forms.Timer
    Friend WithEvents tmrParkBlink As Timer
    Friend WithEvents ImageList2 As ImageList
End Class
