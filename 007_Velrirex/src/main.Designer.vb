<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class main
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(main))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.LvlSpk = New System.Windows.Forms.ProgressBar()
        Me.spkvolume = New System.Windows.Forms.TrackBar()
        Me.CmbSpks = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbMics = New System.Windows.Forms.ComboBox()
        Me.micvolume = New System.Windows.Forms.TrackBar()
        Me.LvlMic = New System.Windows.Forms.ProgressBar()
        Me.TmrLevels = New System.Windows.Forms.Timer(Me.components)
        Me.tmrChkDevices = New System.Windows.Forms.Timer(Me.components)
        Me.tmrStatus = New System.Windows.Forms.Timer(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.tmrPing = New System.Windows.Forms.Timer(Me.components)
        Me.btSpkBoost = New System.Windows.Forms.Button()
        Me.btMicMute = New System.Windows.Forms.Button()
        Me.btSpkMute = New System.Windows.Forms.Button()
        Me.btMicBoost = New System.Windows.Forms.Button()
        Me.btLogout = New System.Windows.Forms.ToolStripButton()
        Me.btReady = New System.Windows.Forms.ToolStripButton()
        Me.BtNotReady = New System.Windows.Forms.ToolStripButton()
        Me.btPause = New System.Windows.Forms.ToolStripButton()
        Me.btBrieef = New System.Windows.Forms.ToolStripButton()
        Me.btOutOW = New System.Windows.Forms.ToolStripButton()
        Me.btSignal = New System.Windows.Forms.ToolStripButton()
        Me.btSearch = New System.Windows.Forms.ToolStripButton()
        Me.btRecalls = New System.Windows.Forms.ToolStripButton()
        Me.btlastcalls = New System.Windows.Forms.ToolStripButton()
        Me.btPhone = New System.Windows.Forms.ToolStripButton()
        Me.lblStatus = New System.Windows.Forms.ToolStripLabel()
        Me.btStats = New System.Windows.Forms.ToolStripButton()
        Me.btSettings = New System.Windows.Forms.ToolStripButton()
        Me.btInfo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.spkvolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.micvolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Enabled = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btLogout, Me.ToolStripSeparator3, Me.btReady, Me.BtNotReady, Me.btPause, Me.btBrieef, Me.btOutOW, Me.btSignal, Me.ToolStripSeparator1, Me.btSearch, Me.btRecalls, Me.btlastcalls, Me.ToolStripSeparator5, Me.btPhone, Me.lblStatus, Me.ToolStripSeparator2, Me.btStats, Me.btSettings, Me.ToolStripSeparator4, Me.btInfo})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1264, 49)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 49)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 49)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 49)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 49)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 49)
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1264, 0)
        Me.Panel1.TabIndex = 5
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "calculator30.png")
        Me.ImageList1.Images.SetKeyName(1, "call5.png")
        Me.ImageList1.Images.SetKeyName(2, "coffee39.png")
        Me.ImageList1.Images.SetKeyName(3, "edit26.png")
        Me.ImageList1.Images.SetKeyName(4, "help.png")
        Me.ImageList1.Images.SetKeyName(5, "login.png")
        Me.ImageList1.Images.SetKeyName(6, "logout.png")
        Me.ImageList1.Images.SetKeyName(7, "magnifier12.png")
        Me.ImageList1.Images.SetKeyName(8, "notuser82.png")
        Me.ImageList1.Images.SetKeyName(9, "park.png")
        Me.ImageList1.Images.SetKeyName(10, "phone69.png")
        Me.ImageList1.Images.SetKeyName(11, "unpark.png")
        Me.ImageList1.Images.SetKeyName(12, "users7.png")
        Me.ImageList1.Images.SetKeyName(13, "user82.png")
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 856)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1264, 25)
        Me.Panel2.TabIndex = 7
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 14
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 204.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btSpkBoost, 9, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LvlSpk, 12, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.spkvolume, 11, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CmbSpks, 10, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 7, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbMics, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.micvolume, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LvlMic, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btMicMute, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btSpkMute, 8, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btMicBoost, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1264, 25)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "Microphone-icon16.png")
        Me.ImageList2.Images.SetKeyName(1, "MicrophoneD16.png")
        Me.ImageList2.Images.SetKeyName(2, "speaker16.png")
        Me.ImageList2.Images.SetKeyName(3, "speaker16D.png")
        Me.ImageList2.Images.SetKeyName(4, "boost.png")
        Me.ImageList2.Images.SetKeyName(5, "boostRed.png")
        '
        'LvlSpk
        '
        Me.LvlSpk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LvlSpk.Location = New System.Drawing.Point(1013, 3)
        Me.LvlSpk.Name = "LvlSpk"
        Me.LvlSpk.Size = New System.Drawing.Size(144, 19)
        Me.LvlSpk.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.LvlSpk.TabIndex = 8
        '
        'spkvolume
        '
        Me.spkvolume.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.spkvolume.AutoSize = False
        Me.spkvolume.LargeChange = 10
        Me.spkvolume.Location = New System.Drawing.Point(863, 3)
        Me.spkvolume.Maximum = 255
        Me.spkvolume.Name = "spkvolume"
        Me.spkvolume.Size = New System.Drawing.Size(144, 19)
        Me.spkvolume.SmallChange = 5
        Me.spkvolume.TabIndex = 7
        Me.spkvolume.TickFrequency = 10
        '
        'CmbSpks
        '
        Me.CmbSpks.DisplayMember = "Key"
        Me.CmbSpks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmbSpks.FormattingEnabled = True
        Me.CmbSpks.Location = New System.Drawing.Point(713, 3)
        Me.CmbSpks.Name = "CmbSpks"
        Me.CmbSpks.Size = New System.Drawing.Size(144, 21)
        Me.CmbSpks.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(588, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Speakers"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.Location = New System.Drawing.Point(578, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(4, 13)
        Me.Label2.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Microfono"
        '
        'cmbMics
        '
        Me.cmbMics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbMics.FormattingEnabled = True
        Me.cmbMics.Location = New System.Drawing.Point(128, 3)
        Me.cmbMics.Name = "cmbMics"
        Me.cmbMics.Size = New System.Drawing.Size(144, 21)
        Me.cmbMics.TabIndex = 2
        '
        'micvolume
        '
        Me.micvolume.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.micvolume.AutoSize = False
        Me.micvolume.LargeChange = 10
        Me.micvolume.Location = New System.Drawing.Point(278, 3)
        Me.micvolume.Maximum = 255
        Me.micvolume.Name = "micvolume"
        Me.micvolume.Size = New System.Drawing.Size(144, 19)
        Me.micvolume.SmallChange = 5
        Me.micvolume.TabIndex = 1
        Me.micvolume.TickFrequency = 10
        '
        'LvlMic
        '
        Me.LvlMic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LvlMic.Location = New System.Drawing.Point(428, 3)
        Me.LvlMic.Name = "LvlMic"
        Me.LvlMic.Size = New System.Drawing.Size(144, 19)
        Me.LvlMic.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.LvlMic.TabIndex = 3
        '
        'TmrLevels
        '
        Me.TmrLevels.Enabled = True
        '
        'tmrChkDevices
        '
        Me.tmrChkDevices.Enabled = True
        Me.tmrChkDevices.Interval = 1000
        '
        'tmrStatus
        '
        Me.tmrStatus.Enabled = True
        Me.tmrStatus.Interval = 1000
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.SkyBlue
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 853)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(1264, 3)
        Me.Splitter1.TabIndex = 14
        Me.Splitter1.TabStop = False
        '
        'tmrPing
        '
        Me.tmrPing.Enabled = True
        Me.tmrPing.Interval = 1000
        '
        'btSpkBoost
        '
        Me.btSpkBoost.ImageIndex = 4
        Me.btSpkBoost.ImageList = Me.ImageList2
        Me.btSpkBoost.Location = New System.Drawing.Point(685, 0)
        Me.btSpkBoost.Margin = New System.Windows.Forms.Padding(0)
        Me.btSpkBoost.Name = "btSpkBoost"
        Me.btSpkBoost.Size = New System.Drawing.Size(25, 23)
        Me.btSpkBoost.TabIndex = 19
        Me.btSpkBoost.UseVisualStyleBackColor = True
        '
        'btMicMute
        '
        Me.btMicMute.FlatAppearance.BorderSize = 0
        Me.btMicMute.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btMicMute.ImageIndex = 0
        Me.btMicMute.ImageList = Me.ImageList2
        Me.btMicMute.Location = New System.Drawing.Point(78, 3)
        Me.btMicMute.Name = "btMicMute"
        Me.btMicMute.Size = New System.Drawing.Size(19, 19)
        Me.btMicMute.TabIndex = 9
        Me.btMicMute.UseVisualStyleBackColor = True
        '
        'btSpkMute
        '
        Me.btSpkMute.FlatAppearance.BorderSize = 0
        Me.btSpkMute.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btSpkMute.ImageKey = "speaker16.png"
        Me.btSpkMute.ImageList = Me.ImageList2
        Me.btSpkMute.Location = New System.Drawing.Point(663, 3)
        Me.btSpkMute.Name = "btSpkMute"
        Me.btSpkMute.Size = New System.Drawing.Size(19, 19)
        Me.btSpkMute.TabIndex = 10
        Me.btSpkMute.UseVisualStyleBackColor = True
        '
        'btMicBoost
        '
        Me.btMicBoost.ImageIndex = 4
        Me.btMicBoost.ImageList = Me.ImageList2
        Me.btMicBoost.Location = New System.Drawing.Point(100, 0)
        Me.btMicBoost.Margin = New System.Windows.Forms.Padding(0)
        Me.btMicBoost.Name = "btMicBoost"
        Me.btMicBoost.Size = New System.Drawing.Size(25, 23)
        Me.btMicBoost.TabIndex = 11
        Me.btMicBoost.UseVisualStyleBackColor = True
        '
        'btLogout
        '
        Me.btLogout.AutoSize = False
        Me.btLogout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btLogout.Image = My.Resources.Resources.off
        Me.btLogout.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btLogout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btLogout.Name = "btLogout"
        Me.btLogout.Size = New System.Drawing.Size(52, 52)
        Me.btLogout.Text = "ToolStripButton1"
        Me.btLogout.ToolTipText = "Esci"
        '
        'btReady
        '
        Me.btReady.AutoSize = False
        Me.btReady.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btReady.Image = My.Resources.Resources.READY32
        Me.btReady.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btReady.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btReady.Name = "btReady"
        Me.btReady.Size = New System.Drawing.Size(52, 52)
        Me.btReady.Text = "ToolStripButton1"
        Me.btReady.ToolTipText = "Pronto"
        '
        'BtNotReady
        '
        Me.BtNotReady.AutoSize = False
        Me.BtNotReady.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtNotReady.Image = My.Resources.Resources.notready
        Me.BtNotReady.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BtNotReady.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtNotReady.Name = "BtNotReady"
        Me.BtNotReady.Size = New System.Drawing.Size(52, 52)
        Me.BtNotReady.Text = "ToolStripButton1"
        Me.BtNotReady.ToolTipText = "Non pronto"
        '
        'btPause
        '
        Me.btPause.AutoSize = False
        Me.btPause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btPause.Image = My.Resources.Resources.PAUSA32
        Me.btPause.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btPause.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btPause.Name = "btPause"
        Me.btPause.Size = New System.Drawing.Size(52, 52)
        Me.btPause.Text = "ToolStripButton1"
        Me.btPause.ToolTipText = "Pausa"
        '
        'btBrieef
        '
        Me.btBrieef.AutoSize = False
        Me.btBrieef.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btBrieef.Image = My.Resources.Resources.briefing32
        Me.btBrieef.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btBrieef.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btBrieef.Name = "btBrieef"
        Me.btBrieef.Size = New System.Drawing.Size(52, 52)
        Me.btBrieef.Text = "ToolStripButton1"
        Me.btBrieef.ToolTipText = "Formazione"
        '
        'btOutOW
        '
        Me.btOutOW.AutoSize = False
        Me.btOutOW.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btOutOW.Image = My.Resources.Resources.nota
        Me.btOutOW.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btOutOW.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btOutOW.Name = "btOutOW"
        Me.btOutOW.Size = New System.Drawing.Size(48, 48)
        Me.btOutOW.Text = "ToolStripButton2"
        Me.btOutOW.ToolTipText = "Fuori postazione"
        '
        'btSignal
        '
        Me.btSignal.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btSignal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btSignal.Image = My.Resources.Resources.signal6
        Me.btSignal.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btSignal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btSignal.Name = "btSignal"
        Me.btSignal.Size = New System.Drawing.Size(36, 46)
        Me.btSignal.Text = "ToolStripButton1"
        Me.btSignal.ToolTipText = "Qualita ADSL"
        '
        'btSearch
        '
        Me.btSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btSearch.Image = My.Resources.Resources.cerca
        Me.btSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btSearch.Name = "btSearch"
        Me.btSearch.Size = New System.Drawing.Size(36, 46)
        Me.btSearch.ToolTipText = "Cerca Contatto"
        '
        'btRecalls
        '
        Me.btRecalls.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btRecalls.Image = My.Resources.Resources.appuntamenti
        Me.btRecalls.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btRecalls.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btRecalls.Name = "btRecalls"
        Me.btRecalls.Size = New System.Drawing.Size(36, 46)
        Me.btRecalls.Text = "ToolStripButton2"
        Me.btRecalls.ToolTipText = "Richiami Personali"
        '
        'btlastcalls
        '
        Me.btlastcalls.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btlastcalls.Image = My.Resources.Resources.ultime_calls_blue
        Me.btlastcalls.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btlastcalls.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btlastcalls.Name = "btlastcalls"
        Me.btlastcalls.Size = New System.Drawing.Size(36, 46)
        Me.btlastcalls.Text = "Ultime Chiamate"
        '
        'btPhone
        '
        Me.btPhone.AutoSize = False
        Me.btPhone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btPhone.Image = My.Resources.Resources.tel
        Me.btPhone.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btPhone.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btPhone.Name = "btPhone"
        Me.btPhone.Size = New System.Drawing.Size(48, 48)
        Me.btPhone.Text = "ToolStripButton2"
        Me.btPhone.ToolTipText = "Telefono"
        '
        'lblStatus
        '
        Me.lblStatus.ActiveLinkColor = System.Drawing.Color.Transparent
        Me.lblStatus.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblStatus.AutoSize = False
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.BackgroundImage = My.Resources.Resources.green600
        Me.lblStatus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(500, 46)
        Me.lblStatus.Text = "Not Ready"
        '
        'btStats
        '
        Me.btStats.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btStats.Image = My.Resources.Resources.STAT32
        Me.btStats.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btStats.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btStats.Name = "btStats"
        Me.btStats.Size = New System.Drawing.Size(36, 46)
        Me.btStats.Text = "ToolStripButton4"
        Me.btStats.ToolTipText = "Statistiche"
        '
        'btSettings
        '
        Me.btSettings.AutoSize = False
        Me.btSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btSettings.Image = My.Resources.Resources.settings1
        Me.btSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btSettings.Name = "btSettings"
        Me.btSettings.Size = New System.Drawing.Size(48, 48)
        Me.btSettings.Text = "Settings"
        Me.btSettings.ToolTipText = "Set Icone"
        '
        'btInfo
        '
        Me.btInfo.AutoSize = False
        Me.btInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btInfo.Image = My.Resources.Resources.info2
        Me.btInfo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btInfo.Name = "btInfo"
        Me.btInfo.Size = New System.Drawing.Size(48, 48)
        Me.btInfo.Text = "ToolStripButton2"
        Me.btInfo.ToolTipText = "Info"
        '
        'main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 881)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "main"
        Me.Text = "Velrirex"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.spkvolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.micvolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btReady As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtNotReady As System.Windows.Forms.ToolStripButton
    Friend WithEvents btPause As System.Windows.Forms.ToolStripButton
    Friend WithEvents btBrieef As System.Windows.Forms.ToolStripButton
    Friend WithEvents btOutOW As System.Windows.Forms.ToolStripButton
    Friend WithEvents btSignal As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btPhone As System.Windows.Forms.ToolStripButton
    Friend WithEvents btStats As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents micvolume As System.Windows.Forms.TrackBar
    Friend WithEvents LvlSpk As System.Windows.Forms.ProgressBar
    Friend WithEvents spkvolume As System.Windows.Forms.TrackBar
    Friend WithEvents CmbSpks As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbMics As System.Windows.Forms.ComboBox
    Friend WithEvents LvlMic As System.Windows.Forms.ProgressBar
    Friend WithEvents TmrLevels As System.Windows.Forms.Timer
    Friend WithEvents btMicMute As System.Windows.Forms.Button
    Friend WithEvents btSpkMute As System.Windows.Forms.Button
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents tmrChkDevices As System.Windows.Forms.Timer
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tmrStatus As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btLogout As System.Windows.Forms.ToolStripButton
    Friend WithEvents btSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents btSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tmrPing As System.Windows.Forms.Timer
    Friend WithEvents btSpkBoost As System.Windows.Forms.Button
    Friend WithEvents btMicBoost As System.Windows.Forms.Button
    Friend WithEvents btRecalls As System.Windows.Forms.ToolStripButton
    Friend WithEvents btlastcalls As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

End Class
