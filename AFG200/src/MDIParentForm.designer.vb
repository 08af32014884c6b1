Partial Class MDIParentForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIParentForm))
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Arb1buttWaveEdit = New System.Windows.Forms.Button
        Me.Arb2buttWaveForm = New System.Windows.Forms.Button
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ActionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SendCommandsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WaveformMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.SineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SquareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PulseleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RampToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NoiseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ARBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Pic1 = New System.Windows.Forms.PictureBox
        Me.Pic2 = New System.Windows.Forms.PictureBox
        Me.FileToolStrip = New System.Windows.Forms.ToolStrip
        Me.SetupToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.SineToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SquareToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RampToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.NoiseToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PulseToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ARBToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Channel1 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.ARB1numLength = New System.Windows.Forms.NumericUpDown
        Me.ARB1numStart = New System.Windows.Forms.NumericUpDown
        Me.Arb1cobFreq = New System.Windows.Forms.ComboBox
        Me.Arb1numFreq = New System.Windows.Forms.NumericUpDown
        Me.Label32 = New System.Windows.Forms.Label
        Me.Arb1cobRate = New System.Windows.Forms.ComboBox
        Me.Arb1numRate = New System.Windows.Forms.NumericUpDown
        Me.Label34 = New System.Windows.Forms.Label
        Me.CH1cobWidth = New System.Windows.Forms.ComboBox
        Me.ch1LabDutySymm = New System.Windows.Forms.Label
        Me.ch1DutySymmNum = New System.Windows.Forms.NumericUpDown
        Me.Ch1cobLoad = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.CH1cobWaveform = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Ch1PhaseNum = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.Ch1DCNum = New System.Windows.Forms.NumericUpDown
        Me.Ch1cobAmpl = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Ch1AmplNum = New System.Windows.Forms.NumericUpDown
        Me.Ch1cobFreq = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Ch1FreqNum = New System.Windows.Forms.NumericUpDown
        Me.Channel2 = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.ARB2numLength = New System.Windows.Forms.NumericUpDown
        Me.ARB2numStart = New System.Windows.Forms.NumericUpDown
        Me.Arb2cobFreq = New System.Windows.Forms.ComboBox
        Me.Arb2numFreq = New System.Windows.Forms.NumericUpDown
        Me.Label40 = New System.Windows.Forms.Label
        Me.Arb2cobRate = New System.Windows.Forms.ComboBox
        Me.Arb2numRate = New System.Windows.Forms.NumericUpDown
        Me.Label42 = New System.Windows.Forms.Label
        Me.CH2cobWidth = New System.Windows.Forms.ComboBox
        Me.ch2LabDutySymm = New System.Windows.Forms.Label
        Me.ch2DutySymmNum = New System.Windows.Forms.NumericUpDown
        Me.Ch2cobLoad = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.CH2cobWaveform = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Ch2PhaseNum = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.Ch2DCNum = New System.Windows.Forms.NumericUpDown
        Me.Ch2cobAmpl = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Ch2AmplNum = New System.Windows.Forms.NumericUpDown
        Me.Ch2cobFreq = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Ch2FreqNum = New System.Windows.Forms.NumericUpDown
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.MODOFF = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CplRbTrack = New System.Windows.Forms.RadioButton
        Me.CplRbAmpl = New System.Windows.Forms.RadioButton
        Me.CplRbFreq = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.OutputbutPowerOFF = New System.Windows.Forms.Button
        Me.OutputbutPowerON = New System.Windows.Forms.Button
        Me.PowerRB1 = New System.Windows.Forms.RadioButton
        Me.PowerRB2 = New System.Windows.Forms.RadioButton
        Me.PowerRB0 = New System.Windows.Forms.RadioButton
        Me.Label41 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.SYNCONOFF = New System.Windows.Forms.RadioButton
        Me.OutputbutSYNCCH1 = New System.Windows.Forms.Button
        Me.OutputbutSYNCCH2 = New System.Windows.Forms.Button
        Me.OutputbutCH2OFF = New System.Windows.Forms.Button
        Me.OutputbutCH2ON = New System.Windows.Forms.Button
        Me.OutputbutCH1OFF = New System.Windows.Forms.Button
        Me.Label35 = New System.Windows.Forms.Label
        Me.OutputbutCH1ON = New System.Windows.Forms.Button
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Modulation = New System.Windows.Forms.TabPage
        Me.ModbutStatOFF = New System.Windows.Forms.Button
        Me.ModbutstatON = New System.Windows.Forms.Button
        Me.ModPanel = New System.Windows.Forms.Panel
        Me.ModcobDev = New System.Windows.Forms.ComboBox
        Me.ModcobShape = New System.Windows.Forms.ComboBox
        Me.ModnumFreq = New System.Windows.Forms.NumericUpDown
        Me.ModcobFreq = New System.Windows.Forms.ComboBox
        Me.ModnumDepth = New System.Windows.Forms.NumericUpDown
        Me.ModrbEXT = New System.Windows.Forms.RadioButton
        Me.ModrbINT = New System.Windows.Forms.RadioButton
        Me.ModlabFreq = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.ModlabDepth = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.ModcobType = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Sweep = New System.Windows.Forms.TabPage
        Me.SweepbutStatOFF = New System.Windows.Forms.Button
        Me.SweepbutStatON = New System.Windows.Forms.Button
        Me.SweepPanel = New System.Windows.Forms.Panel
        Me.SweepbutTrigger = New System.Windows.Forms.Button
        Me.Label45 = New System.Windows.Forms.Label
        Me.SweeprbMarker = New System.Windows.Forms.RadioButton
        Me.SweepcobMarker = New System.Windows.Forms.ComboBox
        Me.SweepnumMarker = New System.Windows.Forms.NumericUpDown
        Me.SweepcobSWPTime = New System.Windows.Forms.ComboBox
        Me.SweepnumSWPTime = New System.Windows.Forms.NumericUpDown
        Me.SweepcobStop = New System.Windows.Forms.ComboBox
        Me.SweepnumStop = New System.Windows.Forms.NumericUpDown
        Me.SweepcobStart = New System.Windows.Forms.ComboBox
        Me.SweepnumStart = New System.Windows.Forms.NumericUpDown
        Me.SweepcobType = New System.Windows.Forms.ComboBox
        Me.SweepcobSource = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Burst = New System.Windows.Forms.TabPage
        Me.BurstbutStatOFF = New System.Windows.Forms.Button
        Me.BurstbutStatON = New System.Windows.Forms.Button
        Me.BurstPanel = New System.Windows.Forms.Panel
        Me.BurstbutTrigger = New System.Windows.Forms.Button
        Me.Label46 = New System.Windows.Forms.Label
        Me.BurstcobPeriod = New System.Windows.Forms.ComboBox
        Me.BurstcobDelay = New System.Windows.Forms.ComboBox
        Me.BurstnumDelay = New System.Windows.Forms.NumericUpDown
        Me.BurstnumPeriod = New System.Windows.Forms.NumericUpDown
        Me.BurstnumCycle = New System.Windows.Forms.NumericUpDown
        Me.BurstnumPhase = New System.Windows.Forms.NumericUpDown
        Me.BurstcobTrigOUT = New System.Windows.Forms.ComboBox
        Me.BurstrbTrigOUT = New System.Windows.Forms.RadioButton
        Me.BurstcobSource = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown
        Me.Label36 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown8 = New System.Windows.Forms.NumericUpDown
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.MenuStrip.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.Pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FileToolStrip.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Channel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ARB1numLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ARB1numStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Arb1numFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Arb1numRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ch1DutySymmNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ch1PhaseNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ch1DCNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ch1AmplNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ch1FreqNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Channel2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.ARB2numLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ARB2numStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Arb2numFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Arb2numRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ch2DutySymmNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ch2PhaseNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ch2DCNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ch2AmplNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ch2FreqNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.MODOFF.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Modulation.SuspendLayout()
        Me.ModPanel.SuspendLayout()
        CType(Me.ModnumFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ModnumDepth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Sweep.SuspendLayout()
        Me.SweepPanel.SuspendLayout()
        CType(Me.SweepnumMarker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SweepnumSWPTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SweepnumStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SweepnumStart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Burst.SuspendLayout()
        Me.BurstPanel.SuspendLayout()
        CType(Me.BurstnumDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BurstnumPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BurstnumCycle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BurstnumPhase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Arb1buttWaveEdit
        '
        Me.Arb1buttWaveEdit.Image = CType(resources.GetObject("Arb1buttWaveEdit.Image"), System.Drawing.Image)
        Me.Arb1buttWaveEdit.Location = New System.Drawing.Point(168, 78)
        Me.Arb1buttWaveEdit.Name = "Arb1buttWaveEdit"
        Me.Arb1buttWaveEdit.Size = New System.Drawing.Size(34, 40)
        Me.Arb1buttWaveEdit.TabIndex = 30
        Me.ToolTip.SetToolTip(Me.Arb1buttWaveEdit, "ARB Waveform Edit")
        Me.Arb1buttWaveEdit.UseVisualStyleBackColor = True
        '
        'Arb2buttWaveForm
        '
        Me.Arb2buttWaveForm.Image = CType(resources.GetObject("Arb2buttWaveForm.Image"), System.Drawing.Image)
        Me.Arb2buttWaveForm.Location = New System.Drawing.Point(168, 78)
        Me.Arb2buttWaveForm.Name = "Arb2buttWaveForm"
        Me.Arb2buttWaveForm.Size = New System.Drawing.Size(34, 40)
        Me.Arb2buttWaveForm.TabIndex = 30
        Me.ToolTip.SetToolTip(Me.Arb2buttWaveForm, "ARB Waveform Edit")
        Me.Arb2buttWaveForm.UseVisualStyleBackColor = True
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ActionToolStripMenuItem, Me.WaveformMenu, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(797, 24)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator11, Me.ExitToolStripMenuItem})
        Me.FileMenu.ForeColor = System.Drawing.Color.Black
        Me.FileMenu.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(52, 20)
        Me.FileMenu.Text = "File(&F)"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.NewToolStripMenuItem.Text = "Preset(&R)"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.OpenToolStripMenuItem.Text = "Open(&O)..."
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save as(&A)..."
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(175, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ExitToolStripMenuItem.Text = "Exit(&X)"
        '
        'ActionToolStripMenuItem
        '
        Me.ActionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectToolStripMenuItem, Me.SendCommandsToolStripMenuItem})
        Me.ActionToolStripMenuItem.Name = "ActionToolStripMenuItem"
        Me.ActionToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.ActionToolStripMenuItem.Text = "Action(&A)"
        '
        'ConnectToolStripMenuItem
        '
        Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
        Me.ConnectToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.ConnectToolStripMenuItem.Text = "Connect"
        '
        'SendCommandsToolStripMenuItem
        '
        Me.SendCommandsToolStripMenuItem.Enabled = False
        Me.SendCommandsToolStripMenuItem.Name = "SendCommandsToolStripMenuItem"
        Me.SendCommandsToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.SendCommandsToolStripMenuItem.Text = "Send Commands"
        '
        'WaveformMenu
        '
        Me.WaveformMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SineToolStripMenuItem, Me.SquareToolStripMenuItem, Me.PulseleToolStripMenuItem, Me.RampToolStripMenuItem, Me.NoiseToolStripMenuItem, Me.ARBToolStripMenuItem})
        Me.WaveformMenu.ForeColor = System.Drawing.Color.Black
        Me.WaveformMenu.Name = "WaveformMenu"
        Me.WaveformMenu.Size = New System.Drawing.Size(99, 20)
        Me.WaveformMenu.Text = "Waveforms(&R)"
        '
        'SineToolStripMenuItem
        '
        Me.SineToolStripMenuItem.Name = "SineToolStripMenuItem"
        Me.SineToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.SineToolStripMenuItem.Text = "Sine"
        '
        'SquareToolStripMenuItem
        '
        Me.SquareToolStripMenuItem.Name = "SquareToolStripMenuItem"
        Me.SquareToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.SquareToolStripMenuItem.Text = "Square"
        '
        'PulseleToolStripMenuItem
        '
        Me.PulseleToolStripMenuItem.Name = "PulseleToolStripMenuItem"
        Me.PulseleToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.PulseleToolStripMenuItem.Text = "Pulse"
        '
        'RampToolStripMenuItem
        '
        Me.RampToolStripMenuItem.Name = "RampToolStripMenuItem"
        Me.RampToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.RampToolStripMenuItem.Text = "Ramp"
        '
        'NoiseToolStripMenuItem
        '
        Me.NoiseToolStripMenuItem.Name = "NoiseToolStripMenuItem"
        Me.NoiseToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.NoiseToolStripMenuItem.Text = "Noise ..."
        '
        'ARBToolStripMenuItem
        '
        Me.ARBToolStripMenuItem.Name = "ARBToolStripMenuItem"
        Me.ARBToolStripMenuItem.Size = New System.Drawing.Size(119, 22)
        Me.ARBToolStripMenuItem.Text = "ARB"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.ToolStripSeparator8, Me.AboutToolStripMenuItem})
        Me.HelpMenu.ForeColor = System.Drawing.Color.Black
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(63, 20)
        Me.HelpMenu.Text = "Help(&H)"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(169, 6)
        Me.ToolStripSeparator8.Visible = False
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.AboutToolStripMenuItem.Text = "About(&A)..."
        Me.AboutToolStripMenuItem.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Pic1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Pic2, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 64)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(568, 542)
        Me.TableLayoutPanel1.TabIndex = 17
        '
        'Pic1
        '
        Me.Pic1.BackColor = System.Drawing.Color.Black
        Me.Pic1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pic1.Location = New System.Drawing.Point(3, 3)
        Me.Pic1.Name = "Pic1"
        Me.Pic1.Size = New System.Drawing.Size(562, 264)
        Me.Pic1.TabIndex = 0
        Me.Pic1.TabStop = False
        '
        'Pic2
        '
        Me.Pic2.BackColor = System.Drawing.Color.Black
        Me.Pic2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pic2.Location = New System.Drawing.Point(3, 274)
        Me.Pic2.Name = "Pic2"
        Me.Pic2.Size = New System.Drawing.Size(562, 264)
        Me.Pic2.TabIndex = 1
        Me.Pic2.TabStop = False
        '
        'FileToolStrip
        '
        Me.FileToolStrip.BackColor = System.Drawing.Color.White
        Me.FileToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.FileToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetupToolStripButton, Me.NewToolStripButton, Me.SaveToolStripButton, Me.OpenToolStripButton, Me.ToolStripSeparator1, Me.SineToolStripButton, Me.SquareToolStripButton, Me.RampToolStripButton, Me.NoiseToolStripButton, Me.PulseToolStripButton, Me.ARBToolStripButton})
        Me.FileToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.FileToolStrip.Name = "FileToolStrip"
        Me.FileToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.FileToolStrip.Size = New System.Drawing.Size(797, 39)
        Me.FileToolStrip.TabIndex = 14
        Me.FileToolStrip.Text = "ToolStrip2"
        '
        'SetupToolStripButton
        '
        Me.SetupToolStripButton.BackColor = System.Drawing.Color.White
        Me.SetupToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SetupToolStripButton.Image = CType(resources.GetObject("SetupToolStripButton.Image"), System.Drawing.Image)
        Me.SetupToolStripButton.ImageTransparentColor = System.Drawing.Color.Violet
        Me.SetupToolStripButton.Name = "SetupToolStripButton"
        Me.SetupToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.SetupToolStripButton.Text = "Setup"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.BackColor = System.Drawing.Color.White
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Violet
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.NewToolStripButton.Text = "Preset"
        Me.NewToolStripButton.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.NewToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.BackColor = System.Drawing.Color.White
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Violet
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.SaveToolStripButton.Text = "Save As..."
        Me.SaveToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.BackColor = System.Drawing.Color.White
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Violet
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.OpenToolStripButton.Text = "Open"
        Me.OpenToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.BackColor = System.Drawing.Color.White
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'SineToolStripButton
        '
        Me.SineToolStripButton.BackColor = System.Drawing.Color.White
        Me.SineToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SineToolStripButton.Image = CType(resources.GetObject("SineToolStripButton.Image"), System.Drawing.Image)
        Me.SineToolStripButton.ImageTransparentColor = System.Drawing.Color.Violet
        Me.SineToolStripButton.Name = "SineToolStripButton"
        Me.SineToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.SineToolStripButton.Text = "Sine"
        Me.SineToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'SquareToolStripButton
        '
        Me.SquareToolStripButton.BackColor = System.Drawing.Color.White
        Me.SquareToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SquareToolStripButton.Image = CType(resources.GetObject("SquareToolStripButton.Image"), System.Drawing.Image)
        Me.SquareToolStripButton.ImageTransparentColor = System.Drawing.Color.Violet
        Me.SquareToolStripButton.Name = "SquareToolStripButton"
        Me.SquareToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.SquareToolStripButton.Text = "Square"
        Me.SquareToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'RampToolStripButton
        '
        Me.RampToolStripButton.BackColor = System.Drawing.Color.White
        Me.RampToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RampToolStripButton.Image = CType(resources.GetObject("RampToolStripButton.Image"), System.Drawing.Image)
        Me.RampToolStripButton.ImageTransparentColor = System.Drawing.Color.Violet
        Me.RampToolStripButton.Name = "RampToolStripButton"
        Me.RampToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.RampToolStripButton.Text = "Ramp"
        Me.RampToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'NoiseToolStripButton
        '
        Me.NoiseToolStripButton.BackColor = System.Drawing.Color.White
        Me.NoiseToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NoiseToolStripButton.Image = CType(resources.GetObject("NoiseToolStripButton.Image"), System.Drawing.Image)
        Me.NoiseToolStripButton.ImageTransparentColor = System.Drawing.Color.Violet
        Me.NoiseToolStripButton.Name = "NoiseToolStripButton"
        Me.NoiseToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.NoiseToolStripButton.Text = "Noise"
        '
        'PulseToolStripButton
        '
        Me.PulseToolStripButton.BackColor = System.Drawing.Color.White
        Me.PulseToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PulseToolStripButton.Image = CType(resources.GetObject("PulseToolStripButton.Image"), System.Drawing.Image)
        Me.PulseToolStripButton.ImageTransparentColor = System.Drawing.Color.Violet
        Me.PulseToolStripButton.Name = "PulseToolStripButton"
        Me.PulseToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.PulseToolStripButton.Text = "Pulse"
        '
        'ARBToolStripButton
        '
        Me.ARBToolStripButton.BackColor = System.Drawing.Color.White
        Me.ARBToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ARBToolStripButton.Image = CType(resources.GetObject("ARBToolStripButton.Image"), System.Drawing.Image)
        Me.ARBToolStripButton.ImageTransparentColor = System.Drawing.Color.Violet
        Me.ARBToolStripButton.Name = "ARBToolStripButton"
        Me.ARBToolStripButton.Size = New System.Drawing.Size(36, 36)
        Me.ARBToolStripButton.Text = "ARB"
        Me.ARBToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TabControl2, 0, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(568, 64)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(227, 541)
        Me.TableLayoutPanel2.TabIndex = 20
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Channel1)
        Me.TabControl1.Controls.Add(Me.Channel2)
        Me.TabControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TabControl1.Enabled = False
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(221, 264)
        Me.TabControl1.TabIndex = 0
        '
        'Channel1
        '
        Me.Channel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Channel1.BackgroundImage = CType(resources.GetObject("Channel1.BackgroundImage"), System.Drawing.Image)
        Me.Channel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Channel1.Controls.Add(Me.Panel1)
        Me.Channel1.Controls.Add(Me.CH1cobWidth)
        Me.Channel1.Controls.Add(Me.ch1LabDutySymm)
        Me.Channel1.Controls.Add(Me.ch1DutySymmNum)
        Me.Channel1.Controls.Add(Me.Ch1cobLoad)
        Me.Channel1.Controls.Add(Me.Label11)
        Me.Channel1.Controls.Add(Me.CH1cobWaveform)
        Me.Channel1.Controls.Add(Me.Label6)
        Me.Channel1.Controls.Add(Me.Label4)
        Me.Channel1.Controls.Add(Me.Ch1PhaseNum)
        Me.Channel1.Controls.Add(Me.Label3)
        Me.Channel1.Controls.Add(Me.Ch1DCNum)
        Me.Channel1.Controls.Add(Me.Ch1cobAmpl)
        Me.Channel1.Controls.Add(Me.Label2)
        Me.Channel1.Controls.Add(Me.Ch1AmplNum)
        Me.Channel1.Controls.Add(Me.Ch1cobFreq)
        Me.Channel1.Controls.Add(Me.Label1)
        Me.Channel1.Controls.Add(Me.Ch1FreqNum)
        Me.Channel1.Location = New System.Drawing.Point(4, 22)
        Me.Channel1.Name = "Channel1"
        Me.Channel1.Padding = New System.Windows.Forms.Padding(3)
        Me.Channel1.Size = New System.Drawing.Size(213, 238)
        Me.Channel1.TabIndex = 0
        Me.Channel1.Text = "Channel 1"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.ARB1numLength)
        Me.Panel1.Controls.Add(Me.ARB1numStart)
        Me.Panel1.Controls.Add(Me.Arb1cobFreq)
        Me.Panel1.Controls.Add(Me.Arb1numFreq)
        Me.Panel1.Controls.Add(Me.Label32)
        Me.Panel1.Controls.Add(Me.Arb1cobRate)
        Me.Panel1.Controls.Add(Me.Arb1numRate)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Controls.Add(Me.Arb1buttWaveEdit)
        Me.Panel1.Location = New System.Drawing.Point(3, 98)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(207, 131)
        Me.Panel1.TabIndex = 40
        Me.Panel1.Visible = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(2, 105)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(70, 12)
        Me.Label27.TabIndex = 45
        Me.Label27.Text = "OUTP.Length"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(2, 74)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(58, 12)
        Me.Label21.TabIndex = 44
        Me.Label21.Text = "OUTP.Start"
        '
        'ARB1numLength
        '
        Me.ARB1numLength.Location = New System.Drawing.Point(75, 102)
        Me.ARB1numLength.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        Me.ARB1numLength.Name = "ARB1numLength"
        Me.ARB1numLength.Size = New System.Drawing.Size(97, 22)
        Me.ARB1numLength.TabIndex = 43
        Me.ARB1numLength.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'ARB1numStart
        '
        Me.ARB1numStart.Location = New System.Drawing.Point(75, 72)
        Me.ARB1numStart.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        Me.ARB1numStart.Name = "ARB1numStart"
        Me.ARB1numStart.Size = New System.Drawing.Size(97, 22)
        Me.ARB1numStart.TabIndex = 42
        '
        'Arb1cobFreq
        '
        Me.Arb1cobFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Arb1cobFreq.FormattingEnabled = True
        Me.Arb1cobFreq.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.Arb1cobFreq.Location = New System.Drawing.Point(157, 7)
        Me.Arb1cobFreq.Name = "Arb1cobFreq"
        Me.Arb1cobFreq.Size = New System.Drawing.Size(48, 20)
        Me.Arb1cobFreq.TabIndex = 41
        '
        'Arb1numFreq
        '
        Me.Arb1numFreq.DecimalPlaces = 6
        Me.Arb1numFreq.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Arb1numFreq.InterceptArrowKeys = False
        Me.Arb1numFreq.Location = New System.Drawing.Point(73, 8)
        Me.Arb1numFreq.Maximum = New Decimal(New Integer() {-693125120, 13969, 0, 0})
        Me.Arb1numFreq.Name = "Arb1numFreq"
        Me.Arb1numFreq.Size = New System.Drawing.Size(97, 22)
        Me.Arb1numFreq.TabIndex = 40
        Me.Arb1numFreq.ThousandsSeparator = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(2, 10)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(54, 12)
        Me.Label32.TabIndex = 39
        Me.Label32.Text = "Frequency"
        '
        'Arb1cobRate
        '
        Me.Arb1cobRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Arb1cobRate.FormattingEnabled = True
        Me.Arb1cobRate.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.Arb1cobRate.Location = New System.Drawing.Point(157, 39)
        Me.Arb1cobRate.Name = "Arb1cobRate"
        Me.Arb1cobRate.Size = New System.Drawing.Size(48, 20)
        Me.Arb1cobRate.TabIndex = 37
        '
        'Arb1numRate
        '
        Me.Arb1numRate.DecimalPlaces = 6
        Me.Arb1numRate.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Arb1numRate.InterceptArrowKeys = False
        Me.Arb1numRate.Location = New System.Drawing.Point(73, 40)
        Me.Arb1numRate.Maximum = New Decimal(New Integer() {-1386250240, 27939, 0, 0})
        Me.Arb1numRate.Name = "Arb1numRate"
        Me.Arb1numRate.Size = New System.Drawing.Size(97, 22)
        Me.Arb1numRate.TabIndex = 36
        Me.Arb1numRate.ThousandsSeparator = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(2, 42)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(63, 12)
        Me.Label34.TabIndex = 32
        Me.Label34.Text = "Sample Rate"
        '
        'CH1cobWidth
        '
        Me.CH1cobWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CH1cobWidth.FormattingEnabled = True
        Me.CH1cobWidth.Items.AddRange(New Object() {"nSEC", "uSEC", "mSEC", "SEC"})
        Me.CH1cobWidth.Location = New System.Drawing.Point(160, 200)
        Me.CH1cobWidth.Name = "CH1cobWidth"
        Me.CH1cobWidth.Size = New System.Drawing.Size(48, 20)
        Me.CH1cobWidth.TabIndex = 39
        Me.CH1cobWidth.Visible = False
        '
        'ch1LabDutySymm
        '
        Me.ch1LabDutySymm.AutoSize = True
        Me.ch1LabDutySymm.BackColor = System.Drawing.Color.Transparent
        Me.ch1LabDutySymm.Location = New System.Drawing.Point(5, 203)
        Me.ch1LabDutySymm.Name = "ch1LabDutySymm"
        Me.ch1LabDutySymm.Size = New System.Drawing.Size(36, 12)
        Me.ch1LabDutySymm.TabIndex = 35
        Me.ch1LabDutySymm.Text = "DUTY"
        Me.ch1LabDutySymm.Visible = False
        '
        'ch1DutySymmNum
        '
        Me.ch1DutySymmNum.DecimalPlaces = 3
        Me.ch1DutySymmNum.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ch1DutySymmNum.Location = New System.Drawing.Point(76, 201)
        Me.ch1DutySymmNum.Name = "ch1DutySymmNum"
        Me.ch1DutySymmNum.Size = New System.Drawing.Size(97, 22)
        Me.ch1DutySymmNum.TabIndex = 34
        Me.ch1DutySymmNum.Value = New Decimal(New Integer() {50, 0, 0, 0})
        Me.ch1DutySymmNum.Visible = False
        '
        'Ch1cobLoad
        '
        Me.Ch1cobLoad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Ch1cobLoad.FormattingEnabled = True
        Me.Ch1cobLoad.Items.AddRange(New Object() {"50 OHM", "High Z"})
        Me.Ch1cobLoad.Location = New System.Drawing.Point(76, 170)
        Me.Ch1cobLoad.Name = "Ch1cobLoad"
        Me.Ch1cobLoad.Size = New System.Drawing.Size(78, 20)
        Me.Ch1cobLoad.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(5, 173)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 12)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "Load"
        '
        'CH1cobWaveform
        '
        Me.CH1cobWaveform.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CH1cobWaveform.FormattingEnabled = True
        Me.CH1cobWaveform.Items.AddRange(New Object() {"Sin", "Square", "Ramp", "Pulse", "Noise", "ARB"})
        Me.CH1cobWaveform.Location = New System.Drawing.Point(76, 12)
        Me.CH1cobWaveform.Name = "CH1cobWaveform"
        Me.CH1cobWaveform.Size = New System.Drawing.Size(78, 20)
        Me.CH1cobWaveform.TabIndex = 30
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label6.Location = New System.Drawing.Point(5, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Waveform"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(5, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 12)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Phase"
        '
        'Ch1PhaseNum
        '
        Me.Ch1PhaseNum.DecimalPlaces = 1
        Me.Ch1PhaseNum.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Ch1PhaseNum.InterceptArrowKeys = False
        Me.Ch1PhaseNum.Location = New System.Drawing.Point(76, 139)
        Me.Ch1PhaseNum.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.Ch1PhaseNum.Minimum = New Decimal(New Integer() {180, 0, 0, -2147483648})
        Me.Ch1PhaseNum.Name = "Ch1PhaseNum"
        Me.Ch1PhaseNum.Size = New System.Drawing.Size(97, 22)
        Me.Ch1PhaseNum.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(5, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 12)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "DC Offset"
        '
        'Ch1DCNum
        '
        Me.Ch1DCNum.DecimalPlaces = 2
        Me.Ch1DCNum.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Ch1DCNum.InterceptArrowKeys = False
        Me.Ch1DCNum.Location = New System.Drawing.Point(76, 75)
        Me.Ch1DCNum.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.Ch1DCNum.Minimum = New Decimal(New Integer() {4, 0, 0, -2147483648})
        Me.Ch1DCNum.Name = "Ch1DCNum"
        Me.Ch1DCNum.Size = New System.Drawing.Size(97, 22)
        Me.Ch1DCNum.TabIndex = 7
        '
        'Ch1cobAmpl
        '
        Me.Ch1cobAmpl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Ch1cobAmpl.FormattingEnabled = True
        Me.Ch1cobAmpl.Items.AddRange(New Object() {"mVPP", "VPP"})
        Me.Ch1cobAmpl.Location = New System.Drawing.Point(160, 43)
        Me.Ch1cobAmpl.Name = "Ch1cobAmpl"
        Me.Ch1cobAmpl.Size = New System.Drawing.Size(48, 20)
        Me.Ch1cobAmpl.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(5, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Amplitude"
        '
        'Ch1AmplNum
        '
        Me.Ch1AmplNum.DecimalPlaces = 3
        Me.Ch1AmplNum.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Ch1AmplNum.InterceptArrowKeys = False
        Me.Ch1AmplNum.Location = New System.Drawing.Point(76, 44)
        Me.Ch1AmplNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.Ch1AmplNum.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.Ch1AmplNum.Name = "Ch1AmplNum"
        Me.Ch1AmplNum.Size = New System.Drawing.Size(97, 22)
        Me.Ch1AmplNum.TabIndex = 4
        '
        'Ch1cobFreq
        '
        Me.Ch1cobFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Ch1cobFreq.FormattingEnabled = True
        Me.Ch1cobFreq.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.Ch1cobFreq.Location = New System.Drawing.Point(160, 106)
        Me.Ch1cobFreq.Name = "Ch1cobFreq"
        Me.Ch1cobFreq.Size = New System.Drawing.Size(48, 20)
        Me.Ch1cobFreq.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(5, 109)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Frequency"
        '
        'Ch1FreqNum
        '
        Me.Ch1FreqNum.DecimalPlaces = 6
        Me.Ch1FreqNum.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Ch1FreqNum.InterceptArrowKeys = False
        Me.Ch1FreqNum.Location = New System.Drawing.Point(76, 107)
        Me.Ch1FreqNum.Maximum = New Decimal(New Integer() {-1004630016, 5820, 0, 0})
        Me.Ch1FreqNum.Name = "Ch1FreqNum"
        Me.Ch1FreqNum.Size = New System.Drawing.Size(97, 22)
        Me.Ch1FreqNum.TabIndex = 0
        Me.Ch1FreqNum.ThousandsSeparator = True
        '
        'Channel2
        '
        Me.Channel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Channel2.BackgroundImage = CType(resources.GetObject("Channel2.BackgroundImage"), System.Drawing.Image)
        Me.Channel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Channel2.Controls.Add(Me.Panel2)
        Me.Channel2.Controls.Add(Me.CH2cobWidth)
        Me.Channel2.Controls.Add(Me.ch2LabDutySymm)
        Me.Channel2.Controls.Add(Me.ch2DutySymmNum)
        Me.Channel2.Controls.Add(Me.Ch2cobLoad)
        Me.Channel2.Controls.Add(Me.Label12)
        Me.Channel2.Controls.Add(Me.CH2cobWaveform)
        Me.Channel2.Controls.Add(Me.Label5)
        Me.Channel2.Controls.Add(Me.Label7)
        Me.Channel2.Controls.Add(Me.Ch2PhaseNum)
        Me.Channel2.Controls.Add(Me.Label8)
        Me.Channel2.Controls.Add(Me.Ch2DCNum)
        Me.Channel2.Controls.Add(Me.Ch2cobAmpl)
        Me.Channel2.Controls.Add(Me.Label9)
        Me.Channel2.Controls.Add(Me.Ch2AmplNum)
        Me.Channel2.Controls.Add(Me.Ch2cobFreq)
        Me.Channel2.Controls.Add(Me.Label10)
        Me.Channel2.Controls.Add(Me.Ch2FreqNum)
        Me.Channel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Channel2.Location = New System.Drawing.Point(4, 22)
        Me.Channel2.Name = "Channel2"
        Me.Channel2.Padding = New System.Windows.Forms.Padding(3)
        Me.Channel2.Size = New System.Drawing.Size(213, 238)
        Me.Channel2.TabIndex = 1
        Me.Channel2.Text = "Channel 2"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.Label43)
        Me.Panel2.Controls.Add(Me.Label44)
        Me.Panel2.Controls.Add(Me.ARB2numLength)
        Me.Panel2.Controls.Add(Me.ARB2numStart)
        Me.Panel2.Controls.Add(Me.Arb2cobFreq)
        Me.Panel2.Controls.Add(Me.Arb2numFreq)
        Me.Panel2.Controls.Add(Me.Label40)
        Me.Panel2.Controls.Add(Me.Arb2cobRate)
        Me.Panel2.Controls.Add(Me.Arb2numRate)
        Me.Panel2.Controls.Add(Me.Label42)
        Me.Panel2.Controls.Add(Me.Arb2buttWaveForm)
        Me.Panel2.Location = New System.Drawing.Point(3, 98)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(207, 134)
        Me.Panel2.TabIndex = 41
        Me.Panel2.Visible = False
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(2, 105)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(70, 12)
        Me.Label43.TabIndex = 49
        Me.Label43.Text = "OUTP.Length"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(2, 74)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(58, 12)
        Me.Label44.TabIndex = 48
        Me.Label44.Text = "OUTP.Start"
        '
        'ARB2numLength
        '
        Me.ARB2numLength.Location = New System.Drawing.Point(75, 102)
        Me.ARB2numLength.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        Me.ARB2numLength.Name = "ARB2numLength"
        Me.ARB2numLength.Size = New System.Drawing.Size(97, 22)
        Me.ARB2numLength.TabIndex = 47
        Me.ARB2numLength.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'ARB2numStart
        '
        Me.ARB2numStart.Location = New System.Drawing.Point(75, 72)
        Me.ARB2numStart.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        Me.ARB2numStart.Name = "ARB2numStart"
        Me.ARB2numStart.Size = New System.Drawing.Size(97, 22)
        Me.ARB2numStart.TabIndex = 46
        '
        'Arb2cobFreq
        '
        Me.Arb2cobFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Arb2cobFreq.FormattingEnabled = True
        Me.Arb2cobFreq.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.Arb2cobFreq.Location = New System.Drawing.Point(157, 7)
        Me.Arb2cobFreq.Name = "Arb2cobFreq"
        Me.Arb2cobFreq.Size = New System.Drawing.Size(48, 20)
        Me.Arb2cobFreq.TabIndex = 41
        '
        'Arb2numFreq
        '
        Me.Arb2numFreq.DecimalPlaces = 6
        Me.Arb2numFreq.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Arb2numFreq.InterceptArrowKeys = False
        Me.Arb2numFreq.Location = New System.Drawing.Point(73, 8)
        Me.Arb2numFreq.Maximum = New Decimal(New Integer() {-693125120, 13969, 0, 0})
        Me.Arb2numFreq.Name = "Arb2numFreq"
        Me.Arb2numFreq.Size = New System.Drawing.Size(97, 22)
        Me.Arb2numFreq.TabIndex = 40
        Me.Arb2numFreq.ThousandsSeparator = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Location = New System.Drawing.Point(2, 10)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(54, 12)
        Me.Label40.TabIndex = 39
        Me.Label40.Text = "Frequency"
        '
        'Arb2cobRate
        '
        Me.Arb2cobRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Arb2cobRate.FormattingEnabled = True
        Me.Arb2cobRate.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.Arb2cobRate.Location = New System.Drawing.Point(157, 39)
        Me.Arb2cobRate.Name = "Arb2cobRate"
        Me.Arb2cobRate.Size = New System.Drawing.Size(48, 20)
        Me.Arb2cobRate.TabIndex = 37
        '
        'Arb2numRate
        '
        Me.Arb2numRate.DecimalPlaces = 6
        Me.Arb2numRate.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Arb2numRate.InterceptArrowKeys = False
        Me.Arb2numRate.Location = New System.Drawing.Point(73, 40)
        Me.Arb2numRate.Maximum = New Decimal(New Integer() {-1386250240, 27939, 0, 0})
        Me.Arb2numRate.Name = "Arb2numRate"
        Me.Arb2numRate.Size = New System.Drawing.Size(97, 22)
        Me.Arb2numRate.TabIndex = 36
        Me.Arb2numRate.ThousandsSeparator = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Location = New System.Drawing.Point(2, 42)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(63, 12)
        Me.Label42.TabIndex = 32
        Me.Label42.Text = "Sample Rate"
        '
        'CH2cobWidth
        '
        Me.CH2cobWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CH2cobWidth.FormattingEnabled = True
        Me.CH2cobWidth.Items.AddRange(New Object() {"nSEC", "uSEC", "mSEC", "SEC"})
        Me.CH2cobWidth.Location = New System.Drawing.Point(160, 200)
        Me.CH2cobWidth.Name = "CH2cobWidth"
        Me.CH2cobWidth.Size = New System.Drawing.Size(48, 20)
        Me.CH2cobWidth.TabIndex = 38
        Me.CH2cobWidth.Visible = False
        '
        'ch2LabDutySymm
        '
        Me.ch2LabDutySymm.AutoSize = True
        Me.ch2LabDutySymm.BackColor = System.Drawing.Color.Transparent
        Me.ch2LabDutySymm.Location = New System.Drawing.Point(5, 203)
        Me.ch2LabDutySymm.Name = "ch2LabDutySymm"
        Me.ch2LabDutySymm.Size = New System.Drawing.Size(36, 12)
        Me.ch2LabDutySymm.TabIndex = 37
        Me.ch2LabDutySymm.Text = "DUTY"
        Me.ch2LabDutySymm.Visible = False
        '
        'ch2DutySymmNum
        '
        Me.ch2DutySymmNum.DecimalPlaces = 3
        Me.ch2DutySymmNum.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ch2DutySymmNum.InterceptArrowKeys = False
        Me.ch2DutySymmNum.Location = New System.Drawing.Point(76, 201)
        Me.ch2DutySymmNum.Name = "ch2DutySymmNum"
        Me.ch2DutySymmNum.Size = New System.Drawing.Size(97, 22)
        Me.ch2DutySymmNum.TabIndex = 36
        Me.ch2DutySymmNum.Value = New Decimal(New Integer() {50, 0, 0, 0})
        Me.ch2DutySymmNum.Visible = False
        '
        'Ch2cobLoad
        '
        Me.Ch2cobLoad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Ch2cobLoad.FormattingEnabled = True
        Me.Ch2cobLoad.Items.AddRange(New Object() {"50 OHM", "High Z"})
        Me.Ch2cobLoad.Location = New System.Drawing.Point(76, 170)
        Me.Ch2cobLoad.Name = "Ch2cobLoad"
        Me.Ch2cobLoad.Size = New System.Drawing.Size(78, 20)
        Me.Ch2cobLoad.TabIndex = 35
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(5, 173)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 12)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "Load"
        '
        'CH2cobWaveform
        '
        Me.CH2cobWaveform.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CH2cobWaveform.FormattingEnabled = True
        Me.CH2cobWaveform.Items.AddRange(New Object() {"Sin", "Square", "Ramp", "Pulse", "Noise", "ARB"})
        Me.CH2cobWaveform.Location = New System.Drawing.Point(76, 12)
        Me.CH2cobWaveform.Name = "CH2cobWaveform"
        Me.CH2cobWaveform.Size = New System.Drawing.Size(78, 20)
        Me.CH2cobWaveform.TabIndex = 28
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label5.Location = New System.Drawing.Point(5, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Waveform"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(5, 141)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 12)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Phase"
        '
        'Ch2PhaseNum
        '
        Me.Ch2PhaseNum.DecimalPlaces = 1
        Me.Ch2PhaseNum.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Ch2PhaseNum.InterceptArrowKeys = False
        Me.Ch2PhaseNum.Location = New System.Drawing.Point(76, 139)
        Me.Ch2PhaseNum.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.Ch2PhaseNum.Minimum = New Decimal(New Integer() {180, 0, 0, -2147483648})
        Me.Ch2PhaseNum.Name = "Ch2PhaseNum"
        Me.Ch2PhaseNum.Size = New System.Drawing.Size(97, 22)
        Me.Ch2PhaseNum.TabIndex = 21
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(5, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 12)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "DC Offset"
        '
        'Ch2DCNum
        '
        Me.Ch2DCNum.DecimalPlaces = 2
        Me.Ch2DCNum.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Ch2DCNum.InterceptArrowKeys = False
        Me.Ch2DCNum.Location = New System.Drawing.Point(76, 75)
        Me.Ch2DCNum.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.Ch2DCNum.Minimum = New Decimal(New Integer() {4, 0, 0, -2147483648})
        Me.Ch2DCNum.Name = "Ch2DCNum"
        Me.Ch2DCNum.Size = New System.Drawing.Size(97, 22)
        Me.Ch2DCNum.TabIndex = 19
        '
        'Ch2cobAmpl
        '
        Me.Ch2cobAmpl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Ch2cobAmpl.FormattingEnabled = True
        Me.Ch2cobAmpl.Items.AddRange(New Object() {"mVPP", "VPP"})
        Me.Ch2cobAmpl.Location = New System.Drawing.Point(160, 43)
        Me.Ch2cobAmpl.Name = "Ch2cobAmpl"
        Me.Ch2cobAmpl.Size = New System.Drawing.Size(48, 20)
        Me.Ch2cobAmpl.TabIndex = 18
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(5, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 12)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Amplitude"
        '
        'Ch2AmplNum
        '
        Me.Ch2AmplNum.DecimalPlaces = 3
        Me.Ch2AmplNum.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Ch2AmplNum.InterceptArrowKeys = False
        Me.Ch2AmplNum.Location = New System.Drawing.Point(76, 44)
        Me.Ch2AmplNum.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.Ch2AmplNum.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.Ch2AmplNum.Name = "Ch2AmplNum"
        Me.Ch2AmplNum.Size = New System.Drawing.Size(97, 22)
        Me.Ch2AmplNum.TabIndex = 16
        '
        'Ch2cobFreq
        '
        Me.Ch2cobFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Ch2cobFreq.FormattingEnabled = True
        Me.Ch2cobFreq.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.Ch2cobFreq.Location = New System.Drawing.Point(160, 106)
        Me.Ch2cobFreq.Name = "Ch2cobFreq"
        Me.Ch2cobFreq.Size = New System.Drawing.Size(48, 20)
        Me.Ch2cobFreq.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(5, 109)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 12)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Frequency"
        '
        'Ch2FreqNum
        '
        Me.Ch2FreqNum.DecimalPlaces = 6
        Me.Ch2FreqNum.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.Ch2FreqNum.InterceptArrowKeys = False
        Me.Ch2FreqNum.Location = New System.Drawing.Point(76, 107)
        Me.Ch2FreqNum.Maximum = New Decimal(New Integer() {-1004630016, 5820, 0, 0})
        Me.Ch2FreqNum.Name = "Ch2FreqNum"
        Me.Ch2FreqNum.Size = New System.Drawing.Size(97, 22)
        Me.Ch2FreqNum.TabIndex = 13
        Me.Ch2FreqNum.ThousandsSeparator = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.MODOFF)
        Me.TabControl2.Controls.Add(Me.Modulation)
        Me.TabControl2.Controls.Add(Me.Sweep)
        Me.TabControl2.Controls.Add(Me.Burst)
        Me.TabControl2.Enabled = False
        Me.TabControl2.Location = New System.Drawing.Point(3, 273)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(221, 264)
        Me.TabControl2.TabIndex = 1
        '
        'MODOFF
        '
        Me.MODOFF.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.MODOFF.BackgroundImage = CType(resources.GetObject("MODOFF.BackgroundImage"), System.Drawing.Image)
        Me.MODOFF.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MODOFF.Controls.Add(Me.GroupBox3)
        Me.MODOFF.Controls.Add(Me.GroupBox2)
        Me.MODOFF.Controls.Add(Me.GroupBox1)
        Me.MODOFF.Location = New System.Drawing.Point(4, 22)
        Me.MODOFF.Name = "MODOFF"
        Me.MODOFF.Padding = New System.Windows.Forms.Padding(3)
        Me.MODOFF.Size = New System.Drawing.Size(213, 238)
        Me.MODOFF.TabIndex = 3
        Me.MODOFF.Text = "Output"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.CplRbTrack)
        Me.GroupBox3.Controls.Add(Me.CplRbAmpl)
        Me.GroupBox3.Controls.Add(Me.CplRbFreq)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 97)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(204, 66)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Couple"
        '
        'CplRbTrack
        '
        Me.CplRbTrack.AutoCheck = False
        Me.CplRbTrack.AutoSize = True
        Me.CplRbTrack.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CplRbTrack.Location = New System.Drawing.Point(126, 33)
        Me.CplRbTrack.Name = "CplRbTrack"
        Me.CplRbTrack.Size = New System.Drawing.Size(65, 16)
        Me.CplRbTrack.TabIndex = 2
        Me.CplRbTrack.TabStop = True
        Me.CplRbTrack.Text = "Tracking"
        Me.CplRbTrack.UseVisualStyleBackColor = True
        '
        'CplRbAmpl
        '
        Me.CplRbAmpl.AutoCheck = False
        Me.CplRbAmpl.AutoSize = True
        Me.CplRbAmpl.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CplRbAmpl.Location = New System.Drawing.Point(69, 33)
        Me.CplRbAmpl.Name = "CplRbAmpl"
        Me.CplRbAmpl.Size = New System.Drawing.Size(52, 16)
        Me.CplRbAmpl.TabIndex = 1
        Me.CplRbAmpl.TabStop = True
        Me.CplRbAmpl.Text = "Ampl."
        Me.CplRbAmpl.UseVisualStyleBackColor = True
        '
        'CplRbFreq
        '
        Me.CplRbFreq.AutoCheck = False
        Me.CplRbFreq.AutoSize = True
        Me.CplRbFreq.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CplRbFreq.Location = New System.Drawing.Point(14, 33)
        Me.CplRbFreq.Name = "CplRbFreq"
        Me.CplRbFreq.Size = New System.Drawing.Size(47, 16)
        Me.CplRbFreq.TabIndex = 0
        Me.CplRbFreq.TabStop = True
        Me.CplRbFreq.Text = "Freq."
        Me.CplRbFreq.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.OutputbutPowerOFF)
        Me.GroupBox2.Controls.Add(Me.OutputbutPowerON)
        Me.GroupBox2.Controls.Add(Me.PowerRB1)
        Me.GroupBox2.Controls.Add(Me.PowerRB2)
        Me.GroupBox2.Controls.Add(Me.PowerRB0)
        Me.GroupBox2.Controls.Add(Me.Label41)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 162)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(204, 70)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Power"
        Me.GroupBox2.Visible = False
        '
        'OutputbutPowerOFF
        '
        Me.OutputbutPowerOFF.BackColor = System.Drawing.Color.SlateGray
        Me.OutputbutPowerOFF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OutputbutPowerOFF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutputbutPowerOFF.ForeColor = System.Drawing.Color.Transparent
        Me.OutputbutPowerOFF.Location = New System.Drawing.Point(80, 16)
        Me.OutputbutPowerOFF.Name = "OutputbutPowerOFF"
        Me.OutputbutPowerOFF.Size = New System.Drawing.Size(40, 22)
        Me.OutputbutPowerOFF.TabIndex = 38
        Me.OutputbutPowerOFF.Text = "OFF"
        Me.OutputbutPowerOFF.UseVisualStyleBackColor = False
        '
        'OutputbutPowerON
        '
        Me.OutputbutPowerON.BackColor = System.Drawing.Color.White
        Me.OutputbutPowerON.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OutputbutPowerON.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutputbutPowerON.ForeColor = System.Drawing.Color.White
        Me.OutputbutPowerON.Location = New System.Drawing.Point(120, 16)
        Me.OutputbutPowerON.Name = "OutputbutPowerON"
        Me.OutputbutPowerON.Size = New System.Drawing.Size(39, 22)
        Me.OutputbutPowerON.TabIndex = 37
        Me.OutputbutPowerON.UseVisualStyleBackColor = False
        '
        'PowerRB1
        '
        Me.PowerRB1.AutoSize = True
        Me.PowerRB1.Enabled = False
        Me.PowerRB1.Location = New System.Drawing.Point(80, 48)
        Me.PowerRB1.Name = "PowerRB1"
        Me.PowerRB1.Size = New System.Drawing.Size(46, 16)
        Me.PowerRB1.TabIndex = 36
        Me.PowerRB1.Text = "3.3V"
        Me.PowerRB1.UseVisualStyleBackColor = True
        '
        'PowerRB2
        '
        Me.PowerRB2.AutoSize = True
        Me.PowerRB2.Enabled = False
        Me.PowerRB2.Location = New System.Drawing.Point(141, 48)
        Me.PowerRB2.Name = "PowerRB2"
        Me.PowerRB2.Size = New System.Drawing.Size(37, 16)
        Me.PowerRB2.TabIndex = 35
        Me.PowerRB2.Text = "5V"
        Me.PowerRB2.UseVisualStyleBackColor = True
        '
        'PowerRB0
        '
        Me.PowerRB0.AutoSize = True
        Me.PowerRB0.Checked = True
        Me.PowerRB0.Enabled = False
        Me.PowerRB0.Location = New System.Drawing.Point(19, 48)
        Me.PowerRB0.Name = "PowerRB0"
        Me.PowerRB0.Size = New System.Drawing.Size(46, 16)
        Me.PowerRB0.TabIndex = 34
        Me.PowerRB0.TabStop = True
        Me.PowerRB0.Text = "2.5V"
        Me.PowerRB0.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Location = New System.Drawing.Point(7, 20)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(69, 12)
        Me.Label41.TabIndex = 32
        Me.Label41.Text = "Power Output"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.SYNCONOFF)
        Me.GroupBox1.Controls.Add(Me.OutputbutSYNCCH1)
        Me.GroupBox1.Controls.Add(Me.OutputbutSYNCCH2)
        Me.GroupBox1.Controls.Add(Me.OutputbutCH2OFF)
        Me.GroupBox1.Controls.Add(Me.OutputbutCH2ON)
        Me.GroupBox1.Controls.Add(Me.OutputbutCH1OFF)
        Me.GroupBox1.Controls.Add(Me.Label35)
        Me.GroupBox1.Controls.Add(Me.OutputbutCH1ON)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(204, 91)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Signal"
        '
        'SYNCONOFF
        '
        Me.SYNCONOFF.AutoCheck = False
        Me.SYNCONOFF.AutoSize = True
        Me.SYNCONOFF.Location = New System.Drawing.Point(19, 70)
        Me.SYNCONOFF.Name = "SYNCONOFF"
        Me.SYNCONOFF.Size = New System.Drawing.Size(14, 13)
        Me.SYNCONOFF.TabIndex = 37
        Me.SYNCONOFF.TabStop = True
        Me.SYNCONOFF.UseVisualStyleBackColor = True
        '
        'OutputbutSYNCCH1
        '
        Me.OutputbutSYNCCH1.BackColor = System.Drawing.Color.SlateGray
        Me.OutputbutSYNCCH1.Enabled = False
        Me.OutputbutSYNCCH1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OutputbutSYNCCH1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Bold)
        Me.OutputbutSYNCCH1.ForeColor = System.Drawing.Color.Transparent
        Me.OutputbutSYNCCH1.Location = New System.Drawing.Point(80, 66)
        Me.OutputbutSYNCCH1.Name = "OutputbutSYNCCH1"
        Me.OutputbutSYNCCH1.Size = New System.Drawing.Size(40, 22)
        Me.OutputbutSYNCCH1.TabIndex = 36
        Me.OutputbutSYNCCH1.Text = "CH1"
        Me.OutputbutSYNCCH1.UseVisualStyleBackColor = False
        '
        'OutputbutSYNCCH2
        '
        Me.OutputbutSYNCCH2.BackColor = System.Drawing.Color.White
        Me.OutputbutSYNCCH2.Enabled = False
        Me.OutputbutSYNCCH2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OutputbutSYNCCH2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Bold)
        Me.OutputbutSYNCCH2.ForeColor = System.Drawing.Color.White
        Me.OutputbutSYNCCH2.Location = New System.Drawing.Point(120, 66)
        Me.OutputbutSYNCCH2.Name = "OutputbutSYNCCH2"
        Me.OutputbutSYNCCH2.Size = New System.Drawing.Size(40, 22)
        Me.OutputbutSYNCCH2.TabIndex = 35
        Me.OutputbutSYNCCH2.UseVisualStyleBackColor = False
        '
        'OutputbutCH2OFF
        '
        Me.OutputbutCH2OFF.BackColor = System.Drawing.Color.SlateGray
        Me.OutputbutCH2OFF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OutputbutCH2OFF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutputbutCH2OFF.ForeColor = System.Drawing.Color.Transparent
        Me.OutputbutCH2OFF.Location = New System.Drawing.Point(80, 38)
        Me.OutputbutCH2OFF.Name = "OutputbutCH2OFF"
        Me.OutputbutCH2OFF.Size = New System.Drawing.Size(40, 22)
        Me.OutputbutCH2OFF.TabIndex = 34
        Me.OutputbutCH2OFF.Text = "OFF"
        Me.OutputbutCH2OFF.UseVisualStyleBackColor = False
        '
        'OutputbutCH2ON
        '
        Me.OutputbutCH2ON.BackColor = System.Drawing.Color.White
        Me.OutputbutCH2ON.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OutputbutCH2ON.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutputbutCH2ON.ForeColor = System.Drawing.Color.White
        Me.OutputbutCH2ON.Location = New System.Drawing.Point(120, 38)
        Me.OutputbutCH2ON.Name = "OutputbutCH2ON"
        Me.OutputbutCH2ON.Size = New System.Drawing.Size(39, 22)
        Me.OutputbutCH2ON.TabIndex = 33
        Me.OutputbutCH2ON.UseVisualStyleBackColor = False
        '
        'OutputbutCH1OFF
        '
        Me.OutputbutCH1OFF.BackColor = System.Drawing.Color.SlateGray
        Me.OutputbutCH1OFF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OutputbutCH1OFF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutputbutCH1OFF.ForeColor = System.Drawing.Color.Transparent
        Me.OutputbutCH1OFF.Location = New System.Drawing.Point(80, 10)
        Me.OutputbutCH1OFF.Name = "OutputbutCH1OFF"
        Me.OutputbutCH1OFF.Size = New System.Drawing.Size(40, 22)
        Me.OutputbutCH1OFF.TabIndex = 32
        Me.OutputbutCH1OFF.Text = "OFF"
        Me.OutputbutCH1OFF.UseVisualStyleBackColor = False
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Location = New System.Drawing.Point(38, 71)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(35, 12)
        Me.Label35.TabIndex = 30
        Me.Label35.Text = "SYNC"
        '
        'OutputbutCH1ON
        '
        Me.OutputbutCH1ON.BackColor = System.Drawing.Color.White
        Me.OutputbutCH1ON.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OutputbutCH1ON.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutputbutCH1ON.ForeColor = System.Drawing.Color.White
        Me.OutputbutCH1ON.Location = New System.Drawing.Point(120, 10)
        Me.OutputbutCH1ON.Name = "OutputbutCH1ON"
        Me.OutputbutCH1ON.Size = New System.Drawing.Size(39, 22)
        Me.OutputbutCH1ON.TabIndex = 29
        Me.OutputbutCH1ON.UseVisualStyleBackColor = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Location = New System.Drawing.Point(40, 15)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(33, 12)
        Me.Label33.TabIndex = 28
        Me.Label33.Text = "CH 1 "
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Location = New System.Drawing.Point(40, 43)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(30, 12)
        Me.Label31.TabIndex = 26
        Me.Label31.Text = "CH 2"
        '
        'Modulation
        '
        Me.Modulation.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Modulation.BackgroundImage = CType(resources.GetObject("Modulation.BackgroundImage"), System.Drawing.Image)
        Me.Modulation.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Modulation.Controls.Add(Me.ModbutStatOFF)
        Me.Modulation.Controls.Add(Me.ModbutstatON)
        Me.Modulation.Controls.Add(Me.ModPanel)
        Me.Modulation.Controls.Add(Me.Label28)
        Me.Modulation.Location = New System.Drawing.Point(4, 22)
        Me.Modulation.Name = "Modulation"
        Me.Modulation.Padding = New System.Windows.Forms.Padding(3)
        Me.Modulation.Size = New System.Drawing.Size(213, 238)
        Me.Modulation.TabIndex = 0
        Me.Modulation.Text = "MOD"
        '
        'ModbutStatOFF
        '
        Me.ModbutStatOFF.BackColor = System.Drawing.Color.SlateGray
        Me.ModbutStatOFF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ModbutStatOFF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ModbutStatOFF.ForeColor = System.Drawing.Color.Transparent
        Me.ModbutStatOFF.Location = New System.Drawing.Point(78, 12)
        Me.ModbutStatOFF.Name = "ModbutStatOFF"
        Me.ModbutStatOFF.Size = New System.Drawing.Size(40, 22)
        Me.ModbutStatOFF.TabIndex = 34
        Me.ModbutStatOFF.Text = "OFF"
        Me.ModbutStatOFF.UseVisualStyleBackColor = False
        '
        'ModbutstatON
        '
        Me.ModbutstatON.BackColor = System.Drawing.Color.White
        Me.ModbutstatON.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ModbutstatON.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ModbutstatON.ForeColor = System.Drawing.Color.White
        Me.ModbutstatON.Location = New System.Drawing.Point(118, 12)
        Me.ModbutstatON.Name = "ModbutstatON"
        Me.ModbutstatON.Size = New System.Drawing.Size(39, 22)
        Me.ModbutstatON.TabIndex = 33
        Me.ModbutstatON.UseVisualStyleBackColor = False
        '
        'ModPanel
        '
        Me.ModPanel.BackColor = System.Drawing.Color.Transparent
        Me.ModPanel.Controls.Add(Me.ModcobDev)
        Me.ModPanel.Controls.Add(Me.ModcobShape)
        Me.ModPanel.Controls.Add(Me.ModnumFreq)
        Me.ModPanel.Controls.Add(Me.ModcobFreq)
        Me.ModPanel.Controls.Add(Me.ModnumDepth)
        Me.ModPanel.Controls.Add(Me.ModrbEXT)
        Me.ModPanel.Controls.Add(Me.ModrbINT)
        Me.ModPanel.Controls.Add(Me.ModlabFreq)
        Me.ModPanel.Controls.Add(Me.Label16)
        Me.ModPanel.Controls.Add(Me.ModlabDepth)
        Me.ModPanel.Controls.Add(Me.Label14)
        Me.ModPanel.Controls.Add(Me.ModcobType)
        Me.ModPanel.Controls.Add(Me.Label13)
        Me.ModPanel.Location = New System.Drawing.Point(0, 41)
        Me.ModPanel.Name = "ModPanel"
        Me.ModPanel.Size = New System.Drawing.Size(213, 183)
        Me.ModPanel.TabIndex = 26
        '
        'ModcobDev
        '
        Me.ModcobDev.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ModcobDev.FormattingEnabled = True
        Me.ModcobDev.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.ModcobDev.Location = New System.Drawing.Point(160, 86)
        Me.ModcobDev.Name = "ModcobDev"
        Me.ModcobDev.Size = New System.Drawing.Size(48, 20)
        Me.ModcobDev.TabIndex = 25
        '
        'ModcobShape
        '
        Me.ModcobShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ModcobShape.FormattingEnabled = True
        Me.ModcobShape.Items.AddRange(New Object() {"SIN", "SQU", "TRI", "UPRAMP", "DNRAMP"})
        Me.ModcobShape.Location = New System.Drawing.Point(78, 51)
        Me.ModcobShape.Name = "ModcobShape"
        Me.ModcobShape.Size = New System.Drawing.Size(80, 20)
        Me.ModcobShape.TabIndex = 24
        '
        'ModnumFreq
        '
        Me.ModnumFreq.DecimalPlaces = 3
        Me.ModnumFreq.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ModnumFreq.InterceptArrowKeys = False
        Me.ModnumFreq.Location = New System.Drawing.Point(77, 122)
        Me.ModnumFreq.Maximum = New Decimal(New Integer() {-259084288, 27, 0, 0})
        Me.ModnumFreq.Name = "ModnumFreq"
        Me.ModnumFreq.Size = New System.Drawing.Size(97, 22)
        Me.ModnumFreq.TabIndex = 23
        Me.ModnumFreq.ThousandsSeparator = True
        '
        'ModcobFreq
        '
        Me.ModcobFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ModcobFreq.FormattingEnabled = True
        Me.ModcobFreq.Items.AddRange(New Object() {"mHz", "Hz", "kHz"})
        Me.ModcobFreq.Location = New System.Drawing.Point(160, 122)
        Me.ModcobFreq.Name = "ModcobFreq"
        Me.ModcobFreq.Size = New System.Drawing.Size(48, 20)
        Me.ModcobFreq.TabIndex = 22
        '
        'ModnumDepth
        '
        Me.ModnumDepth.DecimalPlaces = 1
        Me.ModnumDepth.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.ModnumDepth.InterceptArrowKeys = False
        Me.ModnumDepth.Location = New System.Drawing.Point(77, 87)
        Me.ModnumDepth.Maximum = New Decimal(New Integer() {-884901888, 2, 0, 0})
        Me.ModnumDepth.Name = "ModnumDepth"
        Me.ModnumDepth.Size = New System.Drawing.Size(97, 22)
        Me.ModnumDepth.TabIndex = 21
        '
        'ModrbEXT
        '
        Me.ModrbEXT.AutoSize = True
        Me.ModrbEXT.BackColor = System.Drawing.Color.Transparent
        Me.ModrbEXT.Location = New System.Drawing.Point(140, 159)
        Me.ModrbEXT.Name = "ModrbEXT"
        Me.ModrbEXT.Size = New System.Drawing.Size(45, 16)
        Me.ModrbEXT.TabIndex = 20
        Me.ModrbEXT.TabStop = True
        Me.ModrbEXT.Text = "EXT"
        Me.ModrbEXT.UseVisualStyleBackColor = False
        Me.ModrbEXT.Visible = False
        '
        'ModrbINT
        '
        Me.ModrbINT.AutoSize = True
        Me.ModrbINT.BackColor = System.Drawing.Color.Transparent
        Me.ModrbINT.Location = New System.Drawing.Point(76, 159)
        Me.ModrbINT.Name = "ModrbINT"
        Me.ModrbINT.Size = New System.Drawing.Size(42, 16)
        Me.ModrbINT.TabIndex = 19
        Me.ModrbINT.TabStop = True
        Me.ModrbINT.Text = "INT"
        Me.ModrbINT.UseVisualStyleBackColor = False
        Me.ModrbINT.Visible = False
        '
        'ModlabFreq
        '
        Me.ModlabFreq.AutoSize = True
        Me.ModlabFreq.BackColor = System.Drawing.Color.Transparent
        Me.ModlabFreq.Location = New System.Drawing.Point(17, 122)
        Me.ModlabFreq.Name = "ModlabFreq"
        Me.ModlabFreq.Size = New System.Drawing.Size(47, 12)
        Me.ModlabFreq.TabIndex = 18
        Me.ModlabFreq.Text = "AM Freq"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(17, 52)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(33, 12)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "Shape"
        '
        'ModlabDepth
        '
        Me.ModlabDepth.AutoSize = True
        Me.ModlabDepth.BackColor = System.Drawing.Color.Transparent
        Me.ModlabDepth.Location = New System.Drawing.Point(17, 89)
        Me.ModlabDepth.Name = "ModlabDepth"
        Me.ModlabDepth.Size = New System.Drawing.Size(53, 12)
        Me.ModlabDepth.TabIndex = 16
        Me.ModlabDepth.Text = "Phase Dev"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(20, 162)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(37, 12)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "Source"
        Me.Label14.Visible = False
        '
        'ModcobType
        '
        Me.ModcobType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ModcobType.FormattingEnabled = True
        Me.ModcobType.Items.AddRange(New Object() {"AM", "FM", "FSK", "PM", "SUM"})
        Me.ModcobType.Location = New System.Drawing.Point(78, 14)
        Me.ModcobType.Name = "ModcobType"
        Me.ModcobType.Size = New System.Drawing.Size(80, 20)
        Me.ModcobType.TabIndex = 14
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(17, 18)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 12)
        Me.Label13.TabIndex = 13
        Me.Label13.Text = "Type"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(17, 17)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(27, 12)
        Me.Label28.TabIndex = 13
        Me.Label28.Text = "State"
        '
        'Sweep
        '
        Me.Sweep.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Sweep.BackgroundImage = CType(resources.GetObject("Sweep.BackgroundImage"), System.Drawing.Image)
        Me.Sweep.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Sweep.Controls.Add(Me.SweepbutStatOFF)
        Me.Sweep.Controls.Add(Me.SweepbutStatON)
        Me.Sweep.Controls.Add(Me.SweepPanel)
        Me.Sweep.Controls.Add(Me.Label29)
        Me.Sweep.Location = New System.Drawing.Point(4, 22)
        Me.Sweep.Name = "Sweep"
        Me.Sweep.Padding = New System.Windows.Forms.Padding(3)
        Me.Sweep.Size = New System.Drawing.Size(213, 238)
        Me.Sweep.TabIndex = 1
        Me.Sweep.Text = "Sweep"
        '
        'SweepbutStatOFF
        '
        Me.SweepbutStatOFF.BackColor = System.Drawing.Color.SlateGray
        Me.SweepbutStatOFF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SweepbutStatOFF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SweepbutStatOFF.ForeColor = System.Drawing.Color.Transparent
        Me.SweepbutStatOFF.Location = New System.Drawing.Point(77, 12)
        Me.SweepbutStatOFF.Name = "SweepbutStatOFF"
        Me.SweepbutStatOFF.Size = New System.Drawing.Size(40, 22)
        Me.SweepbutStatOFF.TabIndex = 36
        Me.SweepbutStatOFF.Text = "OFF"
        Me.SweepbutStatOFF.UseVisualStyleBackColor = False
        '
        'SweepbutStatON
        '
        Me.SweepbutStatON.BackColor = System.Drawing.Color.White
        Me.SweepbutStatON.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SweepbutStatON.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SweepbutStatON.ForeColor = System.Drawing.Color.White
        Me.SweepbutStatON.Location = New System.Drawing.Point(117, 12)
        Me.SweepbutStatON.Name = "SweepbutStatON"
        Me.SweepbutStatON.Size = New System.Drawing.Size(39, 22)
        Me.SweepbutStatON.TabIndex = 35
        Me.SweepbutStatON.UseVisualStyleBackColor = False
        '
        'SweepPanel
        '
        Me.SweepPanel.BackColor = System.Drawing.Color.Transparent
        Me.SweepPanel.Controls.Add(Me.SweepbutTrigger)
        Me.SweepPanel.Controls.Add(Me.Label45)
        Me.SweepPanel.Controls.Add(Me.SweeprbMarker)
        Me.SweepPanel.Controls.Add(Me.SweepcobMarker)
        Me.SweepPanel.Controls.Add(Me.SweepnumMarker)
        Me.SweepPanel.Controls.Add(Me.SweepcobSWPTime)
        Me.SweepPanel.Controls.Add(Me.SweepnumSWPTime)
        Me.SweepPanel.Controls.Add(Me.SweepcobStop)
        Me.SweepPanel.Controls.Add(Me.SweepnumStop)
        Me.SweepPanel.Controls.Add(Me.SweepcobStart)
        Me.SweepPanel.Controls.Add(Me.SweepnumStart)
        Me.SweepPanel.Controls.Add(Me.SweepcobType)
        Me.SweepPanel.Controls.Add(Me.SweepcobSource)
        Me.SweepPanel.Controls.Add(Me.Label22)
        Me.SweepPanel.Controls.Add(Me.Label23)
        Me.SweepPanel.Controls.Add(Me.Label24)
        Me.SweepPanel.Controls.Add(Me.Label25)
        Me.SweepPanel.Controls.Add(Me.Label26)
        Me.SweepPanel.Location = New System.Drawing.Point(0, 39)
        Me.SweepPanel.Name = "SweepPanel"
        Me.SweepPanel.Size = New System.Drawing.Size(213, 194)
        Me.SweepPanel.TabIndex = 28
        '
        'SweepbutTrigger
        '
        Me.SweepbutTrigger.Location = New System.Drawing.Point(160, 6)
        Me.SweepbutTrigger.Name = "SweepbutTrigger"
        Me.SweepbutTrigger.Size = New System.Drawing.Size(48, 23)
        Me.SweepbutTrigger.TabIndex = 41
        Me.SweepbutTrigger.Text = "Trigger"
        Me.SweepbutTrigger.UseVisualStyleBackColor = True
        Me.SweepbutTrigger.Visible = False
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(17, 158)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(39, 12)
        Me.Label45.TabIndex = 40
        Me.Label45.Text = "Marker"
        '
        'SweeprbMarker
        '
        Me.SweeprbMarker.AutoCheck = False
        Me.SweeprbMarker.AutoSize = True
        Me.SweeprbMarker.BackColor = System.Drawing.Color.Transparent
        Me.SweeprbMarker.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SweeprbMarker.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SweeprbMarker.Location = New System.Drawing.Point(59, 159)
        Me.SweeprbMarker.Name = "SweeprbMarker"
        Me.SweeprbMarker.Size = New System.Drawing.Size(14, 13)
        Me.SweeprbMarker.TabIndex = 39
        Me.SweeprbMarker.TabStop = True
        Me.SweeprbMarker.UseVisualStyleBackColor = False
        '
        'SweepcobMarker
        '
        Me.SweepcobMarker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SweepcobMarker.FormattingEnabled = True
        Me.SweepcobMarker.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.SweepcobMarker.Location = New System.Drawing.Point(160, 156)
        Me.SweepcobMarker.Name = "SweepcobMarker"
        Me.SweepcobMarker.Size = New System.Drawing.Size(48, 20)
        Me.SweepcobMarker.TabIndex = 38
        '
        'SweepnumMarker
        '
        Me.SweepnumMarker.DecimalPlaces = 6
        Me.SweepnumMarker.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SweepnumMarker.InterceptArrowKeys = False
        Me.SweepnumMarker.Location = New System.Drawing.Point(76, 156)
        Me.SweepnumMarker.Maximum = New Decimal(New Integer() {-1004630016, 5820, 0, 0})
        Me.SweepnumMarker.Name = "SweepnumMarker"
        Me.SweepnumMarker.Size = New System.Drawing.Size(97, 22)
        Me.SweepnumMarker.TabIndex = 37
        Me.SweepnumMarker.ThousandsSeparator = True
        '
        'SweepcobSWPTime
        '
        Me.SweepcobSWPTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SweepcobSWPTime.FormattingEnabled = True
        Me.SweepcobSWPTime.Items.AddRange(New Object() {"mSEC", "SEC"})
        Me.SweepcobSWPTime.Location = New System.Drawing.Point(161, 126)
        Me.SweepcobSWPTime.Name = "SweepcobSWPTime"
        Me.SweepcobSWPTime.Size = New System.Drawing.Size(48, 20)
        Me.SweepcobSWPTime.TabIndex = 36
        '
        'SweepnumSWPTime
        '
        Me.SweepnumSWPTime.DecimalPlaces = 3
        Me.SweepnumSWPTime.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SweepnumSWPTime.InterceptArrowKeys = False
        Me.SweepnumSWPTime.Location = New System.Drawing.Point(77, 126)
        Me.SweepnumSWPTime.Maximum = New Decimal(New Integer() {500000, 0, 0, 0})
        Me.SweepnumSWPTime.Name = "SweepnumSWPTime"
        Me.SweepnumSWPTime.Size = New System.Drawing.Size(97, 22)
        Me.SweepnumSWPTime.TabIndex = 35
        '
        'SweepcobStop
        '
        Me.SweepcobStop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SweepcobStop.FormattingEnabled = True
        Me.SweepcobStop.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.SweepcobStop.Location = New System.Drawing.Point(160, 96)
        Me.SweepcobStop.Name = "SweepcobStop"
        Me.SweepcobStop.Size = New System.Drawing.Size(48, 20)
        Me.SweepcobStop.TabIndex = 34
        '
        'SweepnumStop
        '
        Me.SweepnumStop.DecimalPlaces = 6
        Me.SweepnumStop.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SweepnumStop.InterceptArrowKeys = False
        Me.SweepnumStop.Location = New System.Drawing.Point(76, 96)
        Me.SweepnumStop.Maximum = New Decimal(New Integer() {-1004630016, 5820, 0, 0})
        Me.SweepnumStop.Name = "SweepnumStop"
        Me.SweepnumStop.Size = New System.Drawing.Size(97, 22)
        Me.SweepnumStop.TabIndex = 33
        Me.SweepnumStop.ThousandsSeparator = True
        '
        'SweepcobStart
        '
        Me.SweepcobStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SweepcobStart.FormattingEnabled = True
        Me.SweepcobStart.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.SweepcobStart.Location = New System.Drawing.Point(160, 66)
        Me.SweepcobStart.Name = "SweepcobStart"
        Me.SweepcobStart.Size = New System.Drawing.Size(48, 20)
        Me.SweepcobStart.TabIndex = 32
        '
        'SweepnumStart
        '
        Me.SweepnumStart.DecimalPlaces = 6
        Me.SweepnumStart.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SweepnumStart.InterceptArrowKeys = False
        Me.SweepnumStart.Location = New System.Drawing.Point(76, 66)
        Me.SweepnumStart.Maximum = New Decimal(New Integer() {-1004630016, 5820, 0, 0})
        Me.SweepnumStart.Name = "SweepnumStart"
        Me.SweepnumStart.Size = New System.Drawing.Size(97, 22)
        Me.SweepnumStart.TabIndex = 31
        Me.SweepnumStart.ThousandsSeparator = True
        '
        'SweepcobType
        '
        Me.SweepcobType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SweepcobType.FormattingEnabled = True
        Me.SweepcobType.Items.AddRange(New Object() {"Linear", "Log"})
        Me.SweepcobType.Location = New System.Drawing.Point(76, 36)
        Me.SweepcobType.Name = "SweepcobType"
        Me.SweepcobType.Size = New System.Drawing.Size(78, 20)
        Me.SweepcobType.TabIndex = 30
        '
        'SweepcobSource
        '
        Me.SweepcobSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SweepcobSource.FormattingEnabled = True
        Me.SweepcobSource.Items.AddRange(New Object() {"IMM", "Manual"})
        Me.SweepcobSource.Location = New System.Drawing.Point(76, 6)
        Me.SweepcobSource.Name = "SweepcobSource"
        Me.SweepcobSource.Size = New System.Drawing.Size(78, 20)
        Me.SweepcobSource.TabIndex = 29
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(17, 99)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(26, 12)
        Me.Label22.TabIndex = 27
        Me.Label22.Text = "Stop"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Location = New System.Drawing.Point(17, 128)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(55, 12)
        Me.Label23.TabIndex = 26
        Me.Label23.Text = "SWP Time"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(17, 69)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(26, 12)
        Me.Label24.TabIndex = 25
        Me.Label24.Text = "Start"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(17, 6)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(37, 12)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "Source"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(17, 39)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(29, 12)
        Me.Label26.TabIndex = 23
        Me.Label26.Text = "Type"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(17, 17)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(27, 12)
        Me.Label29.TabIndex = 23
        Me.Label29.Text = "State"
        '
        'Burst
        '
        Me.Burst.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Burst.BackgroundImage = CType(resources.GetObject("Burst.BackgroundImage"), System.Drawing.Image)
        Me.Burst.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Burst.Controls.Add(Me.BurstbutStatOFF)
        Me.Burst.Controls.Add(Me.BurstbutStatON)
        Me.Burst.Controls.Add(Me.BurstPanel)
        Me.Burst.Controls.Add(Me.Label30)
        Me.Burst.Location = New System.Drawing.Point(4, 22)
        Me.Burst.Name = "Burst"
        Me.Burst.Padding = New System.Windows.Forms.Padding(3)
        Me.Burst.Size = New System.Drawing.Size(213, 238)
        Me.Burst.TabIndex = 2
        Me.Burst.Text = "Burst"
        '
        'BurstbutStatOFF
        '
        Me.BurstbutStatOFF.BackColor = System.Drawing.Color.SlateGray
        Me.BurstbutStatOFF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BurstbutStatOFF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BurstbutStatOFF.ForeColor = System.Drawing.Color.Transparent
        Me.BurstbutStatOFF.Location = New System.Drawing.Point(73, 12)
        Me.BurstbutStatOFF.Name = "BurstbutStatOFF"
        Me.BurstbutStatOFF.Size = New System.Drawing.Size(40, 22)
        Me.BurstbutStatOFF.TabIndex = 38
        Me.BurstbutStatOFF.Text = "OFF"
        Me.BurstbutStatOFF.UseVisualStyleBackColor = False
        '
        'BurstbutStatON
        '
        Me.BurstbutStatON.BackColor = System.Drawing.Color.White
        Me.BurstbutStatON.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BurstbutStatON.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BurstbutStatON.ForeColor = System.Drawing.Color.White
        Me.BurstbutStatON.Location = New System.Drawing.Point(113, 12)
        Me.BurstbutStatON.Name = "BurstbutStatON"
        Me.BurstbutStatON.Size = New System.Drawing.Size(39, 22)
        Me.BurstbutStatON.TabIndex = 37
        Me.BurstbutStatON.UseVisualStyleBackColor = False
        '
        'BurstPanel
        '
        Me.BurstPanel.BackColor = System.Drawing.Color.Transparent
        Me.BurstPanel.Controls.Add(Me.BurstbutTrigger)
        Me.BurstPanel.Controls.Add(Me.Label46)
        Me.BurstPanel.Controls.Add(Me.BurstcobPeriod)
        Me.BurstPanel.Controls.Add(Me.BurstcobDelay)
        Me.BurstPanel.Controls.Add(Me.BurstnumDelay)
        Me.BurstPanel.Controls.Add(Me.BurstnumPeriod)
        Me.BurstPanel.Controls.Add(Me.BurstnumCycle)
        Me.BurstPanel.Controls.Add(Me.BurstnumPhase)
        Me.BurstPanel.Controls.Add(Me.BurstcobTrigOUT)
        Me.BurstPanel.Controls.Add(Me.BurstrbTrigOUT)
        Me.BurstPanel.Controls.Add(Me.BurstcobSource)
        Me.BurstPanel.Controls.Add(Me.Label15)
        Me.BurstPanel.Controls.Add(Me.Label17)
        Me.BurstPanel.Controls.Add(Me.Label18)
        Me.BurstPanel.Controls.Add(Me.Label19)
        Me.BurstPanel.Controls.Add(Me.Label20)
        Me.BurstPanel.Location = New System.Drawing.Point(3, 38)
        Me.BurstPanel.Name = "BurstPanel"
        Me.BurstPanel.Size = New System.Drawing.Size(213, 194)
        Me.BurstPanel.TabIndex = 31
        '
        'BurstbutTrigger
        '
        Me.BurstbutTrigger.Location = New System.Drawing.Point(154, 8)
        Me.BurstbutTrigger.Name = "BurstbutTrigger"
        Me.BurstbutTrigger.Size = New System.Drawing.Size(48, 23)
        Me.BurstbutTrigger.TabIndex = 42
        Me.BurstbutTrigger.Text = "Trigger"
        Me.BurstbutTrigger.UseVisualStyleBackColor = True
        Me.BurstbutTrigger.Visible = False
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(17, 43)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(60, 12)
        Me.Label46.TabIndex = 39
        Me.Label46.Text = "Trigger Out"
        '
        'BurstcobPeriod
        '
        Me.BurstcobPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BurstcobPeriod.FormattingEnabled = True
        Me.BurstcobPeriod.Items.AddRange(New Object() {"uSEC", "mSEC", "SEC"})
        Me.BurstcobPeriod.Location = New System.Drawing.Point(154, 128)
        Me.BurstcobPeriod.Name = "BurstcobPeriod"
        Me.BurstcobPeriod.Size = New System.Drawing.Size(49, 20)
        Me.BurstcobPeriod.TabIndex = 38
        '
        'BurstcobDelay
        '
        Me.BurstcobDelay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BurstcobDelay.FormattingEnabled = True
        Me.BurstcobDelay.Items.AddRange(New Object() {"nSEC", "uSEC", "mSEC", "SEC"})
        Me.BurstcobDelay.Location = New System.Drawing.Point(154, 157)
        Me.BurstcobDelay.Name = "BurstcobDelay"
        Me.BurstcobDelay.Size = New System.Drawing.Size(49, 20)
        Me.BurstcobDelay.TabIndex = 37
        '
        'BurstnumDelay
        '
        Me.BurstnumDelay.DecimalPlaces = 9
        Me.BurstnumDelay.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.BurstnumDelay.InterceptArrowKeys = False
        Me.BurstnumDelay.Location = New System.Drawing.Point(70, 158)
        Me.BurstnumDelay.Maximum = New Decimal(New Integer() {1658683392, 139698, 0, 0})
        Me.BurstnumDelay.Name = "BurstnumDelay"
        Me.BurstnumDelay.Size = New System.Drawing.Size(97, 22)
        Me.BurstnumDelay.TabIndex = 36
        '
        'BurstnumPeriod
        '
        Me.BurstnumPeriod.DecimalPlaces = 6
        Me.BurstnumPeriod.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.BurstnumPeriod.InterceptArrowKeys = False
        Me.BurstnumPeriod.Location = New System.Drawing.Point(70, 129)
        Me.BurstnumPeriod.Maximum = New Decimal(New Integer() {500000000, 0, 0, 0})
        Me.BurstnumPeriod.Minimum = New Decimal(New Integer() {1656, 0, 0, 393216})
        Me.BurstnumPeriod.Name = "BurstnumPeriod"
        Me.BurstnumPeriod.Size = New System.Drawing.Size(97, 22)
        Me.BurstnumPeriod.TabIndex = 35
        Me.BurstnumPeriod.Value = New Decimal(New Integer() {1656, 0, 0, 393216})
        '
        'BurstnumCycle
        '
        Me.BurstnumCycle.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.BurstnumCycle.InterceptArrowKeys = False
        Me.BurstnumCycle.Location = New System.Drawing.Point(70, 99)
        Me.BurstnumCycle.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.BurstnumCycle.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BurstnumCycle.Name = "BurstnumCycle"
        Me.BurstnumCycle.Size = New System.Drawing.Size(97, 22)
        Me.BurstnumCycle.TabIndex = 34
        Me.BurstnumCycle.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BurstnumPhase
        '
        Me.BurstnumPhase.DecimalPlaces = 1
        Me.BurstnumPhase.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.BurstnumPhase.InterceptArrowKeys = False
        Me.BurstnumPhase.Location = New System.Drawing.Point(70, 70)
        Me.BurstnumPhase.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.BurstnumPhase.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.BurstnumPhase.Name = "BurstnumPhase"
        Me.BurstnumPhase.Size = New System.Drawing.Size(97, 22)
        Me.BurstnumPhase.TabIndex = 33
        '
        'BurstcobTrigOUT
        '
        Me.BurstcobTrigOUT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BurstcobTrigOUT.FormattingEnabled = True
        Me.BurstcobTrigOUT.Items.AddRange(New Object() {"NORM", "INV"})
        Me.BurstcobTrigOUT.Location = New System.Drawing.Point(143, 40)
        Me.BurstcobTrigOUT.Name = "BurstcobTrigOUT"
        Me.BurstcobTrigOUT.Size = New System.Drawing.Size(59, 20)
        Me.BurstcobTrigOUT.TabIndex = 32
        '
        'BurstrbTrigOUT
        '
        Me.BurstrbTrigOUT.AutoCheck = False
        Me.BurstrbTrigOUT.AutoSize = True
        Me.BurstrbTrigOUT.BackColor = System.Drawing.Color.Transparent
        Me.BurstrbTrigOUT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BurstrbTrigOUT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BurstrbTrigOUT.Location = New System.Drawing.Point(96, 43)
        Me.BurstrbTrigOUT.Name = "BurstrbTrigOUT"
        Me.BurstrbTrigOUT.Size = New System.Drawing.Size(14, 13)
        Me.BurstrbTrigOUT.TabIndex = 31
        Me.BurstrbTrigOUT.TabStop = True
        Me.BurstrbTrigOUT.UseVisualStyleBackColor = False
        '
        'BurstcobSource
        '
        Me.BurstcobSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BurstcobSource.FormattingEnabled = True
        Me.BurstcobSource.Items.AddRange(New Object() {"IMM", "MAN", "Infinite"})
        Me.BurstcobSource.Location = New System.Drawing.Point(70, 10)
        Me.BurstcobSource.Name = "BurstcobSource"
        Me.BurstcobSource.Size = New System.Drawing.Size(78, 20)
        Me.BurstcobSource.TabIndex = 29
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(17, 131)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(35, 12)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "Period"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(17, 160)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(32, 12)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "Delay"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(17, 101)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(36, 12)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "Cycles"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(17, 72)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(31, 12)
        Me.Label19.TabIndex = 24
        Me.Label19.Text = "Phase"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(17, 13)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(37, 12)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "Source"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Location = New System.Drawing.Point(17, 17)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(27, 12)
        Me.Label30.TabIndex = 23
        Me.Label30.Text = "State"
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.ComboBox3.Location = New System.Drawing.Point(158, 44)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(48, 20)
        Me.ComboBox3.TabIndex = 41
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.DecimalPlaces = 6
        Me.NumericUpDown5.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NumericUpDown5.InterceptArrowKeys = False
        Me.NumericUpDown5.Location = New System.Drawing.Point(76, 45)
        Me.NumericUpDown5.Maximum = New Decimal(New Integer() {-693125120, 13969, 0, 0})
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(97, 22)
        Me.NumericUpDown5.TabIndex = 40
        Me.NumericUpDown5.ThousandsSeparator = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Location = New System.Drawing.Point(13, 47)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(57, 13)
        Me.Label36.TabIndex = 39
        Me.Label36.Text = "Frequency"
        '
        'Button4
        '
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button4.Location = New System.Drawing.Point(69, 158)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(85, 24)
        Me.Button4.TabIndex = 38
        Me.Button4.Text = "ARB OUTPUT"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"uHz", "mHz", "Hz", "kHz", "MHz"})
        Me.ComboBox4.Location = New System.Drawing.Point(157, 125)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(48, 20)
        Me.ComboBox4.TabIndex = 37
        '
        'NumericUpDown6
        '
        Me.NumericUpDown6.DecimalPlaces = 6
        Me.NumericUpDown6.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NumericUpDown6.InterceptArrowKeys = False
        Me.NumericUpDown6.Location = New System.Drawing.Point(76, 126)
        Me.NumericUpDown6.Maximum = New Decimal(New Integer() {-1386250240, 27939, 0, 0})
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.Size = New System.Drawing.Size(97, 22)
        Me.NumericUpDown6.TabIndex = 36
        Me.NumericUpDown6.ThousandsSeparator = True
        '
        'NumericUpDown7
        '
        Me.NumericUpDown7.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NumericUpDown7.InterceptArrowKeys = False
        Me.NumericUpDown7.Location = New System.Drawing.Point(76, 100)
        Me.NumericUpDown7.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        Me.NumericUpDown7.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Size = New System.Drawing.Size(97, 22)
        Me.NumericUpDown7.TabIndex = 35
        Me.NumericUpDown7.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'NumericUpDown8
        '
        Me.NumericUpDown8.Increment = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NumericUpDown8.InterceptArrowKeys = False
        Me.NumericUpDown8.Location = New System.Drawing.Point(76, 71)
        Me.NumericUpDown8.Maximum = New Decimal(New Integer() {4094, 0, 0, 0})
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown8.Size = New System.Drawing.Size(97, 22)
        Me.NumericUpDown8.TabIndex = 34
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(1, 102)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(75, 13)
        Me.Label37.TabIndex = 33
        Me.Label37.Text = "Output Length"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Location = New System.Drawing.Point(2, 128)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(68, 13)
        Me.Label38.TabIndex = 32
        Me.Label38.Text = "Sample Rate"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Location = New System.Drawing.Point(6, 73)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(64, 13)
        Me.Label39.TabIndex = 31
        Me.Label39.Text = "Output Start"
        '
        'Button5
        '
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button5.Location = New System.Drawing.Point(28, 7)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(154, 31)
        Me.Button5.TabIndex = 30
        Me.Button5.Text = "Arbitrary Waveform Editing "
        Me.Button5.UseVisualStyleBackColor = True
        '
        'MDIParentForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(797, 608)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.FileToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.MaximizeBox = False
        Me.Name = "MDIParentForm"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.Pic1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FileToolStrip.ResumeLayout(False)
        Me.FileToolStrip.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.Channel1.ResumeLayout(False)
        Me.Channel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ARB1numLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ARB1numStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Arb1numFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Arb1numRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ch1DutySymmNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ch1PhaseNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ch1DCNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ch1AmplNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ch1FreqNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Channel2.ResumeLayout(False)
        Me.Channel2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.ARB2numLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ARB2numStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Arb2numFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Arb2numRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ch2DutySymmNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ch2PhaseNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ch2DCNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ch2AmplNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ch2FreqNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.MODOFF.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Modulation.ResumeLayout(False)
        Me.Modulation.PerformLayout()
        Me.ModPanel.ResumeLayout(False)
        Me.ModPanel.PerformLayout()
        CType(Me.ModnumFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ModnumDepth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Sweep.ResumeLayout(False)
        Me.Sweep.PerformLayout()
        Me.SweepPanel.ResumeLayout(False)
        Me.SweepPanel.PerformLayout()
        CType(Me.SweepnumMarker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SweepnumSWPTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SweepnumStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SweepnumStart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Burst.ResumeLayout(False)
        Me.Burst.PerformLayout()
        Me.BurstPanel.ResumeLayout(False)
        Me.BurstPanel.PerformLayout()
        CType(Me.BurstnumDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BurstnumPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BurstnumCycle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BurstnumPhase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
