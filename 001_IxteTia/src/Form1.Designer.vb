<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.labelVersion = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.buttonExit = New System.Windows.Forms.PictureBox()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.titleBar = New System.Windows.Forms.PictureBox()
        Me.NewCheckTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.buttonExit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.titleBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'labelVersion
        '
        Me.labelVersion.AutoSize = True
        Me.labelVersion.Font = New System.Drawing.Font("Corbel Light", 18.0!)
        Me.labelVersion.ForeColor = System.Drawing.Color.DarkGray
        Me.labelVersion.Location = New System.Drawing.Point(12, 42)
        Me.labelVersion.Name = "labelVersion"
        Me.labelVersion.Size = New System.Drawing.Size(161, 30)
        Me.labelVersion.TabIndex = 2
        Me.labelVersion.Text = "Launcher v{0}"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Corbel Light", 32.0!)
        Me.Label1.ForeColor = System.Drawing.Color.DarkGray
        Me.Label1.Location = New System.Drawing.Point(10, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 62)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Welkom bij Augast!"
        '
        'buttonExit
        '
        Me.buttonExit.Image = CType(resources.GetObject("buttonExit.Image"), System.Drawing.Image)
        Me.buttonExit.Location = New System.Drawing.Point(410, 6)
        Me.buttonExit.Name = "buttonExit"
        Me.buttonExit.Size = New System.Drawing.Size(27, 27)
        Me.buttonExit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.buttonExit.TabIndex = 4
        Me.buttonExit.TabStop = False
        '
        'picLogo
        '
        Me.picLogo.BackgroundImage = CType(resources.GetObject("picLogo.BackgroundImage"), System.Drawing.Image)
        Me.picLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picLogo.Location = New System.Drawing.Point(352, 1)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(51, 51)
        Me.picLogo.TabIndex = 6
        Me.picLogo.TabStop = False
        '
        'titleBar
        '
        Me.titleBar.BackColor = System.Drawing.SystemColors.Control
        Me.titleBar.BackgroundImage = CType(resources.GetObject("titleBar.BackgroundImage"), System.Drawing.Image)
        Me.titleBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.titleBar.Location = New System.Drawing.Point(359, 8)
        Me.titleBar.Name = "titleBar"
        Me.titleBar.Size = New System.Drawing.Size(17, 17)
        Me.titleBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.titleBar.TabIndex = 7
        Me.titleBar.TabStop = False
        '
        'NewCheckTimer
        '
        Me.NewCheckTimer.Enabled = True
        Me.NewCheckTimer.Interval = 60000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(49, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.labelVersion)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.buttonExit)
        Me.Controls.Add(Me.titleBar)
        Me.Controls.Add(Me.picLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "Form1"
        Me.Text = "Augast"
        CType(Me.buttonExit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.titleBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labelVersion As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents buttonExit As PictureBox
    Friend WithEvents picLogo As PictureBox
    Friend WithEvents titleBar As PictureBox
    Friend WithEvents NewCheckTimer As Timer
End Class
