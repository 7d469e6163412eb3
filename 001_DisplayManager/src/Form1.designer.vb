Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PrimaryTrackLength = New System.Windows.Forms.Label()
        Me.PrimaryAutoTT = New System.Windows.Forms.CheckBox()
        Me.PrimaryQualCheck = New System.Windows.Forms.CheckBox()
        Me.PrimaryLaps = New System.Windows.Forms.Label()
        Me.PrimaryFlag = New System.Windows.Forms.PictureBox()
        Me.PrimaryImage = New System.Windows.Forms.PictureBox()
        Me.PrimaryButton = New System.Windows.Forms.Button()
        Me.PrimaryRace = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PrimaryTrack = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.PrimaryIP = New System.Windows.Forms.TextBox()
        Me.PrimaryClass = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SecondaryClass = New System.Windows.Forms.Label()
        Me.SecondaryTrackLength = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SecondaryAutoTT = New System.Windows.Forms.CheckBox()
        Me.SecondaryQualCheck = New System.Windows.Forms.CheckBox()
        Me.SecondaryLaps = New System.Windows.Forms.Label()
        Me.SecondaryFlag = New System.Windows.Forms.PictureBox()
        Me.SecondaryImage = New System.Windows.Forms.PictureBox()
        Me.SecondaryButton = New System.Windows.Forms.Button()
        Me.SecondaryRace = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SecondaryTrack = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SecondaryIP = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.PrimaryToolStrip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SecondaryToolStrip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DisplayInToolStrip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DisplayOutToolStrip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TimerToolStrip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.IPAddrToolStrip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MCToolStrip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OrbitsPri = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OrbitsSec = New System.Windows.Forms.ToolStripStatusLabel()
        Me.VersionLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PingProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ClearDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinimiseToTaskbarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplaySettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetByIPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetAllConnectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForceBroadcastToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearBroadcastAddressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendTestMessageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsDropDown = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ClubTranspondersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EventBuilderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrackRecordsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrackRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisableNewRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableAutoUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.RegisterNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfomationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ViewHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RequestFeatureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegistrationKeyRequestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportAnIssueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Displays = New System.Windows.Forms.ListView()
        Me.SecondTick = New System.Windows.Forms.Timer(Me.components)
        Me.DisplayRefresher = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.MCDCBTN = New System.Windows.Forms.Button()
        Me.MCFlag = New System.Windows.Forms.Label()
        Me.MCConnected = New System.Windows.Forms.Label()
        Me.MCOutput = New System.Windows.Forms.Label()
        Me.MCLaps = New System.Windows.Forms.Label()
        Me.MCIPAddr = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Set2BTN = New System.Windows.Forms.Button()
        Me.Set1BTN = New System.Windows.Forms.Button()
        Me.Set3BTN = New System.Windows.Forms.Button()
        Me.BlankBTN = New System.Windows.Forms.Button()
        Me.YellowFlagBTN = New System.Windows.Forms.Button()
        Me.Plus1BTN = New System.Windows.Forms.Button()
        Me.GreenFlagBTN = New System.Windows.Forms.Button()
        Me.Minus1BTN = New System.Windows.Forms.Button()
        Me.RedFlagBTN = New System.Windows.Forms.Button()
        Me.Plus10BTN = New System.Windows.Forms.Button()
        Me.NoFlagBTN = New System.Windows.Forms.Button()
        Me.Minus10BTN = New System.Windows.Forms.Button()
        Me.InternalLapsLabel = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SetManualBTN = New System.Windows.Forms.Button()
        Me.SetSecondaryBTN = New System.Windows.Forms.Button()
        Me.SetInternalBTN = New System.Windows.Forms.Button()
        Me.SetPrimaryBTN = New System.Windows.Forms.Button()
        Me.Output = New System.Windows.Forms.GroupBox()
        Me.UnBlankBTN = New System.Windows.Forms.Button()
        Me.PingBTN = New System.Windows.Forms.Button()
        Me.AllDullBTN = New System.Windows.Forms.Button()
        Me.AllBrightBTN = New System.Windows.Forms.Button()
        Me.TickCounterTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.PrimaryReconnect = New System.Windows.Forms.CheckBox()
        Me.SecondaryReconnect = New System.Windows.Forms.CheckBox()
        Me.PrimaryPrefer = New System.Windows.Forms.CheckBox()
        Me.SecondaryPrefer = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PrimaryFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrimaryImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SecondaryFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SecondaryImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Output.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "IP Addr"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PrimaryPrefer)
        Me.GroupBox1.Controls.Add(Me.PrimaryReconnect)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.PrimaryTrackLength)
        Me.GroupBox1.Controls.Add(Me.PrimaryAutoTT)
        Me.GroupBox1.Controls.Add(Me.PrimaryQualCheck)
        Me.GroupBox1.Controls.Add(Me.PrimaryLaps)
        Me.GroupBox1.Controls.Add(Me.PrimaryFlag)
        Me.GroupBox1.Controls.Add(Me.PrimaryImage)
        Me.GroupBox1.Controls.Add(Me.PrimaryButton)
        Me.GroupBox1.Controls.Add(Me.PrimaryRace)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.PrimaryTrack)
        Me.GroupBox1.Controls.Add(Me.label2)
        Me.GroupBox1.Controls.Add(Me.PrimaryIP)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PrimaryClass)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(363, 154)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Primary"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 101)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 16)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Classes:"
        '
        'PrimaryTrackLength
        '
        Me.PrimaryTrackLength.AutoSize = True
        Me.PrimaryTrackLength.Location = New System.Drawing.Point(202, 70)
        Me.PrimaryTrackLength.Name = "PrimaryTrackLength"
        Me.PrimaryTrackLength.Size = New System.Drawing.Size(48, 16)
        Me.PrimaryTrackLength.TabIndex = 12
        Me.PrimaryTrackLength.Text = "Length"
        '
        'PrimaryAutoTT
        '
        Me.PrimaryAutoTT.AutoSize = True
        Me.PrimaryAutoTT.Location = New System.Drawing.Point(111, 128)
        Me.PrimaryAutoTT.Name = "PrimaryAutoTT"
        Me.PrimaryAutoTT.Size = New System.Drawing.Size(75, 20)
        Me.PrimaryAutoTT.TabIndex = 11
        Me.PrimaryAutoTT.Text = "Auto TT"
        Me.PrimaryAutoTT.UseVisualStyleBackColor = True
        '
        'PrimaryQualCheck
        '
        Me.PrimaryQualCheck.AutoSize = True
        Me.PrimaryQualCheck.Location = New System.Drawing.Point(9, 128)
        Me.PrimaryQualCheck.Name = "PrimaryQualCheck"
        Me.PrimaryQualCheck.Size = New System.Drawing.Size(96, 20)
        Me.PrimaryQualCheck.TabIndex = 10
        Me.PrimaryQualCheck.Text = "Tower Qual"
        Me.PrimaryQualCheck.UseVisualStyleBackColor = True
        '
        'PrimaryLaps
        '
        Me.PrimaryLaps.AutoSize = True
        Me.PrimaryLaps.Location = New System.Drawing.Point(286, 95)
        Me.PrimaryLaps.Name = "PrimaryLaps"
        Me.PrimaryLaps.Size = New System.Drawing.Size(52, 16)
        Me.PrimaryLaps.TabIndex = 9
        Me.PrimaryLaps.Text = "Laps: --"
        '
        'PrimaryFlag
        '
        Me.PrimaryFlag.Image = My.Resources.Resources.blackflag
        Me.PrimaryFlag.Location = New System.Drawing.Point(219, 21)
        Me.PrimaryFlag.Name = "PrimaryFlag"
        Me.PrimaryFlag.Size = New System.Drawing.Size(40, 40)
        Me.PrimaryFlag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PrimaryFlag.TabIndex = 8
        Me.PrimaryFlag.TabStop = False
        '
        'PrimaryImage
        '
        Me.PrimaryImage.Image = CType(resources.GetObject("PrimaryImage.Image"), System.Drawing.Image)
        Me.PrimaryImage.Location = New System.Drawing.Point(173, 21)
        Me.PrimaryImage.Name = "PrimaryImage"
        Me.PrimaryImage.Size = New System.Drawing.Size(40, 40)
        Me.PrimaryImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PrimaryImage.TabIndex = 7
        Me.PrimaryImage.TabStop = False
        '
        'PrimaryButton
        '
        Me.PrimaryButton.Location = New System.Drawing.Point(265, 19)
        Me.PrimaryButton.Name = "PrimaryButton"
        Me.PrimaryButton.Size = New System.Drawing.Size(92, 73)
        Me.PrimaryButton.TabIndex = 6
        Me.PrimaryButton.Text = "Connect"
        Me.PrimaryButton.UseVisualStyleBackColor = True
        '
        'PrimaryRace
        '
        Me.PrimaryRace.AutoSize = True
        Me.PrimaryRace.Location = New System.Drawing.Point(64, 74)
        Me.PrimaryRace.Name = "PrimaryRace"
        Me.PrimaryRace.Size = New System.Drawing.Size(81, 16)
        Me.PrimaryRace.TabIndex = 5
        Me.PrimaryRace.Text = "Race Name"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 16)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Race:"
        '
        'PrimaryTrack
        '
        Me.PrimaryTrack.AutoSize = True
        Me.PrimaryTrack.Location = New System.Drawing.Point(64, 47)
        Me.PrimaryTrack.Name = "PrimaryTrack"
        Me.PrimaryTrack.Size = New System.Drawing.Size(83, 16)
        Me.PrimaryTrack.TabIndex = 3
        Me.PrimaryTrack.Text = "Track Name"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(6, 47)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(46, 16)
        Me.label2.TabIndex = 2
        Me.label2.Text = "Track:"
        '
        'PrimaryIP
        '
        Me.PrimaryIP.Location = New System.Drawing.Point(64, 21)
        Me.PrimaryIP.Name = "PrimaryIP"
        Me.PrimaryIP.Size = New System.Drawing.Size(103, 22)
        Me.PrimaryIP.TabIndex = 1
        Me.PrimaryIP.Text = "255.255.255.255"
        '
        'PrimaryClass
        '
        Me.PrimaryClass.AutoSize = True
        Me.PrimaryClass.Location = New System.Drawing.Point(65, 101)
        Me.PrimaryClass.Name = "PrimaryClass"
        Me.PrimaryClass.Size = New System.Drawing.Size(82, 16)
        Me.PrimaryClass.TabIndex = 14
        Me.PrimaryClass.Text = "Class Name"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SecondaryPrefer)
        Me.GroupBox2.Controls.Add(Me.SecondaryReconnect)
        Me.GroupBox2.Controls.Add(Me.SecondaryClass)
        Me.GroupBox2.Controls.Add(Me.SecondaryTrackLength)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.SecondaryAutoTT)
        Me.GroupBox2.Controls.Add(Me.SecondaryQualCheck)
        Me.GroupBox2.Controls.Add(Me.SecondaryLaps)
        Me.GroupBox2.Controls.Add(Me.SecondaryFlag)
        Me.GroupBox2.Controls.Add(Me.SecondaryImage)
        Me.GroupBox2.Controls.Add(Me.SecondaryButton)
        Me.GroupBox2.Controls.Add(Me.SecondaryRace)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.SecondaryTrack)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.SecondaryIP)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(381, 28)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(363, 153)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Secondary"
        '
        'SecondaryClass
        '
        Me.SecondaryClass.AutoSize = True
        Me.SecondaryClass.Location = New System.Drawing.Point(63, 100)
        Me.SecondaryClass.Name = "SecondaryClass"
        Me.SecondaryClass.Size = New System.Drawing.Size(82, 16)
        Me.SecondaryClass.TabIndex = 16
        Me.SecondaryClass.Text = "Class Name"
        '
        'SecondaryTrackLength
        '
        Me.SecondaryTrackLength.AutoSize = True
        Me.SecondaryTrackLength.Location = New System.Drawing.Point(199, 69)
        Me.SecondaryTrackLength.Name = "SecondaryTrackLength"
        Me.SecondaryTrackLength.Size = New System.Drawing.Size(48, 16)
        Me.SecondaryTrackLength.TabIndex = 13
        Me.SecondaryTrackLength.Text = "Length"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 16)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Classes:"
        '
        'SecondaryAutoTT
        '
        Me.SecondaryAutoTT.AutoSize = True
        Me.SecondaryAutoTT.Location = New System.Drawing.Point(111, 127)
        Me.SecondaryAutoTT.Name = "SecondaryAutoTT"
        Me.SecondaryAutoTT.Size = New System.Drawing.Size(75, 20)
        Me.SecondaryAutoTT.TabIndex = 13
        Me.SecondaryAutoTT.Text = "Auto TT"
        Me.SecondaryAutoTT.UseVisualStyleBackColor = True
        '
        'SecondaryQualCheck
        '
        Me.SecondaryQualCheck.AutoSize = True
        Me.SecondaryQualCheck.Location = New System.Drawing.Point(9, 127)
        Me.SecondaryQualCheck.Name = "SecondaryQualCheck"
        Me.SecondaryQualCheck.Size = New System.Drawing.Size(96, 20)
        Me.SecondaryQualCheck.TabIndex = 12
        Me.SecondaryQualCheck.Text = "Tower Qual"
        Me.SecondaryQualCheck.UseVisualStyleBackColor = True
        '
        'SecondaryLaps
        '
        Me.SecondaryLaps.AutoSize = True
        Me.SecondaryLaps.Location = New System.Drawing.Point(283, 94)
        Me.SecondaryLaps.Name = "SecondaryLaps"
        Me.SecondaryLaps.Size = New System.Drawing.Size(52, 16)
        Me.SecondaryLaps.TabIndex = 10
        Me.SecondaryLaps.Text = "Laps: --"
        '
        'SecondaryFlag
        '
        Me.SecondaryFlag.Image = My.Resources.Resources.blackflag
        Me.SecondaryFlag.Location = New System.Drawing.Point(219, 21)
        Me.SecondaryFlag.Name = "SecondaryFlag"
        Me.SecondaryFlag.Size = New System.Drawing.Size(40, 40)
        Me.SecondaryFlag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SecondaryFlag.TabIndex = 9
        Me.SecondaryFlag.TabStop = False
        '
        'SecondaryImage
        '
        Me.SecondaryImage.Image = CType(resources.GetObject("SecondaryImage.Image"), System.Drawing.Image)
        Me.SecondaryImage.Location = New System.Drawing.Point(173, 21)
        Me.SecondaryImage.Name = "SecondaryImage"
        Me.SecondaryImage.Size = New System.Drawing.Size(40, 40)
        Me.SecondaryImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SecondaryImage.TabIndex = 8
        Me.SecondaryImage.TabStop = False
        '
        'SecondaryButton
        '
        Me.SecondaryButton.Location = New System.Drawing.Point(265, 18)
        Me.SecondaryButton.Name = "SecondaryButton"
        Me.SecondaryButton.Size = New System.Drawing.Size(92, 72)
        Me.SecondaryButton.TabIndex = 12
        Me.SecondaryButton.Text = "Connect"
        Me.SecondaryButton.UseVisualStyleBackColor = True
        '
        'SecondaryRace
        '
        Me.SecondaryRace.AutoSize = True
        Me.SecondaryRace.Location = New System.Drawing.Point(63, 73)
        Me.SecondaryRace.Name = "SecondaryRace"
        Me.SecondaryRace.Size = New System.Drawing.Size(81, 16)
        Me.SecondaryRace.TabIndex = 5
        Me.SecondaryRace.Text = "Race Name"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 73)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 16)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Race:"
        '
        'SecondaryTrack
        '
        Me.SecondaryTrack.AutoSize = True
        Me.SecondaryTrack.Location = New System.Drawing.Point(61, 46)
        Me.SecondaryTrack.Name = "SecondaryTrack"
        Me.SecondaryTrack.Size = New System.Drawing.Size(83, 16)
        Me.SecondaryTrack.TabIndex = 3
        Me.SecondaryTrack.Text = "Track Name"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 16)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Track:"
        '
        'SecondaryIP
        '
        Me.SecondaryIP.Location = New System.Drawing.Point(64, 21)
        Me.SecondaryIP.Name = "SecondaryIP"
        Me.SecondaryIP.Size = New System.Drawing.Size(103, 22)
        Me.SecondaryIP.TabIndex = 7
        Me.SecondaryIP.Text = "255.255.255.255"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "IP Addr"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrimaryToolStrip, Me.SecondaryToolStrip, Me.DisplayInToolStrip, Me.DisplayOutToolStrip, Me.TimerToolStrip, Me.IPAddrToolStrip, Me.MCToolStrip, Me.OrbitsPri, Me.OrbitsSec, Me.VersionLabel, Me.PingProgressBar})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 451)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1287, 22)
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'PrimaryToolStrip
        '
        Me.PrimaryToolStrip.Name = "PrimaryToolStrip"
        Me.PrimaryToolStrip.Size = New System.Drawing.Size(98, 17)
        Me.PrimaryToolStrip.Text = "Primary: Stopped"
        '
        'SecondaryToolStrip
        '
        Me.SecondaryToolStrip.Name = "SecondaryToolStrip"
        Me.SecondaryToolStrip.Size = New System.Drawing.Size(112, 17)
        Me.SecondaryToolStrip.Text = "Secondary: Stopped"
        '
        'DisplayInToolStrip
        '
        Me.DisplayInToolStrip.Name = "DisplayInToolStrip"
        Me.DisplayInToolStrip.Size = New System.Drawing.Size(105, 17)
        Me.DisplayInToolStrip.Text = "DisplayIn: Stopped"
        '
        'DisplayOutToolStrip
        '
        Me.DisplayOutToolStrip.Name = "DisplayOutToolStrip"
        Me.DisplayOutToolStrip.Size = New System.Drawing.Size(115, 17)
        Me.DisplayOutToolStrip.Text = "DisplayOut: Stopped"
        '
        'TimerToolStrip
        '
        Me.TimerToolStrip.Name = "TimerToolStrip"
        Me.TimerToolStrip.Size = New System.Drawing.Size(94, 17)
        Me.TimerToolStrip.Text = "Timer1: Stopped"
        '
        'IPAddrToolStrip
        '
        Me.IPAddrToolStrip.Name = "IPAddrToolStrip"
        Me.IPAddrToolStrip.Size = New System.Drawing.Size(74, 17)
        Me.IPAddrToolStrip.Text = "BC IP: 0.0.0.0"
        '
        'MCToolStrip
        '
        Me.MCToolStrip.Name = "MCToolStrip"
        Me.MCToolStrip.Size = New System.Drawing.Size(181, 17)
        Me.MCToolStrip.Text = "Manual Controller: Disconnected"
        '
        'OrbitsPri
        '
        Me.OrbitsPri.Name = "OrbitsPri"
        Me.OrbitsPri.Size = New System.Drawing.Size(131, 17)
        Me.OrbitsPri.Text = "OrbitsPri: Disconnected"
        '
        'OrbitsSec
        '
        Me.OrbitsSec.Name = "OrbitsSec"
        Me.OrbitsSec.Size = New System.Drawing.Size(135, 17)
        Me.OrbitsSec.Text = "OrbitsSec: Disconnected"
        '
        'VersionLabel
        '
        Me.VersionLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(89, 17)
        Me.VersionLabel.Text = "In Debug Mode"
        Me.VersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PingProgressBar
        '
        Me.PingProgressBar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.PingProgressBar.Maximum = 60
        Me.PingProgressBar.Name = "PingProgressBar"
        Me.PingProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2, Me.ToolsDropDown, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1287, 25)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearDefaultsToolStripMenuItem, Me.MinimiseToTaskbarToolStripMenuItem, Me.DisplaySettingsToolStripMenuItem})
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(38, 22)
        Me.ToolStripLabel1.Text = "File"
        '
        'ClearDefaultsToolStripMenuItem
        '
        Me.ClearDefaultsToolStripMenuItem.Name = "ClearDefaultsToolStripMenuItem"
        Me.ClearDefaultsToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.ClearDefaultsToolStripMenuItem.Text = "Clear Server Defaults"
        '
        'MinimiseToTaskbarToolStripMenuItem
        '
        Me.MinimiseToTaskbarToolStripMenuItem.Name = "MinimiseToTaskbarToolStripMenuItem"
        Me.MinimiseToTaskbarToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.MinimiseToTaskbarToolStripMenuItem.Text = "Minimise to Taskbar"
        '
        'DisplaySettingsToolStripMenuItem
        '
        Me.DisplaySettingsToolStripMenuItem.Name = "DisplaySettingsToolStripMenuItem"
        Me.DisplaySettingsToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.DisplaySettingsToolStripMenuItem.Text = "Display Settings"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.PingToolStripMenuItem, Me.ForceBroadcastToolStripMenuItem, Me.ClearBroadcastAddressToolStripMenuItem, Me.SendTestMessageToolStripMenuItem})
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(63, 22)
        Me.ToolStripLabel2.Text = "Displays"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResetByIPToolStripMenuItem, Me.ResetAllConnectedToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem1.Text = "Reset Displays"
        '
        'ResetByIPToolStripMenuItem
        '
        Me.ResetByIPToolStripMenuItem.Name = "ResetByIPToolStripMenuItem"
        Me.ResetByIPToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ResetByIPToolStripMenuItem.Text = "Reset by IP"
        '
        'ResetAllConnectedToolStripMenuItem
        '
        Me.ResetAllConnectedToolStripMenuItem.Name = "ResetAllConnectedToolStripMenuItem"
        Me.ResetAllConnectedToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ResetAllConnectedToolStripMenuItem.Text = "Reset All Connected"
        '
        'PingToolStripMenuItem
        '
        Me.PingToolStripMenuItem.Name = "PingToolStripMenuItem"
        Me.PingToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.PingToolStripMenuItem.Text = "Ping"
        '
        'ForceBroadcastToolStripMenuItem
        '
        Me.ForceBroadcastToolStripMenuItem.Name = "ForceBroadcastToolStripMenuItem"
        Me.ForceBroadcastToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.ForceBroadcastToolStripMenuItem.Text = "Force Broadcast Address"
        '
        'ClearBroadcastAddressToolStripMenuItem
        '
        Me.ClearBroadcastAddressToolStripMenuItem.Name = "ClearBroadcastAddressToolStripMenuItem"
        Me.ClearBroadcastAddressToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.ClearBroadcastAddressToolStripMenuItem.Text = "Clear Broadcast Address"
        '
        'SendTestMessageToolStripMenuItem
        '
        Me.SendTestMessageToolStripMenuItem.Name = "SendTestMessageToolStripMenuItem"
        Me.SendTestMessageToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.SendTestMessageToolStripMenuItem.Text = "Send Test Message"
        '
        'ToolsDropDown
        '
        Me.ToolsDropDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolsDropDown.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClubTranspondersToolStripMenuItem, Me.EventBuilderToolStripMenuItem, Me.TrackRecordsToolStripMenuItem1})
        Me.ToolsDropDown.Image = CType(resources.GetObject("ToolsDropDown.Image"), System.Drawing.Image)
        Me.ToolsDropDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolsDropDown.Name = "ToolsDropDown"
        Me.ToolsDropDown.Size = New System.Drawing.Size(48, 22)
        Me.ToolsDropDown.Text = "Tools"
        Me.ToolsDropDown.ToolTipText = "Tools"
        '
        'ClubTranspondersToolStripMenuItem
        '
        Me.ClubTranspondersToolStripMenuItem.Name = "ClubTranspondersToolStripMenuItem"
        Me.ClubTranspondersToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ClubTranspondersToolStripMenuItem.Text = "Club Transponders"
        '
        'EventBuilderToolStripMenuItem
        '
        Me.EventBuilderToolStripMenuItem.Name = "EventBuilderToolStripMenuItem"
        Me.EventBuilderToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EventBuilderToolStripMenuItem.Text = "Event Builder"
        '
        'TrackRecordsToolStripMenuItem1
        '
        Me.TrackRecordsToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TrackRecordsToolStripMenuItem, Me.DisableNewRecordsToolStripMenuItem, Me.EnableAutoUpdateToolStripMenuItem})
        Me.TrackRecordsToolStripMenuItem1.Name = "TrackRecordsToolStripMenuItem1"
        Me.TrackRecordsToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        Me.TrackRecordsToolStripMenuItem1.Text = "Track Records"
        '
        'TrackRecordsToolStripMenuItem
        '
        Me.TrackRecordsToolStripMenuItem.Name = "TrackRecordsToolStripMenuItem"
        Me.TrackRecordsToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.TrackRecordsToolStripMenuItem.Text = "Record Editor"
        '
        'DisableNewRecordsToolStripMenuItem
        '
        Me.DisableNewRecordsToolStripMenuItem.Name = "DisableNewRecordsToolStripMenuItem"
        Me.DisableNewRecordsToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.DisableNewRecordsToolStripMenuItem.Text = "Disable New Records"
        '
        'EnableAutoUpdateToolStripMenuItem
        '
        Me.EnableAutoUpdateToolStripMenuItem.Name = "EnableAutoUpdateToolStripMenuItem"
        Me.EnableAutoUpdateToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.EnableAutoUpdateToolStripMenuItem.Text = "Enable Auto Update"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegisterNowToolStripMenuItem, Me.InfomationToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(62, 22)
        Me.ToolStripDropDownButton1.Text = "Register"
        '
        'RegisterNowToolStripMenuItem
        '
        Me.RegisterNowToolStripMenuItem.Name = "RegisterNowToolStripMenuItem"
        Me.RegisterNowToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.RegisterNowToolStripMenuItem.Text = "Registration"
        '
        'InfomationToolStripMenuItem
        '
        Me.InfomationToolStripMenuItem.Name = "InfomationToolStripMenuItem"
        Me.InfomationToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.InfomationToolStripMenuItem.Text = "Infomation"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewHelpToolStripMenuItem, Me.RequestFeatureToolStripMenuItem, Me.RegistrationKeyRequestToolStripMenuItem, Me.ReportAnIssueToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem})
        Me.ToolStripDropDownButton2.Image = CType(resources.GetObject("ToolStripDropDownButton2.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(45, 22)
        Me.ToolStripDropDownButton2.Text = "Help"
        '
        'ViewHelpToolStripMenuItem
        '
        Me.ViewHelpToolStripMenuItem.Name = "ViewHelpToolStripMenuItem"
        Me.ViewHelpToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.ViewHelpToolStripMenuItem.Text = "View Help"
        '
        'RequestFeatureToolStripMenuItem
        '
        Me.RequestFeatureToolStripMenuItem.Name = "RequestFeatureToolStripMenuItem"
        Me.RequestFeatureToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.RequestFeatureToolStripMenuItem.Text = "Feature Request"
        '
        'RegistrationKeyRequestToolStripMenuItem
        '
        Me.RegistrationKeyRequestToolStripMenuItem.Name = "RegistrationKeyRequestToolStripMenuItem"
        Me.RegistrationKeyRequestToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.RegistrationKeyRequestToolStripMenuItem.Text = "Registration Key Request"
        '
        'ReportAnIssueToolStripMenuItem
        '
        Me.ReportAnIssueToolStripMenuItem.Name = "ReportAnIssueToolStripMenuItem"
        Me.ReportAnIssueToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.ReportAnIssueToolStripMenuItem.Text = "Report an Issue"
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for Updates"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Displays)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 187)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(916, 261)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Displays"
        '
        'Displays
        '
        Me.Displays.HideSelection = False
        Me.Displays.Location = New System.Drawing.Point(0, 17)
        Me.Displays.MultiSelect = False
        Me.Displays.Name = "Displays"
        Me.Displays.Size = New System.Drawing.Size(916, 234)
        Me.Displays.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.Displays.TabIndex = 34
        Me.Displays.UseCompatibleStateImageBehavior = False
        '
        'SecondTick
        '
        Me.SecondTick.Interval = 1000
        '
        'DisplayRefresher
        '
        Me.DisplayRefresher.Interval = 5000
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.MCDCBTN)
        Me.GroupBox4.Controls.Add(Me.MCFlag)
        Me.GroupBox4.Controls.Add(Me.MCConnected)
        Me.GroupBox4.Controls.Add(Me.MCOutput)
        Me.GroupBox4.Controls.Add(Me.MCLaps)
        Me.GroupBox4.Controls.Add(Me.MCIPAddr)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(750, 30)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(178, 151)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Manual Controller"
        '
        'MCDCBTN
        '
        Me.MCDCBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MCDCBTN.Location = New System.Drawing.Point(132, 84)
        Me.MCDCBTN.Name = "MCDCBTN"
        Me.MCDCBTN.Size = New System.Drawing.Size(40, 27)
        Me.MCDCBTN.TabIndex = 13
        Me.MCDCBTN.Text = "DC"
        Me.MCDCBTN.UseVisualStyleBackColor = True
        '
        'MCFlag
        '
        Me.MCFlag.AutoSize = True
        Me.MCFlag.Location = New System.Drawing.Point(6, 126)
        Me.MCFlag.Name = "MCFlag"
        Me.MCFlag.Size = New System.Drawing.Size(77, 16)
        Me.MCFlag.TabIndex = 3
        Me.MCFlag.Text = "Flag Colour"
        '
        'MCConnected
        '
        Me.MCConnected.AutoSize = True
        Me.MCConnected.Location = New System.Drawing.Point(6, 99)
        Me.MCConnected.Name = "MCConnected"
        Me.MCConnected.Size = New System.Drawing.Size(91, 16)
        Me.MCConnected.TabIndex = 3
        Me.MCConnected.Text = "Disconnected"
        '
        'MCOutput
        '
        Me.MCOutput.AutoSize = True
        Me.MCOutput.Location = New System.Drawing.Point(6, 72)
        Me.MCOutput.Name = "MCOutput"
        Me.MCOutput.Size = New System.Drawing.Size(95, 16)
        Me.MCOutput.TabIndex = 2
        Me.MCOutput.Text = "Output: Internal"
        '
        'MCLaps
        '
        Me.MCLaps.AutoSize = True
        Me.MCLaps.Location = New System.Drawing.Point(6, 45)
        Me.MCLaps.Name = "MCLaps"
        Me.MCLaps.Size = New System.Drawing.Size(52, 16)
        Me.MCLaps.TabIndex = 1
        Me.MCLaps.Text = "Laps: --"
        '
        'MCIPAddr
        '
        Me.MCIPAddr.AutoSize = True
        Me.MCIPAddr.Location = New System.Drawing.Point(6, 18)
        Me.MCIPAddr.Name = "MCIPAddr"
        Me.MCIPAddr.Size = New System.Drawing.Size(58, 16)
        Me.MCIPAddr.TabIndex = 0
        Me.MCIPAddr.Text = "IP Addr: "
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GroupBox5.Controls.Add(Me.Set2BTN)
        Me.GroupBox5.Controls.Add(Me.Set1BTN)
        Me.GroupBox5.Controls.Add(Me.Set3BTN)
        Me.GroupBox5.Controls.Add(Me.BlankBTN)
        Me.GroupBox5.Controls.Add(Me.YellowFlagBTN)
        Me.GroupBox5.Controls.Add(Me.Plus1BTN)
        Me.GroupBox5.Controls.Add(Me.GreenFlagBTN)
        Me.GroupBox5.Controls.Add(Me.Minus1BTN)
        Me.GroupBox5.Controls.Add(Me.RedFlagBTN)
        Me.GroupBox5.Controls.Add(Me.Plus10BTN)
        Me.GroupBox5.Controls.Add(Me.NoFlagBTN)
        Me.GroupBox5.Controls.Add(Me.Minus10BTN)
        Me.GroupBox5.Controls.Add(Me.InternalLapsLabel)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox5.Location = New System.Drawing.Point(934, 187)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(341, 261)
        Me.GroupBox5.TabIndex = 14
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Internal Control"
        '
        'Set2BTN
        '
        Me.Set2BTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Set2BTN.Location = New System.Drawing.Point(176, 93)
        Me.Set2BTN.Name = "Set2BTN"
        Me.Set2BTN.Size = New System.Drawing.Size(73, 50)
        Me.Set2BTN.TabIndex = 24
        Me.Set2BTN.Text = "Set 20"
        Me.Set2BTN.UseVisualStyleBackColor = True
        '
        'Set1BTN
        '
        Me.Set1BTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Set1BTN.Location = New System.Drawing.Point(91, 93)
        Me.Set1BTN.Name = "Set1BTN"
        Me.Set1BTN.Size = New System.Drawing.Size(73, 50)
        Me.Set1BTN.TabIndex = 23
        Me.Set1BTN.Text = "Set 10"
        Me.Set1BTN.UseVisualStyleBackColor = True
        '
        'Set3BTN
        '
        Me.Set3BTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Set3BTN.Location = New System.Drawing.Point(261, 93)
        Me.Set3BTN.Name = "Set3BTN"
        Me.Set3BTN.Size = New System.Drawing.Size(73, 50)
        Me.Set3BTN.TabIndex = 25
        Me.Set3BTN.Text = "Set 30"
        Me.Set3BTN.UseVisualStyleBackColor = True
        '
        'BlankBTN
        '
        Me.BlankBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BlankBTN.Location = New System.Drawing.Point(6, 93)
        Me.BlankBTN.Name = "BlankBTN"
        Me.BlankBTN.Size = New System.Drawing.Size(73, 50)
        Me.BlankBTN.TabIndex = 22
        Me.BlankBTN.Text = "Force Blank"
        Me.BlankBTN.UseVisualStyleBackColor = True
        '
        'YellowFlagBTN
        '
        Me.YellowFlagBTN.BackgroundImage = My.Resources.Resources.yellowflag
        Me.YellowFlagBTN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.YellowFlagBTN.Location = New System.Drawing.Point(176, 205)
        Me.YellowFlagBTN.Name = "YellowFlagBTN"
        Me.YellowFlagBTN.Size = New System.Drawing.Size(73, 50)
        Me.YellowFlagBTN.TabIndex = 32
        Me.YellowFlagBTN.UseVisualStyleBackColor = True
        '
        'Plus1BTN
        '
        Me.Plus1BTN.Location = New System.Drawing.Point(176, 149)
        Me.Plus1BTN.Name = "Plus1BTN"
        Me.Plus1BTN.Size = New System.Drawing.Size(73, 50)
        Me.Plus1BTN.TabIndex = 28
        Me.Plus1BTN.Text = "+1"
        Me.Plus1BTN.UseVisualStyleBackColor = True
        '
        'GreenFlagBTN
        '
        Me.GreenFlagBTN.BackgroundImage = My.Resources.Resources.greenflag
        Me.GreenFlagBTN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GreenFlagBTN.Location = New System.Drawing.Point(91, 205)
        Me.GreenFlagBTN.Name = "GreenFlagBTN"
        Me.GreenFlagBTN.Size = New System.Drawing.Size(73, 50)
        Me.GreenFlagBTN.TabIndex = 31
        Me.GreenFlagBTN.UseVisualStyleBackColor = True
        '
        'Minus1BTN
        '
        Me.Minus1BTN.Location = New System.Drawing.Point(91, 149)
        Me.Minus1BTN.Name = "Minus1BTN"
        Me.Minus1BTN.Size = New System.Drawing.Size(73, 50)
        Me.Minus1BTN.TabIndex = 27
        Me.Minus1BTN.Text = "-1"
        Me.Minus1BTN.UseVisualStyleBackColor = True
        '
        'RedFlagBTN
        '
        Me.RedFlagBTN.BackgroundImage = My.Resources.Resources.redflag
        Me.RedFlagBTN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RedFlagBTN.Location = New System.Drawing.Point(261, 205)
        Me.RedFlagBTN.Name = "RedFlagBTN"
        Me.RedFlagBTN.Size = New System.Drawing.Size(73, 50)
        Me.RedFlagBTN.TabIndex = 33
        Me.RedFlagBTN.UseVisualStyleBackColor = True
        '
        'Plus10BTN
        '
        Me.Plus10BTN.Location = New System.Drawing.Point(261, 149)
        Me.Plus10BTN.Name = "Plus10BTN"
        Me.Plus10BTN.Size = New System.Drawing.Size(73, 50)
        Me.Plus10BTN.TabIndex = 29
        Me.Plus10BTN.Text = "+10"
        Me.Plus10BTN.UseVisualStyleBackColor = True
        '
        'NoFlagBTN
        '
        Me.NoFlagBTN.BackgroundImage = My.Resources.Resources.blackflag
        Me.NoFlagBTN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.NoFlagBTN.Location = New System.Drawing.Point(6, 205)
        Me.NoFlagBTN.Name = "NoFlagBTN"
        Me.NoFlagBTN.Size = New System.Drawing.Size(73, 50)
        Me.NoFlagBTN.TabIndex = 30
        Me.NoFlagBTN.UseVisualStyleBackColor = True
        '
        'Minus10BTN
        '
        Me.Minus10BTN.Location = New System.Drawing.Point(6, 149)
        Me.Minus10BTN.Name = "Minus10BTN"
        Me.Minus10BTN.Size = New System.Drawing.Size(73, 50)
        Me.Minus10BTN.TabIndex = 26
        Me.Minus10BTN.Text = "-10"
        Me.Minus10BTN.UseVisualStyleBackColor = True
        '
        'InternalLapsLabel
        '
        Me.InternalLapsLabel.AutoSize = True
        Me.InternalLapsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InternalLapsLabel.Location = New System.Drawing.Point(195, 17)
        Me.InternalLapsLabel.Name = "InternalLapsLabel"
        Me.InternalLapsLabel.Size = New System.Drawing.Size(68, 73)
        Me.InternalLapsLabel.TabIndex = 1
        Me.InternalLapsLabel.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(190, 73)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Laps:"
        '
        'SetManualBTN
        '
        Me.SetManualBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetManualBTN.Location = New System.Drawing.Point(176, 22)
        Me.SetManualBTN.Name = "SetManualBTN"
        Me.SetManualBTN.Size = New System.Drawing.Size(73, 44)
        Me.SetManualBTN.TabIndex = 16
        Me.SetManualBTN.Text = "Manual"
        Me.SetManualBTN.UseVisualStyleBackColor = True
        '
        'SetSecondaryBTN
        '
        Me.SetSecondaryBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetSecondaryBTN.Location = New System.Drawing.Point(91, 22)
        Me.SetSecondaryBTN.Name = "SetSecondaryBTN"
        Me.SetSecondaryBTN.Size = New System.Drawing.Size(73, 44)
        Me.SetSecondaryBTN.TabIndex = 15
        Me.SetSecondaryBTN.Text = "Secondary"
        Me.SetSecondaryBTN.UseVisualStyleBackColor = True
        '
        'SetInternalBTN
        '
        Me.SetInternalBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetInternalBTN.Location = New System.Drawing.Point(261, 22)
        Me.SetInternalBTN.Name = "SetInternalBTN"
        Me.SetInternalBTN.Size = New System.Drawing.Size(73, 44)
        Me.SetInternalBTN.TabIndex = 17
        Me.SetInternalBTN.Text = "Internal"
        Me.SetInternalBTN.UseVisualStyleBackColor = True
        '
        'SetPrimaryBTN
        '
        Me.SetPrimaryBTN.BackColor = System.Drawing.Color.Transparent
        Me.SetPrimaryBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetPrimaryBTN.Location = New System.Drawing.Point(6, 22)
        Me.SetPrimaryBTN.Name = "SetPrimaryBTN"
        Me.SetPrimaryBTN.Size = New System.Drawing.Size(73, 44)
        Me.SetPrimaryBTN.TabIndex = 14
        Me.SetPrimaryBTN.Text = "Primary"
        Me.SetPrimaryBTN.UseVisualStyleBackColor = True
        '
        'Output
        '
        Me.Output.Controls.Add(Me.UnBlankBTN)
        Me.Output.Controls.Add(Me.PingBTN)
        Me.Output.Controls.Add(Me.AllDullBTN)
        Me.Output.Controls.Add(Me.AllBrightBTN)
        Me.Output.Controls.Add(Me.SetPrimaryBTN)
        Me.Output.Controls.Add(Me.SetManualBTN)
        Me.Output.Controls.Add(Me.SetInternalBTN)
        Me.Output.Controls.Add(Me.SetSecondaryBTN)
        Me.Output.Location = New System.Drawing.Point(934, 30)
        Me.Output.Name = "Output"
        Me.Output.Size = New System.Drawing.Size(341, 151)
        Me.Output.TabIndex = 27
        Me.Output.TabStop = False
        Me.Output.Text = "Output"
        '
        'UnBlankBTN
        '
        Me.UnBlankBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnBlankBTN.Location = New System.Drawing.Point(262, 84)
        Me.UnBlankBTN.Name = "UnBlankBTN"
        Me.UnBlankBTN.Size = New System.Drawing.Size(73, 44)
        Me.UnBlankBTN.TabIndex = 21
        Me.UnBlankBTN.Text = "Un-Blank Displays"
        Me.UnBlankBTN.UseVisualStyleBackColor = True
        '
        'PingBTN
        '
        Me.PingBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PingBTN.Location = New System.Drawing.Point(176, 84)
        Me.PingBTN.Name = "PingBTN"
        Me.PingBTN.Size = New System.Drawing.Size(73, 44)
        Me.PingBTN.TabIndex = 20
        Me.PingBTN.Text = "Ping Displays"
        Me.PingBTN.UseVisualStyleBackColor = True
        '
        'AllDullBTN
        '
        Me.AllDullBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AllDullBTN.Location = New System.Drawing.Point(91, 84)
        Me.AllDullBTN.Name = "AllDullBTN"
        Me.AllDullBTN.Size = New System.Drawing.Size(73, 44)
        Me.AllDullBTN.TabIndex = 19
        Me.AllDullBTN.Text = "All Dull"
        Me.AllDullBTN.UseVisualStyleBackColor = True
        '
        'AllBrightBTN
        '
        Me.AllBrightBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AllBrightBTN.Location = New System.Drawing.Point(6, 84)
        Me.AllBrightBTN.Name = "AllBrightBTN"
        Me.AllBrightBTN.Size = New System.Drawing.Size(73, 44)
        Me.AllBrightBTN.TabIndex = 18
        Me.AllBrightBTN.Text = "All Bright"
        Me.AllBrightBTN.UseVisualStyleBackColor = True
        '
        'TickCounterTimer
        '
        Me.TickCounterTimer.Interval = 1000
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Text = "Display Manager"
        Me.NotifyIcon1.Visible = True
        '
        'PrimaryReconnect
        '
        Me.PrimaryReconnect.AutoSize = True
        Me.PrimaryReconnect.Location = New System.Drawing.Point(192, 128)
        Me.PrimaryReconnect.Name = "PrimaryReconnect"
        Me.PrimaryReconnect.Size = New System.Drawing.Size(92, 20)
        Me.PrimaryReconnect.TabIndex = 15
        Me.PrimaryReconnect.Text = "Reconnect"
        Me.PrimaryReconnect.UseVisualStyleBackColor = True
        '
        'SecondaryReconnect
        '
        Me.SecondaryReconnect.AutoSize = True
        Me.SecondaryReconnect.Location = New System.Drawing.Point(192, 127)
        Me.SecondaryReconnect.Name = "SecondaryReconnect"
        Me.SecondaryReconnect.Size = New System.Drawing.Size(92, 20)
        Me.SecondaryReconnect.TabIndex = 16
        Me.SecondaryReconnect.Text = "Reconnect"
        Me.SecondaryReconnect.UseVisualStyleBackColor = True
        '
        'PrimaryPrefer
        '
        Me.PrimaryPrefer.AutoSize = True
        Me.PrimaryPrefer.Location = New System.Drawing.Point(289, 128)
        Me.PrimaryPrefer.Name = "PrimaryPrefer"
        Me.PrimaryPrefer.Size = New System.Drawing.Size(63, 20)
        Me.PrimaryPrefer.TabIndex = 16
        Me.PrimaryPrefer.Text = "Prefer"
        Me.PrimaryPrefer.UseVisualStyleBackColor = True
        '
        'SecondaryPrefer
        '
        Me.SecondaryPrefer.AutoSize = True
        Me.SecondaryPrefer.Location = New System.Drawing.Point(286, 127)
        Me.SecondaryPrefer.Name = "SecondaryPrefer"
        Me.SecondaryPrefer.Size = New System.Drawing.Size(63, 20)
        Me.SecondaryPrefer.TabIndex = 17
        Me.SecondaryPrefer.Text = "Prefer"
        Me.SecondaryPrefer.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1287, 473)
        Me.Controls.Add(Me.Output)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Display Manager"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PrimaryFlag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrimaryImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.SecondaryFlag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SecondaryImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.Output.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
