<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManualControllerEditor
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
        Me.SuspendLayout()
        '
        'ApplyBTN
        '
        Me.ApplyBTN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplyBTN.Location = New System.Drawing.Point(309, 59)
        Me.ApplyBTN.Margin = New System.Windows.Forms.Padding(5)
        Me.ApplyBTN.Name = "ApplyBTN"
        Me.ApplyBTN.Size = New System.Drawing.Size(93, 58)
        Me.ApplyBTN.TabIndex = 14
        Me.ApplyBTN.Text = "Apply"
        Me.ApplyBTN.UseVisualStyleBackColor = True
        '
        'BatteryValue
        '
        Me.BatteryValue.AutoSize = True
        Me.BatteryValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BatteryValue.Location = New System.Drawing.Point(220, 99)
        Me.BatteryValue.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.BatteryValue.Name = "BatteryValue"
        Me.BatteryValue.Size = New System.Drawing.Size(50, 16)
        Me.BatteryValue.TabIndex = 57
        Me.BatteryValue.Text = "Battery"
        '
        'BatteryConfig
        '
        Me.BatteryConfig.FormattingEnabled = True
        Me.BatteryConfig.Items.AddRange(New Object() {"Mains", "5V", "12V", "24V"})
        Me.BatteryConfig.Location = New System.Drawing.Point(92, 96)
        Me.BatteryConfig.Margin = New System.Windows.Forms.Padding(4)
        Me.BatteryConfig.Name = "BatteryConfig"
        Me.BatteryConfig.Size = New System.Drawing.Size(121, 24)
        Me.BatteryConfig.TabIndex = 12
        '
        'CapsValue
        '
        Me.CapsValue.AutoSize = True
        Me.CapsValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CapsValue.Location = New System.Drawing.Point(93, 129)
        Me.CapsValue.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.CapsValue.Name = "CapsValue"
        Me.CapsValue.Size = New System.Drawing.Size(40, 16)
        Me.CapsValue.TabIndex = 55
        Me.CapsValue.Text = "Caps"
        '
        'TimeoutLabel
        '
        Me.TimeoutLabel.AutoSize = True
        Me.TimeoutLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimeoutLabel.Location = New System.Drawing.Point(220, 159)
        Me.TimeoutLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.TimeoutLabel.Name = "TimeoutLabel"
        Me.TimeoutLabel.Size = New System.Drawing.Size(64, 16)
        Me.TimeoutLabel.TabIndex = 53
        Me.TimeoutLabel.Text = "Timeouts"
        '
        'ResetTimeoutsBTN
        '
        Me.ResetTimeoutsBTN.Location = New System.Drawing.Point(92, 156)
        Me.ResetTimeoutsBTN.Margin = New System.Windows.Forms.Padding(4)
        Me.ResetTimeoutsBTN.Name = "ResetTimeoutsBTN"
        Me.ResetTimeoutsBTN.Size = New System.Drawing.Size(121, 23)
        Me.ResetTimeoutsBTN.TabIndex = 13
        Me.ResetTimeoutsBTN.Text = "Reset"
        Me.ResetTimeoutsBTN.UseVisualStyleBackColor = True
        '
        'VersionValue
        '
        Me.VersionValue.Location = New System.Drawing.Point(92, 66)
        Me.VersionValue.Margin = New System.Windows.Forms.Padding(4)
        Me.VersionValue.Name = "VersionValue"
        Me.VersionValue.Size = New System.Drawing.Size(96, 22)
        Me.VersionValue.TabIndex = 11
        Me.VersionValue.Text = "0xDE"
        '
        'IPAdd4
        '
        Me.IPAdd4.Location = New System.Drawing.Point(251, 36)
        Me.IPAdd4.Margin = New System.Windows.Forms.Padding(4)
        Me.IPAdd4.MaxLength = 3
        Me.IPAdd4.Name = "IPAdd4"
        Me.IPAdd4.Size = New System.Drawing.Size(45, 22)
        Me.IPAdd4.TabIndex = 10
        Me.IPAdd4.Text = "0xDE"
        '
        'IPAdd3
        '
        Me.IPAdd3.Location = New System.Drawing.Point(198, 36)
        Me.IPAdd3.Margin = New System.Windows.Forms.Padding(4)
        Me.IPAdd3.MaxLength = 3
        Me.IPAdd3.Name = "IPAdd3"
        Me.IPAdd3.Size = New System.Drawing.Size(45, 22)
        Me.IPAdd3.TabIndex = 9
        Me.IPAdd3.Text = "0xDE"
        '
        'IPAdd2
        '
        Me.IPAdd2.Location = New System.Drawing.Point(145, 36)
        Me.IPAdd2.Margin = New System.Windows.Forms.Padding(4)
        Me.IPAdd2.MaxLength = 3
        Me.IPAdd2.Name = "IPAdd2"
        Me.IPAdd2.Size = New System.Drawing.Size(45, 22)
        Me.IPAdd2.TabIndex = 8
        Me.IPAdd2.Text = "0xDE"
        '
        'IPAdd1
        '
        Me.IPAdd1.Location = New System.Drawing.Point(92, 36)
        Me.IPAdd1.Margin = New System.Windows.Forms.Padding(4)
        Me.IPAdd1.MaxLength = 3
        Me.IPAdd1.Name = "IPAdd1"
        Me.IPAdd1.Size = New System.Drawing.Size(45, 22)
        Me.IPAdd1.TabIndex = 7
        Me.IPAdd1.Text = "0xDE"
        '
        'MAC6
        '
        Me.MAC6.Location = New System.Drawing.Point(357, 7)
        Me.MAC6.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC6.MaxLength = 2
        Me.MAC6.Name = "MAC6"
        Me.MAC6.Size = New System.Drawing.Size(45, 22)
        Me.MAC6.TabIndex = 6
        Me.MAC6.Text = "0xDE"
        '
        'MAC5
        '
        Me.MAC5.Location = New System.Drawing.Point(304, 7)
        Me.MAC5.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC5.MaxLength = 2
        Me.MAC5.Name = "MAC5"
        Me.MAC5.Size = New System.Drawing.Size(45, 22)
        Me.MAC5.TabIndex = 5
        Me.MAC5.Text = "0xDE"
        '
        'MAC4
        '
        Me.MAC4.Location = New System.Drawing.Point(251, 7)
        Me.MAC4.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC4.MaxLength = 2
        Me.MAC4.Name = "MAC4"
        Me.MAC4.Size = New System.Drawing.Size(45, 22)
        Me.MAC4.TabIndex = 4
        Me.MAC4.Text = "0xDE"
        '
        'MAC3
        '
        Me.MAC3.Location = New System.Drawing.Point(198, 6)
        Me.MAC3.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC3.MaxLength = 2
        Me.MAC3.Name = "MAC3"
        Me.MAC3.Size = New System.Drawing.Size(45, 22)
        Me.MAC3.TabIndex = 3
        Me.MAC3.Text = "0xDE"
        '
        'MAC2
        '
        Me.MAC2.Location = New System.Drawing.Point(145, 6)
        Me.MAC2.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC2.Name = "MAC2"
        Me.MAC2.ReadOnly = True
        Me.MAC2.Size = New System.Drawing.Size(45, 22)
        Me.MAC2.TabIndex = 2
        Me.MAC2.Text = "0xDE"
        '
        'MAC1
        '
        Me.MAC1.Location = New System.Drawing.Point(92, 6)
        Me.MAC1.Margin = New System.Windows.Forms.Padding(4)
        Me.MAC1.Name = "MAC1"
        Me.MAC1.ReadOnly = True
        Me.MAC1.Size = New System.Drawing.Size(45, 22)
        Me.MAC1.TabIndex = 1
        Me.MAC1.Text = "0xDE"
        '
        'CloseForm
        '
        Me.CloseForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseForm.Location = New System.Drawing.Point(309, 121)
        Me.CloseForm.Margin = New System.Windows.Forms.Padding(5)
        Me.CloseForm.Name = "CloseForm"
        Me.CloseForm.Size = New System.Drawing.Size(93, 58)
        Me.CloseForm.TabIndex = 15
        Me.CloseForm.Text = "Exit"
        Me.CloseForm.UseVisualStyleBackColor = True
        '
        'MACLabel
        '
        Me.MACLabel.AutoSize = True
        Me.MACLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MACLabel.Location = New System.Drawing.Point(48, 9)
        Me.MACLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.MACLabel.Name = "MACLabel"
        Me.MACLabel.Size = New System.Drawing.Size(37, 16)
        Me.MACLabel.TabIndex = 37
        Me.MACLabel.Text = "MAC"
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label10.Location = New System.Drawing.Point(21, 159)
        Me.label10.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(64, 16)
        Me.label10.TabIndex = 35
        Me.label10.Text = "Timeouts"
        '
        'CapLabel
        '
        Me.CapLabel.AutoSize = True
        Me.CapLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CapLabel.Location = New System.Drawing.Point(6, 129)
        Me.CapLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.CapLabel.Name = "CapLabel"
        Me.CapLabel.Size = New System.Drawing.Size(79, 16)
        Me.CapLabel.TabIndex = 34
        Me.CapLabel.Text = "Capabilities"
        '
        'BatteryLabel
        '
        Me.BatteryLabel.AutoSize = True
        Me.BatteryLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BatteryLabel.Location = New System.Drawing.Point(35, 99)
        Me.BatteryLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.BatteryLabel.Name = "BatteryLabel"
        Me.BatteryLabel.Size = New System.Drawing.Size(50, 16)
        Me.BatteryLabel.TabIndex = 33
        Me.BatteryLabel.Text = "Battery"
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionLabel.Location = New System.Drawing.Point(31, 69)
        Me.VersionLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(54, 16)
        Me.VersionLabel.TabIndex = 32
        Me.VersionLabel.Text = "Version"
        '
        'IPAddressLabel
        '
        Me.IPAddressLabel.AutoSize = True
        Me.IPAddressLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IPAddressLabel.Location = New System.Drawing.Point(11, 39)
        Me.IPAddressLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.IPAddressLabel.Name = "IPAddressLabel"
        Me.IPAddressLabel.Size = New System.Drawing.Size(74, 16)
        Me.IPAddressLabel.TabIndex = 30
        Me.IPAddressLabel.Text = "IP Address"
        '
        'ManualControllerEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(411, 185)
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
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "ManualControllerEditor"
        Me.Text = "Manual Controller Editor"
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
End Class
