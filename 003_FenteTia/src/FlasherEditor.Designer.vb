<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FlasherEditor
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
        Me.ApplyBTN = New System.Windows.Forms.Button()
        Me.BatteryValue = New System.Windows.Forms.Label()
        Me.BatteryConfig = New System.Windows.Forms.ComboBox()
        Me.CapsValue = New System.Windows.Forms.Label()
        Me.TimeoutLabel = New System.Windows.Forms.Label()
        Me.ResetTimeoutsBTN = New System.Windows.Forms.Button()
        Me.VersionValue = New System.Windows.Forms.TextBox()
        Me.IPAdd4 = New System.Windows.Forms.TextBox()
        Me.IPAdd3 = New System.Windows.Forms.TextBox()
        Me.IPAdd2 = New System.Windows.Forms.TextBox()
        Me.IPAdd1 = New System.Windows.Forms.TextBox()
        Me.MAC6 = New System.Windows.Forms.TextBox()
        Me.MAC5 = New System.Windows.Forms.TextBox()
        Me.MAC4 = New System.Windows.Forms.TextBox()
        Me.MAC3 = New System.Windows.Forms.TextBox()
        Me.MAC2 = New System.Windows.Forms.TextBox()
        Me.MAC1 = New System.Windows.Forms.TextBox()
        Me.CloseForm = New System.Windows.Forms.Button()
        Me.MACLabel = New System.Windows.Forms.Label()
        Me.label10 = New System.Windows.Forms.Label()
        Me.CapLabel = New System.Windows.Forms.Label()
        Me.BatteryLabel = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.IPAddressLabel = New System.Windows.Forms.Label()
        Me.GreenA = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GreenB = New System.Windows.Forms.NumericUpDown()
        Me.GreenC = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GreenD = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GreenBox = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GreenSolid = New System.Windows.Forms.CheckBox()
        Me.YellowBox = New System.Windows.Forms.GroupBox()
        Me.YellowSolid = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.YellowD = New System.Windows.Forms.NumericUpDown()
        Me.YellowA = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.YellowC = New System.Windows.Forms.NumericUpDown()
        Me.YellowB = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.RedBox = New System.Windows.Forms.GroupBox()
        Me.RedSolid = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RedD = New System.Windows.Forms.NumericUpDown()
        Me.RedA = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.RedC = New System.Windows.Forms.NumericUpDown()
        Me.RedB = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.WhiteBox = New System.Windows.Forms.GroupBox()
        Me.WhiteSolid = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.WhiteD = New System.Windows.Forms.NumericUpDown()
        Me.WhiteA = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.WhiteC = New System.Windows.Forms.NumericUpDown()
        Me.WhiteB = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GreenLight = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.YellowLight = New System.Windows.Forms.PictureBox()
        Me.RedLight = New System.Windows.Forms.PictureBox()
        Me.WhiteLight = New System.Windows.Forms.PictureBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Aux4Selection = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Aux3Selection = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Aux2Selection = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Aux1Selection = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        CType(Me.GreenA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GreenB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GreenC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GreenD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GreenBox.SuspendLayout()
        Me.YellowBox.SuspendLayout()
        CType(Me.YellowD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.YellowA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.YellowC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.YellowB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RedBox.SuspendLayout()
        CType(Me.RedD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WhiteBox.SuspendLayout()
        CType(Me.WhiteD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WhiteA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WhiteC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WhiteB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GreenLight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.YellowLight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedLight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WhiteLight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ApplyBTN
        '
        Me.ApplyBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplyBTN.Location = New System.Drawing.Point(312, 58)
        Me.ApplyBTN.Margin = New System.Windows.Forms.Padding(5)
        Me.ApplyBTN.Name = "ApplyBTN"
        Me.ApplyBTN.Size = New System.Drawing.Size(93, 58)
        Me.ApplyBTN.TabIndex = 71
        Me.ApplyBTN.Text = "Apply"
        Me.ApplyBTN.UseVisualStyleBackColor = True
        '
        'BatteryValue
        '
        Me.BatteryValue.AutoSize = True
        Me.BatteryValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BatteryValue.Location = New System.Drawing.Point(223, 98)
        Me.BatteryValue.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.BatteryValue.Name = "BatteryValue"
        Me.BatteryValue.Size = New System.Drawing.Size(50, 16)
        Me.BatteryValue.TabIndex = 81
        Me.BatteryValue.Text = "Battery"
        '
        'BatteryConfig
        '
        Me.BatteryConfig.FormattingEnabled = True
        Me.BatteryConfig.Items.AddRange(New Object() {"Mains", "5V", "12V", "24V"})
        Me.BatteryConfig.Location = New System.Drawing.Point(95, 95)
        Me.BatteryConfig.Margin = New System.Windows.Forms.Padding(4)
        Me.BatteryConfig.Name = "BatteryConfig"
        Me.BatteryConfig.Size = New System.Drawing.Size(121, 21)
        Me.BatteryConfig.TabIndex = 69
        '
        'CapsValue
        '
        Me.CapsValue.AutoSize = True
        Me.CapsValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CapsValue.Location = New System.Drawing.Point(96, 128)
        Me.CapsValue.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.CapsValue.Name = "CapsValue"
        Me.CapsValue.Size = New System.Drawing.Size(40, 16)
        Me.CapsValue.TabIndex = 80
        Me.CapsValue.Text = "Caps"
        '
        'TimeoutLabel
        '
        Me.TimeoutLabel.AutoSize = True
        Me.TimeoutLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimeoutLabel.Location = New System.Drawing.Point(223, 158)
        Me.TimeoutLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.TimeoutLabel.Name = "TimeoutLabel"
        Me.TimeoutLabel.Size = New System.Drawing.Size(64, 16)
        Me.TimeoutLabel.TabIndex = 79
        Me.TimeoutLabel.Text = "Timeouts"
        '
        'ResetTimeoutsBTN
        '
        Me.ResetTimeoutsBTN.Location = New System.Drawing.Point(95, 155)
        Me.ResetTimeoutsBTN.Margin = New System.Windows.Forms.Padding(4)
        Me.ResetTimeoutsBTN.Name = "ResetTimeoutsBTN"
        Me.ResetTimeoutsBTN.Size = New System.Drawing.Size(121, 23)
        Me.ResetTimeoutsBTN.TabIndex = 70
        Me.ResetTimeoutsBTN.Text = "Reset"
        Me.ResetTimeoutsBTN.UseVisualStyleBackColor = True
        '
        'VersionValue
        '
        Me.VersionValue.Location = New System.Drawing.Point(95, 65)
        Me.VersionValue.Margin = New System.Windows.Forms.Padding(4)
        Me.VersionValue.Name = "VersionValue"
        Me.VersionValue.Size = New System.Drawing.Size(96, 20)
        Me.VersionValue.TabIndex = 68
        Me.VersionValue.Text = "0xDE"
        '
        'IPAdd4
        '
        Me.IPAdd4.Location = New System.Drawing.Point(254, 35)
        Me.IPAdd4.Margin = New System.Windows.Forms.Padding(4)
        Me.IPAdd4.MaxLength = 3
        Me.IPAdd4.Name = "IPAdd4"
        Me.IPAdd4.Size = New System.Drawing.Size(45, 20)
        Me.IPAdd4.TabIndex = 67
        Me.IPAdd4.Text = "0xDE"
        '
        'IPAdd3
        '
        Me.IPAdd3.Location = New System.Drawing.Point(201, 35)
        Me.IPAdd3.Margin = New System.Windows.Forms.Padding(4)
        Me.IPAdd3.MaxLength = 3
        Me.IPAdd3.Name = "IPAdd3"
        Me.IPAdd3.Size = New System.Drawing.Size(45, 20)
        Me.IPAdd3.TabIndex = 66
        Me.IPAdd3.Text = "0xDE"
        '
        'IPAdd2
        '
        Me.IPAdd2.Location = New System.Drawing.Point(148, 35)
        Me.IPAdd2.Margin = New System.Windows.Forms.Padding(4)
        Me.IPAdd2.MaxLength = 3
        Me.IPAdd2.Name = "IPAdd2"
        Me.IPAdd2.Size = New System.Drawing.Size(45, 20)
        Me.IPAdd2.TabIndex = 65
        Me.IPAdd2.Text = "0xDE"
        '
        'IPAdd1
        '
        Me.IPAdd1.Location = New System.Drawing.Point(95, 35)
        Me.IPAdd1.Margin = New System.Windows.Forms.Padding(4)
        Me.IPAdd1.MaxLength = 3
        Me.IPAdd1.Name = "IPAdd1"
        Me.IPAdd1.Size = New System.Drawing.Size(45, 20)
        Me.IPAdd1.TabIndex = 64
        Me.IPAdd1.Text = "0xDE"
        '
        'MAC6
        '
        Me.MAC6.Location = New System.Drawing.Point(360, 6)
        Me.MAC6.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC6.MaxLength = 2
        Me.MAC6.Name = "MAC6"
        Me.MAC6.Size = New System.Drawing.Size(45, 20)
        Me.MAC6.TabIndex = 63
        Me.MAC6.Text = "0xDE"
        '
        'MAC5
        '
        Me.MAC5.Location = New System.Drawing.Point(307, 6)
        Me.MAC5.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC5.MaxLength = 2
        Me.MAC5.Name = "MAC5"
        Me.MAC5.Size = New System.Drawing.Size(45, 20)
        Me.MAC5.TabIndex = 62
        Me.MAC5.Text = "0xDE"
        '
        'MAC4
        '
        Me.MAC4.Location = New System.Drawing.Point(254, 6)
        Me.MAC4.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC4.MaxLength = 2
        Me.MAC4.Name = "MAC4"
        Me.MAC4.Size = New System.Drawing.Size(45, 20)
        Me.MAC4.TabIndex = 61
        Me.MAC4.Text = "0xDE"
        '
        'MAC3
        '
        Me.MAC3.Location = New System.Drawing.Point(201, 5)
        Me.MAC3.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC3.MaxLength = 2
        Me.MAC3.Name = "MAC3"
        Me.MAC3.Size = New System.Drawing.Size(45, 20)
        Me.MAC3.TabIndex = 60
        Me.MAC3.Text = "0xDE"
        '
        'MAC2
        '
        Me.MAC2.Location = New System.Drawing.Point(148, 5)
        Me.MAC2.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC2.Name = "MAC2"
        Me.MAC2.ReadOnly = True
        Me.MAC2.Size = New System.Drawing.Size(45, 20)
        Me.MAC2.TabIndex = 59
        Me.MAC2.Text = "0xDE"
        '
        'MAC1
        '
        Me.MAC1.Location = New System.Drawing.Point(95, 5)
        Me.MAC1.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC1.Name = "MAC1"
        Me.MAC1.ReadOnly = True
        Me.MAC1.Size = New System.Drawing.Size(45, 20)
        Me.MAC1.TabIndex = 58
        Me.MAC1.Text = "0xDE"
        '
        'CloseForm
        '
        Me.CloseForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseForm.Location = New System.Drawing.Point(312, 120)
        Me.CloseForm.Margin = New System.Windows.Forms.Padding(5)
        Me.CloseForm.Name = "CloseForm"
        Me.CloseForm.Size = New System.Drawing.Size(93, 58)
        Me.CloseForm.TabIndex = 72
        Me.CloseForm.Text = "Exit"
        Me.CloseForm.UseVisualStyleBackColor = True
        '
        'MACLabel
        '
        Me.MACLabel.AutoSize = True
        Me.MACLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MACLabel.Location = New System.Drawing.Point(51, 8)
        Me.MACLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.MACLabel.Name = "MACLabel"
        Me.MACLabel.Size = New System.Drawing.Size(37, 16)
        Me.MACLabel.TabIndex = 78
        Me.MACLabel.Text = "MAC"
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label10.Location = New System.Drawing.Point(24, 158)
        Me.label10.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(64, 16)
        Me.label10.TabIndex = 77
        Me.label10.Text = "Timeouts"
        '
        'CapLabel
        '
        Me.CapLabel.AutoSize = True
        Me.CapLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CapLabel.Location = New System.Drawing.Point(9, 128)
        Me.CapLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.CapLabel.Name = "CapLabel"
        Me.CapLabel.Size = New System.Drawing.Size(79, 16)
        Me.CapLabel.TabIndex = 76
        Me.CapLabel.Text = "Capabilities"
        '
        'BatteryLabel
        '
        Me.BatteryLabel.AutoSize = True
        Me.BatteryLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BatteryLabel.Location = New System.Drawing.Point(38, 98)
        Me.BatteryLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.BatteryLabel.Name = "BatteryLabel"
        Me.BatteryLabel.Size = New System.Drawing.Size(50, 16)
        Me.BatteryLabel.TabIndex = 75
        Me.BatteryLabel.Text = "Battery"
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionLabel.Location = New System.Drawing.Point(34, 68)
        Me.VersionLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(54, 16)
        Me.VersionLabel.TabIndex = 74
        Me.VersionLabel.Text = "Version"
        '
        'IPAddressLabel
        '
        Me.IPAddressLabel.AutoSize = True
        Me.IPAddressLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IPAddressLabel.Location = New System.Drawing.Point(14, 38)
        Me.IPAddressLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.IPAddressLabel.Name = "IPAddressLabel"
        Me.IPAddressLabel.Size = New System.Drawing.Size(74, 16)
        Me.IPAddressLabel.TabIndex = 73
        Me.IPAddressLabel.Text = "IP Address"
        '
        'GreenA
        '
        Me.GreenA.Location = New System.Drawing.Point(137, 14)
        Me.GreenA.Name = "GreenA"
        Me.GreenA.Size = New System.Drawing.Size(48, 22)
        Me.GreenA.TabIndex = 83
        Me.GreenA.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 16)
        Me.Label1.TabIndex = 84
        Me.Label1.Text = "A: Number of Pulses"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 16)
        Me.Label2.TabIndex = 85
        Me.Label2.Text = "B: On Time"
        '
        'GreenB
        '
        Me.GreenB.Location = New System.Drawing.Point(137, 38)
        Me.GreenB.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.GreenB.Name = "GreenB"
        Me.GreenB.Size = New System.Drawing.Size(48, 22)
        Me.GreenB.TabIndex = 86
        Me.GreenB.Value = New Decimal(New Integer() {201, 0, 0, 0})
        '
        'GreenC
        '
        Me.GreenC.Location = New System.Drawing.Point(137, 62)
        Me.GreenC.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.GreenC.Name = "GreenC"
        Me.GreenC.Size = New System.Drawing.Size(48, 22)
        Me.GreenC.TabIndex = 88
        Me.GreenC.Value = New Decimal(New Integer() {201, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(9, 64)
        Me.Label3.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 16)
        Me.Label3.TabIndex = 87
        Me.Label3.Text = "C: Off Time"
        '
        'GreenD
        '
        Me.GreenD.Location = New System.Drawing.Point(137, 87)
        Me.GreenD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.GreenD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.GreenD.Name = "GreenD"
        Me.GreenD.Size = New System.Drawing.Size(48, 22)
        Me.GreenD.TabIndex = 90
        Me.GreenD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 16)
        Me.Label4.TabIndex = 89
        Me.Label4.Text = "D: Delay Between"
        '
        'GreenBox
        '
        Me.GreenBox.Controls.Add(Me.Label18)
        Me.GreenBox.Controls.Add(Me.Label21)
        Me.GreenBox.Controls.Add(Me.Label20)
        Me.GreenBox.Controls.Add(Me.Label19)
        Me.GreenBox.Controls.Add(Me.GreenSolid)
        Me.GreenBox.Controls.Add(Me.Label1)
        Me.GreenBox.Controls.Add(Me.GreenD)
        Me.GreenBox.Controls.Add(Me.GreenA)
        Me.GreenBox.Controls.Add(Me.Label4)
        Me.GreenBox.Controls.Add(Me.Label2)
        Me.GreenBox.Controls.Add(Me.GreenC)
        Me.GreenBox.Controls.Add(Me.GreenB)
        Me.GreenBox.Controls.Add(Me.Label3)
        Me.GreenBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GreenBox.Location = New System.Drawing.Point(11, 245)
        Me.GreenBox.Name = "GreenBox"
        Me.GreenBox.Size = New System.Drawing.Size(221, 134)
        Me.GreenBox.TabIndex = 91
        Me.GreenBox.TabStop = False
        Me.GreenBox.Text = "Green"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(187, 16)
        Me.Label18.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(26, 16)
        Me.Label18.TabIndex = 92
        Me.Label18.Text = "No"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(187, 88)
        Me.Label21.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 16)
        Me.Label21.TabIndex = 101
        Me.Label21.Text = "Sec"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(187, 64)
        Me.Label20.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(26, 16)
        Me.Label20.TabIndex = 100
        Me.Label20.Text = "ms"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(187, 40)
        Me.Label19.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(26, 16)
        Me.Label19.TabIndex = 99
        Me.Label19.Text = "ms"
        '
        'GreenSolid
        '
        Me.GreenSolid.AutoSize = True
        Me.GreenSolid.Location = New System.Drawing.Point(11, 111)
        Me.GreenSolid.Name = "GreenSolid"
        Me.GreenSolid.Size = New System.Drawing.Size(78, 20)
        Me.GreenSolid.TabIndex = 91
        Me.GreenSolid.Text = "Solid On"
        Me.GreenSolid.UseVisualStyleBackColor = True
        '
        'YellowBox
        '
        Me.YellowBox.Controls.Add(Me.YellowSolid)
        Me.YellowBox.Controls.Add(Me.Label5)
        Me.YellowBox.Controls.Add(Me.YellowD)
        Me.YellowBox.Controls.Add(Me.YellowA)
        Me.YellowBox.Controls.Add(Me.Label6)
        Me.YellowBox.Controls.Add(Me.Label7)
        Me.YellowBox.Controls.Add(Me.YellowC)
        Me.YellowBox.Controls.Add(Me.YellowB)
        Me.YellowBox.Controls.Add(Me.Label8)
        Me.YellowBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YellowBox.Location = New System.Drawing.Point(328, 242)
        Me.YellowBox.Name = "YellowBox"
        Me.YellowBox.Size = New System.Drawing.Size(205, 134)
        Me.YellowBox.TabIndex = 92
        Me.YellowBox.TabStop = False
        Me.YellowBox.Text = "Yellow"
        '
        'YellowSolid
        '
        Me.YellowSolid.AutoSize = True
        Me.YellowSolid.Location = New System.Drawing.Point(11, 111)
        Me.YellowSolid.Name = "YellowSolid"
        Me.YellowSolid.Size = New System.Drawing.Size(78, 20)
        Me.YellowSolid.TabIndex = 91
        Me.YellowSolid.Text = "Solid On"
        Me.YellowSolid.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 16)
        Me.Label5.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(129, 16)
        Me.Label5.TabIndex = 84
        Me.Label5.Text = "A: Number of Pulses"
        '
        'YellowD
        '
        Me.YellowD.Location = New System.Drawing.Point(145, 84)
        Me.YellowD.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.YellowD.Name = "YellowD"
        Me.YellowD.Size = New System.Drawing.Size(48, 22)
        Me.YellowD.TabIndex = 90
        Me.YellowD.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'YellowA
        '
        Me.YellowA.Location = New System.Drawing.Point(145, 16)
        Me.YellowA.Name = "YellowA"
        Me.YellowA.Size = New System.Drawing.Size(48, 22)
        Me.YellowA.TabIndex = 83
        Me.YellowA.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 84)
        Me.Label6.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(115, 16)
        Me.Label6.TabIndex = 89
        Me.Label6.Text = "D: Delay Between"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 37)
        Me.Label7.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 16)
        Me.Label7.TabIndex = 85
        Me.Label7.Text = "B: On Time"
        '
        'YellowC
        '
        Me.YellowC.Location = New System.Drawing.Point(145, 58)
        Me.YellowC.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.YellowC.Name = "YellowC"
        Me.YellowC.Size = New System.Drawing.Size(48, 22)
        Me.YellowC.TabIndex = 88
        Me.YellowC.Value = New Decimal(New Integer() {202, 0, 0, 0})
        '
        'YellowB
        '
        Me.YellowB.Location = New System.Drawing.Point(145, 37)
        Me.YellowB.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.YellowB.Name = "YellowB"
        Me.YellowB.Size = New System.Drawing.Size(48, 22)
        Me.YellowB.TabIndex = 86
        Me.YellowB.Value = New Decimal(New Integer() {202, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 58)
        Me.Label8.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 16)
        Me.Label8.TabIndex = 87
        Me.Label8.Text = "C: Off Time"
        '
        'RedBox
        '
        Me.RedBox.Controls.Add(Me.RedSolid)
        Me.RedBox.Controls.Add(Me.Label9)
        Me.RedBox.Controls.Add(Me.RedD)
        Me.RedBox.Controls.Add(Me.RedA)
        Me.RedBox.Controls.Add(Me.Label11)
        Me.RedBox.Controls.Add(Me.Label12)
        Me.RedBox.Controls.Add(Me.RedC)
        Me.RedBox.Controls.Add(Me.RedB)
        Me.RedBox.Controls.Add(Me.Label13)
        Me.RedBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RedBox.Location = New System.Drawing.Point(533, 242)
        Me.RedBox.Name = "RedBox"
        Me.RedBox.Size = New System.Drawing.Size(205, 134)
        Me.RedBox.TabIndex = 93
        Me.RedBox.TabStop = False
        Me.RedBox.Text = "Red"
        '
        'RedSolid
        '
        Me.RedSolid.AutoSize = True
        Me.RedSolid.Location = New System.Drawing.Point(11, 111)
        Me.RedSolid.Name = "RedSolid"
        Me.RedSolid.Size = New System.Drawing.Size(78, 20)
        Me.RedSolid.TabIndex = 91
        Me.RedSolid.Text = "Solid On"
        Me.RedSolid.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 16)
        Me.Label9.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(129, 16)
        Me.Label9.TabIndex = 84
        Me.Label9.Text = "A: Number of Pulses"
        '
        'RedD
        '
        Me.RedD.Location = New System.Drawing.Point(145, 84)
        Me.RedD.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.RedD.Name = "RedD"
        Me.RedD.Size = New System.Drawing.Size(48, 22)
        Me.RedD.TabIndex = 90
        Me.RedD.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'RedA
        '
        Me.RedA.Location = New System.Drawing.Point(145, 16)
        Me.RedA.Name = "RedA"
        Me.RedA.Size = New System.Drawing.Size(48, 22)
        Me.RedA.TabIndex = 83
        Me.RedA.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 84)
        Me.Label11.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 16)
        Me.Label11.TabIndex = 89
        Me.Label11.Text = "D: Delay Between"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 37)
        Me.Label12.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(74, 16)
        Me.Label12.TabIndex = 85
        Me.Label12.Text = "B: On Time"
        '
        'RedC
        '
        Me.RedC.Location = New System.Drawing.Point(145, 58)
        Me.RedC.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.RedC.Name = "RedC"
        Me.RedC.Size = New System.Drawing.Size(48, 22)
        Me.RedC.TabIndex = 88
        Me.RedC.Value = New Decimal(New Integer() {203, 0, 0, 0})
        '
        'RedB
        '
        Me.RedB.Location = New System.Drawing.Point(145, 37)
        Me.RedB.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.RedB.Name = "RedB"
        Me.RedB.Size = New System.Drawing.Size(48, 22)
        Me.RedB.TabIndex = 86
        Me.RedB.Value = New Decimal(New Integer() {203, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 58)
        Me.Label13.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(73, 16)
        Me.Label13.TabIndex = 87
        Me.Label13.Text = "C: Off Time"
        '
        'WhiteBox
        '
        Me.WhiteBox.Controls.Add(Me.WhiteSolid)
        Me.WhiteBox.Controls.Add(Me.Label14)
        Me.WhiteBox.Controls.Add(Me.WhiteD)
        Me.WhiteBox.Controls.Add(Me.WhiteA)
        Me.WhiteBox.Controls.Add(Me.Label15)
        Me.WhiteBox.Controls.Add(Me.Label16)
        Me.WhiteBox.Controls.Add(Me.WhiteC)
        Me.WhiteBox.Controls.Add(Me.WhiteB)
        Me.WhiteBox.Controls.Add(Me.Label17)
        Me.WhiteBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WhiteBox.Location = New System.Drawing.Point(744, 242)
        Me.WhiteBox.Name = "WhiteBox"
        Me.WhiteBox.Size = New System.Drawing.Size(205, 134)
        Me.WhiteBox.TabIndex = 94
        Me.WhiteBox.TabStop = False
        Me.WhiteBox.Text = "White"
        '
        'WhiteSolid
        '
        Me.WhiteSolid.AutoSize = True
        Me.WhiteSolid.Location = New System.Drawing.Point(11, 111)
        Me.WhiteSolid.Name = "WhiteSolid"
        Me.WhiteSolid.Size = New System.Drawing.Size(78, 20)
        Me.WhiteSolid.TabIndex = 91
        Me.WhiteSolid.Text = "Solid On"
        Me.WhiteSolid.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 16)
        Me.Label14.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(129, 16)
        Me.Label14.TabIndex = 84
        Me.Label14.Text = "A: Number of Pulses"
        '
        'WhiteD
        '
        Me.WhiteD.Location = New System.Drawing.Point(145, 84)
        Me.WhiteD.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.WhiteD.Name = "WhiteD"
        Me.WhiteD.Size = New System.Drawing.Size(48, 22)
        Me.WhiteD.TabIndex = 90
        Me.WhiteD.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'WhiteA
        '
        Me.WhiteA.Location = New System.Drawing.Point(145, 16)
        Me.WhiteA.Name = "WhiteA"
        Me.WhiteA.Size = New System.Drawing.Size(48, 22)
        Me.WhiteA.TabIndex = 83
        Me.WhiteA.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 84)
        Me.Label15.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(115, 16)
        Me.Label15.TabIndex = 89
        Me.Label15.Text = "D: Delay Between"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(8, 37)
        Me.Label16.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(74, 16)
        Me.Label16.TabIndex = 85
        Me.Label16.Text = "B: On Time"
        '
        'WhiteC
        '
        Me.WhiteC.Location = New System.Drawing.Point(145, 58)
        Me.WhiteC.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.WhiteC.Name = "WhiteC"
        Me.WhiteC.Size = New System.Drawing.Size(48, 22)
        Me.WhiteC.TabIndex = 88
        Me.WhiteC.Value = New Decimal(New Integer() {204, 0, 0, 0})
        '
        'WhiteB
        '
        Me.WhiteB.Location = New System.Drawing.Point(145, 37)
        Me.WhiteB.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.WhiteB.Name = "WhiteB"
        Me.WhiteB.Size = New System.Drawing.Size(48, 22)
        Me.WhiteB.TabIndex = 86
        Me.WhiteB.Value = New Decimal(New Integer() {204, 0, 0, 0})
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(8, 58)
        Me.Label17.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(73, 16)
        Me.Label17.TabIndex = 87
        Me.Label17.Text = "C: Off Time"
        '
        'GreenLight
        '
        Me.GreenLight.BackColor = System.Drawing.Color.Transparent
        Me.GreenLight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.GreenLight.ErrorImage = Nothing
        Me.GreenLight.InitialImage = Nothing
        Me.GreenLight.Location = New System.Drawing.Point(6, 19)
        Me.GreenLight.Name = "GreenLight"
        Me.GreenLight.Size = New System.Drawing.Size(100, 100)
        Me.GreenLight.TabIndex = 95
        Me.GreenLight.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(11, 385)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(838, 159)
        Me.PictureBox1.TabIndex = 82
        Me.PictureBox1.TabStop = False
        '
        'YellowLight
        '
        Me.YellowLight.BackColor = System.Drawing.Color.Transparent
        Me.YellowLight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.YellowLight.ErrorImage = Nothing
        Me.YellowLight.InitialImage = Nothing
        Me.YellowLight.Location = New System.Drawing.Point(112, 19)
        Me.YellowLight.Name = "YellowLight"
        Me.YellowLight.Size = New System.Drawing.Size(100, 100)
        Me.YellowLight.TabIndex = 96
        Me.YellowLight.TabStop = False
        '
        'RedLight
        '
        Me.RedLight.BackColor = System.Drawing.Color.Transparent
        Me.RedLight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.RedLight.ErrorImage = Nothing
        Me.RedLight.InitialImage = Nothing
        Me.RedLight.Location = New System.Drawing.Point(218, 19)
        Me.RedLight.Name = "RedLight"
        Me.RedLight.Size = New System.Drawing.Size(100, 100)
        Me.RedLight.TabIndex = 97
        Me.RedLight.TabStop = False
        '
        'WhiteLight
        '
        Me.WhiteLight.BackColor = System.Drawing.Color.Transparent
        Me.WhiteLight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.WhiteLight.ErrorImage = Nothing
        Me.WhiteLight.InitialImage = Nothing
        Me.WhiteLight.Location = New System.Drawing.Point(324, 19)
        Me.WhiteLight.Name = "WhiteLight"
        Me.WhiteLight.Size = New System.Drawing.Size(100, 100)
        Me.WhiteLight.TabIndex = 98
        Me.WhiteLight.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GreenLight)
        Me.GroupBox1.Controls.Add(Me.WhiteLight)
        Me.GroupBox1.Controls.Add(Me.YellowLight)
        Me.GroupBox1.Controls.Add(Me.RedLight)
        Me.GroupBox1.Location = New System.Drawing.Point(417, 17)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(432, 127)
        Me.GroupBox1.TabIndex = 99
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Lights"
        '
        'Aux4Selection
        '
        Me.Aux4Selection.FormattingEnabled = True
        Me.Aux4Selection.Location = New System.Drawing.Point(799, 199)
        Me.Aux4Selection.Name = "Aux4Selection"
        Me.Aux4Selection.Size = New System.Drawing.Size(198, 21)
        Me.Aux4Selection.TabIndex = 107
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(755, 202)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(37, 16)
        Me.Label22.TabIndex = 106
        Me.Label22.Text = "Aux4"
        '
        'Aux3Selection
        '
        Me.Aux3Selection.FormattingEnabled = True
        Me.Aux3Selection.Location = New System.Drawing.Point(549, 199)
        Me.Aux3Selection.Name = "Aux3Selection"
        Me.Aux3Selection.Size = New System.Drawing.Size(198, 21)
        Me.Aux3Selection.TabIndex = 105
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(505, 202)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(37, 16)
        Me.Label23.TabIndex = 104
        Me.Label23.Text = "Aux3"
        '
        'Aux2Selection
        '
        Me.Aux2Selection.FormattingEnabled = True
        Me.Aux2Selection.Location = New System.Drawing.Point(301, 199)
        Me.Aux2Selection.Name = "Aux2Selection"
        Me.Aux2Selection.Size = New System.Drawing.Size(198, 21)
        Me.Aux2Selection.TabIndex = 103
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(257, 202)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(37, 16)
        Me.Label24.TabIndex = 102
        Me.Label24.Text = "Aux2"
        '
        'Aux1Selection
        '
        Me.Aux1Selection.FormattingEnabled = True
        Me.Aux1Selection.Location = New System.Drawing.Point(54, 199)
        Me.Aux1Selection.Name = "Aux1Selection"
        Me.Aux1Selection.Size = New System.Drawing.Size(198, 21)
        Me.Aux1Selection.TabIndex = 101
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(10, 202)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(37, 16)
        Me.Label25.TabIndex = 100
        Me.Label25.Text = "Aux1"
        '
        'FlasherEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 556)
        Me.Controls.Add(Me.Aux4Selection)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Aux3Selection)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Aux2Selection)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Aux1Selection)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.WhiteBox)
        Me.Controls.Add(Me.RedBox)
        Me.Controls.Add(Me.YellowBox)
        Me.Controls.Add(Me.GreenBox)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ApplyBTN)
        Me.Controls.Add(Me.BatteryValue)
        Me.Controls.Add(Me.BatteryConfig)
        Me.Controls.Add(Me.CapsValue)
        Me.Controls.Add(Me.TimeoutLabel)
        Me.Controls.Add(Me.ResetTimeoutsBTN)
        Me.Controls.Add(Me.VersionValue)
        Me.Controls.Add(Me.IPAdd4)
        Me.Controls.Add(Me.IPAdd3)
        Me.Controls.Add(Me.IPAdd2)
        Me.Controls.Add(Me.IPAdd1)
        Me.Controls.Add(Me.MAC6)
        Me.Controls.Add(Me.MAC5)
        Me.Controls.Add(Me.MAC4)
        Me.Controls.Add(Me.MAC3)
        Me.Controls.Add(Me.MAC2)
        Me.Controls.Add(Me.MAC1)
        Me.Controls.Add(Me.CloseForm)
        Me.Controls.Add(Me.MACLabel)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.CapLabel)
        Me.Controls.Add(Me.BatteryLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.IPAddressLabel)
        Me.Name = "FlasherEditor"
        Me.Text = "Light Control Editor"
        CType(Me.GreenA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GreenB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GreenC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GreenD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GreenBox.ResumeLayout(False)
        Me.GreenBox.PerformLayout()
        Me.YellowBox.ResumeLayout(False)
        Me.YellowBox.PerformLayout()
        CType(Me.YellowD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.YellowA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.YellowC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.YellowB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RedBox.ResumeLayout(False)
        Me.RedBox.PerformLayout()
        CType(Me.RedD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WhiteBox.ResumeLayout(False)
        Me.WhiteBox.PerformLayout()
        CType(Me.WhiteD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WhiteA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WhiteC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WhiteB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GreenLight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.YellowLight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedLight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WhiteLight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ApplyBTN As Button
    Friend WithEvents BatteryValue As Label
    Friend WithEvents BatteryConfig As ComboBox
    Friend WithEvents CapsValue As Label
    Friend WithEvents TimeoutLabel As Label
    Friend WithEvents ResetTimeoutsBTN As Button
    Friend WithEvents VersionValue As TextBox
    Friend WithEvents IPAdd4 As TextBox
    Friend WithEvents IPAdd3 As TextBox
    Friend WithEvents IPAdd2 As TextBox
    Friend WithEvents IPAdd1 As TextBox
    Friend WithEvents MAC6 As TextBox
    Friend WithEvents MAC5 As TextBox
    Friend WithEvents MAC4 As TextBox
    Friend WithEvents MAC3 As TextBox
    Friend WithEvents MAC2 As TextBox
    Friend WithEvents MAC1 As TextBox
    Friend WithEvents CloseForm As Button
    Friend WithEvents MACLabel As Label
    Friend WithEvents label10 As Label
    Friend WithEvents CapLabel As Label
    Friend WithEvents BatteryLabel As Label
    Friend WithEvents VersionLabel As Label
    Friend WithEvents IPAddressLabel As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents GreenA As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents GreenB As NumericUpDown
    Friend WithEvents GreenC As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents GreenD As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents GreenBox As GroupBox
    Friend WithEvents GreenSolid As CheckBox
    Friend WithEvents YellowBox As GroupBox
    Friend WithEvents YellowSolid As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents YellowD As NumericUpDown
    Friend WithEvents YellowA As NumericUpDown
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents YellowC As NumericUpDown
    Friend WithEvents YellowB As NumericUpDown
    Friend WithEvents Label8 As Label
    Friend WithEvents RedBox As GroupBox
    Friend WithEvents RedSolid As CheckBox
    Friend WithEvents Label9 As Label
    Friend WithEvents RedD As NumericUpDown
    Friend WithEvents RedA As NumericUpDown
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents RedC As NumericUpDown
    Friend WithEvents RedB As NumericUpDown
    Friend WithEvents Label13 As Label
    Friend WithEvents WhiteBox As GroupBox
    Friend WithEvents WhiteSolid As CheckBox
    Friend WithEvents Label14 As Label
    Friend WithEvents WhiteD As NumericUpDown
    Friend WithEvents WhiteA As NumericUpDown
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents WhiteC As NumericUpDown
    Friend WithEvents WhiteB As NumericUpDown
    Friend WithEvents Label17 As Label
    Friend WithEvents GreenLight As PictureBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents YellowLight As PictureBox
    Friend WithEvents RedLight As PictureBox
    Friend WithEvents WhiteLight As PictureBox
    Friend WithEvents BackgroundWorker1 As ComponentModel.BackgroundWorker
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Aux4Selection As ComboBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Aux3Selection As ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Aux2Selection As ComboBox
    Friend WithEvents Label24 As Label
    Friend WithEvents Aux1Selection As ComboBox
    Friend WithEvents Label25 As Label
End Class
