<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisplayEditor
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
        Me.IPAddressLabel = New System.Windows.Forms.Label()
        Me.DisplayLabel = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.BatteryLabel = New System.Windows.Forms.Label()
        Me.CapLabel = New System.Windows.Forms.Label()
        Me.label10 = New System.Windows.Forms.Label()
        Me.BrightnessLabel = New System.Windows.Forms.Label()
        Me.MACLabel = New System.Windows.Forms.Label()
        Me.CloseForm = New System.Windows.Forms.Button()
        Me.MAC1 = New System.Windows.Forms.TextBox()
        Me.MAC2 = New System.Windows.Forms.TextBox()
        Me.MAC3 = New System.Windows.Forms.TextBox()
        Me.MAC4 = New System.Windows.Forms.TextBox()
        Me.MAC5 = New System.Windows.Forms.TextBox()
        Me.MAC6 = New System.Windows.Forms.TextBox()
        Me.IPAdd4 = New System.Windows.Forms.TextBox()
        Me.IPAdd3 = New System.Windows.Forms.TextBox()
        Me.IPAdd2 = New System.Windows.Forms.TextBox()
        Me.IPAdd1 = New System.Windows.Forms.TextBox()
        Me.VersionValue = New System.Windows.Forms.TextBox()
        Me.DisplayType = New System.Windows.Forms.ComboBox()
        Me.BrigtnessSetting = New System.Windows.Forms.ComboBox()
        Me.ResetTimeoutsBTN = New System.Windows.Forms.Button()
        Me.TimeoutLabel = New System.Windows.Forms.Label()
        Me.BrightValue = New System.Windows.Forms.Label()
        Me.BatteryConfig = New System.Windows.Forms.ComboBox()
        Me.BatteryValue = New System.Windows.Forms.Label()
        Me.ApplyBTN = New System.Windows.Forms.Button()
        Me.Caps = New System.Windows.Forms.ListBox()
        Me.SwapBox = New System.Windows.Forms.CheckBox()
        Me.Aux1Selection = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Aux2Selection = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Aux3Selection = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Aux4Selection = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'IPAddressLabel
        '
        Me.IPAddressLabel.AutoSize = True
        Me.IPAddressLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IPAddressLabel.Location = New System.Drawing.Point(11, 39)
        Me.IPAddressLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.IPAddressLabel.Name = "IPAddressLabel"
        Me.IPAddressLabel.Size = New System.Drawing.Size(74, 16)
        Me.IPAddressLabel.TabIndex = 0
        Me.IPAddressLabel.Text = "IP Address"
        '
        'DisplayLabel
        '
        Me.DisplayLabel.AutoSize = True
        Me.DisplayLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DisplayLabel.Location = New System.Drawing.Point(14, 282)
        Me.DisplayLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DisplayLabel.Name = "DisplayLabel"
        Me.DisplayLabel.Size = New System.Drawing.Size(72, 16)
        Me.DisplayLabel.TabIndex = 1
        Me.DisplayLabel.Text = "Displaying"
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionLabel.Location = New System.Drawing.Point(31, 69)
        Me.VersionLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(54, 16)
        Me.VersionLabel.TabIndex = 2
        Me.VersionLabel.Text = "Version"
        '
        'BatteryLabel
        '
        Me.BatteryLabel.AutoSize = True
        Me.BatteryLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BatteryLabel.Location = New System.Drawing.Point(35, 99)
        Me.BatteryLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.BatteryLabel.Name = "BatteryLabel"
        Me.BatteryLabel.Size = New System.Drawing.Size(50, 16)
        Me.BatteryLabel.TabIndex = 3
        Me.BatteryLabel.Text = "Battery"
        '
        'CapLabel
        '
        Me.CapLabel.AutoSize = True
        Me.CapLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CapLabel.Location = New System.Drawing.Point(6, 129)
        Me.CapLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CapLabel.Name = "CapLabel"
        Me.CapLabel.Size = New System.Drawing.Size(79, 16)
        Me.CapLabel.TabIndex = 4
        Me.CapLabel.Text = "Capabilities"
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label10.Location = New System.Drawing.Point(21, 222)
        Me.label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(64, 16)
        Me.label10.TabIndex = 5
        Me.label10.Text = "Timeouts"
        '
        'BrightnessLabel
        '
        Me.BrightnessLabel.AutoSize = True
        Me.BrightnessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrightnessLabel.Location = New System.Drawing.Point(14, 252)
        Me.BrightnessLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.BrightnessLabel.Name = "BrightnessLabel"
        Me.BrightnessLabel.Size = New System.Drawing.Size(71, 16)
        Me.BrightnessLabel.TabIndex = 6
        Me.BrightnessLabel.Text = "Brightness"
        '
        'MACLabel
        '
        Me.MACLabel.AutoSize = True
        Me.MACLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MACLabel.Location = New System.Drawing.Point(48, 9)
        Me.MACLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MACLabel.Name = "MACLabel"
        Me.MACLabel.Size = New System.Drawing.Size(37, 16)
        Me.MACLabel.TabIndex = 7
        Me.MACLabel.Text = "MAC"
        '
        'CloseForm
        '
        Me.CloseForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseForm.Location = New System.Drawing.Point(299, 369)
        Me.CloseForm.Margin = New System.Windows.Forms.Padding(4)
        Me.CloseForm.Name = "CloseForm"
        Me.CloseForm.Size = New System.Drawing.Size(93, 58)
        Me.CloseForm.TabIndex = 25
        Me.CloseForm.Text = "Exit"
        Me.CloseForm.UseVisualStyleBackColor = True
        '
        'MAC1
        '
        Me.MAC1.Location = New System.Drawing.Point(92, 6)
        Me.MAC1.Name = "MAC1"
        Me.MAC1.ReadOnly = True
        Me.MAC1.Size = New System.Drawing.Size(45, 22)
        Me.MAC1.TabIndex = 9
        Me.MAC1.Text = "0xDE"
        '
        'MAC2
        '
        Me.MAC2.Location = New System.Drawing.Point(143, 6)
        Me.MAC2.Name = "MAC2"
        Me.MAC2.ReadOnly = True
        Me.MAC2.Size = New System.Drawing.Size(45, 22)
        Me.MAC2.TabIndex = 10
        Me.MAC2.Text = "0xDE"
        '
        'MAC3
        '
        Me.MAC3.Location = New System.Drawing.Point(194, 6)
        Me.MAC3.MaxLength = 2
        Me.MAC3.Name = "MAC3"
        Me.MAC3.Size = New System.Drawing.Size(45, 22)
        Me.MAC3.TabIndex = 11
        Me.MAC3.Text = "0xDE"
        '
        'MAC4
        '
        Me.MAC4.Location = New System.Drawing.Point(245, 6)
        Me.MAC4.MaxLength = 2
        Me.MAC4.Name = "MAC4"
        Me.MAC4.Size = New System.Drawing.Size(45, 22)
        Me.MAC4.TabIndex = 12
        Me.MAC4.Text = "0xDE"
        '
        'MAC5
        '
        Me.MAC5.Location = New System.Drawing.Point(296, 6)
        Me.MAC5.MaxLength = 2
        Me.MAC5.Name = "MAC5"
        Me.MAC5.Size = New System.Drawing.Size(45, 22)
        Me.MAC5.TabIndex = 13
        Me.MAC5.Text = "0xDE"
        '
        'MAC6
        '
        Me.MAC6.Location = New System.Drawing.Point(347, 6)
        Me.MAC6.MaxLength = 2
        Me.MAC6.Name = "MAC6"
        Me.MAC6.Size = New System.Drawing.Size(45, 22)
        Me.MAC6.TabIndex = 14
        Me.MAC6.Text = "0xDE"
        '
        'IPAdd4
        '
        Me.IPAdd4.Location = New System.Drawing.Point(245, 36)
        Me.IPAdd4.MaxLength = 3
        Me.IPAdd4.Name = "IPAdd4"
        Me.IPAdd4.Size = New System.Drawing.Size(45, 22)
        Me.IPAdd4.TabIndex = 18
        Me.IPAdd4.Text = "0xDE"
        '
        'IPAdd3
        '
        Me.IPAdd3.Location = New System.Drawing.Point(194, 36)
        Me.IPAdd3.MaxLength = 3
        Me.IPAdd3.Name = "IPAdd3"
        Me.IPAdd3.Size = New System.Drawing.Size(45, 22)
        Me.IPAdd3.TabIndex = 17
        Me.IPAdd3.Text = "0xDE"
        '
        'IPAdd2
        '
        Me.IPAdd2.Location = New System.Drawing.Point(143, 36)
        Me.IPAdd2.MaxLength = 3
        Me.IPAdd2.Name = "IPAdd2"
        Me.IPAdd2.Size = New System.Drawing.Size(45, 22)
        Me.IPAdd2.TabIndex = 16
        Me.IPAdd2.Text = "0xDE"
        '
        'IPAdd1
        '
        Me.IPAdd1.Location = New System.Drawing.Point(92, 36)
        Me.IPAdd1.MaxLength = 3
        Me.IPAdd1.Name = "IPAdd1"
        Me.IPAdd1.Size = New System.Drawing.Size(45, 22)
        Me.IPAdd1.TabIndex = 15
        Me.IPAdd1.Text = "0xDE"
        '
        'VersionValue
        '
        Me.VersionValue.Location = New System.Drawing.Point(92, 66)
        Me.VersionValue.Name = "VersionValue"
        Me.VersionValue.Size = New System.Drawing.Size(96, 22)
        Me.VersionValue.TabIndex = 19
        Me.VersionValue.Text = "0xDE"
        '
        'DisplayType
        '
        Me.DisplayType.FormattingEnabled = True
        Me.DisplayType.Location = New System.Drawing.Point(92, 279)
        Me.DisplayType.Name = "DisplayType"
        Me.DisplayType.Size = New System.Drawing.Size(198, 24)
        Me.DisplayType.TabIndex = 23
        '
        'BrigtnessSetting
        '
        Me.BrigtnessSetting.FormattingEnabled = True
        Me.BrigtnessSetting.Items.AddRange(New Object() {"None", "2 Levels", "PWM"})
        Me.BrigtnessSetting.Location = New System.Drawing.Point(92, 249)
        Me.BrigtnessSetting.Name = "BrigtnessSetting"
        Me.BrigtnessSetting.Size = New System.Drawing.Size(121, 24)
        Me.BrigtnessSetting.TabIndex = 22
        '
        'ResetTimeoutsBTN
        '
        Me.ResetTimeoutsBTN.Location = New System.Drawing.Point(92, 219)
        Me.ResetTimeoutsBTN.Name = "ResetTimeoutsBTN"
        Me.ResetTimeoutsBTN.Size = New System.Drawing.Size(121, 23)
        Me.ResetTimeoutsBTN.TabIndex = 21
        Me.ResetTimeoutsBTN.Text = "Reset"
        Me.ResetTimeoutsBTN.UseVisualStyleBackColor = True
        '
        'TimeoutLabel
        '
        Me.TimeoutLabel.AutoSize = True
        Me.TimeoutLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimeoutLabel.Location = New System.Drawing.Point(220, 222)
        Me.TimeoutLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.TimeoutLabel.Name = "TimeoutLabel"
        Me.TimeoutLabel.Size = New System.Drawing.Size(64, 16)
        Me.TimeoutLabel.TabIndex = 24
        Me.TimeoutLabel.Text = "Timeouts"
        '
        'BrightValue
        '
        Me.BrightValue.AutoSize = True
        Me.BrightValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrightValue.Location = New System.Drawing.Point(220, 252)
        Me.BrightValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.BrightValue.Name = "BrightValue"
        Me.BrightValue.Size = New System.Drawing.Size(71, 16)
        Me.BrightValue.TabIndex = 25
        Me.BrightValue.Text = "Brightness"
        '
        'BatteryConfig
        '
        Me.BatteryConfig.FormattingEnabled = True
        Me.BatteryConfig.Items.AddRange(New Object() {"Mains", "5V", "12V", "24V"})
        Me.BatteryConfig.Location = New System.Drawing.Point(92, 96)
        Me.BatteryConfig.Name = "BatteryConfig"
        Me.BatteryConfig.Size = New System.Drawing.Size(121, 24)
        Me.BatteryConfig.TabIndex = 20
        '
        'BatteryValue
        '
        Me.BatteryValue.AutoSize = True
        Me.BatteryValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BatteryValue.Location = New System.Drawing.Point(220, 99)
        Me.BatteryValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.BatteryValue.Name = "BatteryValue"
        Me.BatteryValue.Size = New System.Drawing.Size(50, 16)
        Me.BatteryValue.TabIndex = 28
        Me.BatteryValue.Text = "Battery"
        '
        'ApplyBTN
        '
        Me.ApplyBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplyBTN.Location = New System.Drawing.Point(299, 304)
        Me.ApplyBTN.Margin = New System.Windows.Forms.Padding(4)
        Me.ApplyBTN.Name = "ApplyBTN"
        Me.ApplyBTN.Size = New System.Drawing.Size(93, 58)
        Me.ApplyBTN.TabIndex = 24
        Me.ApplyBTN.Text = "Apply"
        Me.ApplyBTN.UseVisualStyleBackColor = True
        '
        'Caps
        '
        Me.Caps.FormattingEnabled = True
        Me.Caps.ItemHeight = 16
        Me.Caps.Location = New System.Drawing.Point(92, 129)
        Me.Caps.Name = "Caps"
        Me.Caps.Size = New System.Drawing.Size(199, 84)
        Me.Caps.TabIndex = 29
        '
        'SwapBox
        '
        Me.SwapBox.AutoSize = True
        Me.SwapBox.Location = New System.Drawing.Point(221, 68)
        Me.SwapBox.Name = "SwapBox"
        Me.SwapBox.Size = New System.Drawing.Size(168, 20)
        Me.SwapBox.TabIndex = 30
        Me.SwapBox.Text = "Swap 1,10 with 100,1000"
        Me.SwapBox.UseVisualStyleBackColor = True
        '
        'Aux1Selection
        '
        Me.Aux1Selection.FormattingEnabled = True
        Me.Aux1Selection.Location = New System.Drawing.Point(92, 309)
        Me.Aux1Selection.Name = "Aux1Selection"
        Me.Aux1Selection.Size = New System.Drawing.Size(198, 24)
        Me.Aux1Selection.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(48, 312)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 16)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Aux1"
        '
        'Aux2Selection
        '
        Me.Aux2Selection.FormattingEnabled = True
        Me.Aux2Selection.Location = New System.Drawing.Point(92, 339)
        Me.Aux2Selection.Name = "Aux2Selection"
        Me.Aux2Selection.Size = New System.Drawing.Size(198, 24)
        Me.Aux2Selection.TabIndex = 34
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(48, 342)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 16)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Aux2"
        '
        'Aux3Selection
        '
        Me.Aux3Selection.FormattingEnabled = True
        Me.Aux3Selection.Location = New System.Drawing.Point(92, 369)
        Me.Aux3Selection.Name = "Aux3Selection"
        Me.Aux3Selection.Size = New System.Drawing.Size(198, 24)
        Me.Aux3Selection.TabIndex = 36
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(48, 372)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 16)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Aux3"
        '
        'Aux4Selection
        '
        Me.Aux4Selection.FormattingEnabled = True
        Me.Aux4Selection.Location = New System.Drawing.Point(92, 399)
        Me.Aux4Selection.Name = "Aux4Selection"
        Me.Aux4Selection.Size = New System.Drawing.Size(198, 24)
        Me.Aux4Selection.TabIndex = 38
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(48, 402)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 16)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Aux4"
        '
        'DisplayEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(401, 430)
        Me.Controls.Add(Me.Aux4Selection)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Aux3Selection)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Aux2Selection)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Aux1Selection)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SwapBox)
        Me.Controls.Add(Me.Caps)
        Me.Controls.Add(Me.ApplyBTN)
        Me.Controls.Add(Me.BatteryValue)
        Me.Controls.Add(Me.BatteryConfig)
        Me.Controls.Add(Me.BrightValue)
        Me.Controls.Add(Me.TimeoutLabel)
        Me.Controls.Add(Me.ResetTimeoutsBTN)
        Me.Controls.Add(Me.BrigtnessSetting)
        Me.Controls.Add(Me.DisplayType)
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
        Me.Controls.Add(Me.BrightnessLabel)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.CapLabel)
        Me.Controls.Add(Me.BatteryLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.DisplayLabel)
        Me.Controls.Add(Me.IPAddressLabel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "DisplayEditor"
        Me.Text = "Display Editor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents IPAddressLabel As Label
    Friend WithEvents DisplayLabel As Label
    Friend WithEvents VersionLabel As Label
    Friend WithEvents BatteryLabel As Label
    Friend WithEvents CapLabel As Label
    Friend WithEvents label10 As Label
    Friend WithEvents BrightnessLabel As Label
    Friend WithEvents MACLabel As Label
    Friend WithEvents CloseForm As Button
    Friend WithEvents MAC1 As TextBox
    Friend WithEvents MAC2 As TextBox
    Friend WithEvents MAC3 As TextBox
    Friend WithEvents MAC4 As TextBox
    Friend WithEvents MAC5 As TextBox
    Friend WithEvents MAC6 As TextBox
    Friend WithEvents IPAdd4 As TextBox
    Friend WithEvents IPAdd3 As TextBox
    Friend WithEvents IPAdd2 As TextBox
    Friend WithEvents IPAdd1 As TextBox
    Friend WithEvents VersionValue As TextBox
    Friend WithEvents DisplayType As ComboBox
    Friend WithEvents BrigtnessSetting As ComboBox
    Friend WithEvents ResetTimeoutsBTN As Button
    Friend WithEvents TimeoutLabel As Label
    Friend WithEvents BrightValue As Label
    Friend WithEvents BatteryConfig As ComboBox
    Friend WithEvents BatteryValue As Label
    Friend WithEvents ApplyBTN As Button
    Friend WithEvents Caps As ListBox
    Friend WithEvents SwapBox As CheckBox
    Friend WithEvents Aux1Selection As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Aux2Selection As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Aux3Selection As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Aux4Selection As ComboBox
    Friend WithEvents Label4 As Label
End Class
