<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Display_Settings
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
        Me.BatteryLowCombo = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BatteryMedCombo = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BatteryHighCombo = New System.Windows.Forms.ComboBox()
        Me.BatteryLowPercentage = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BatteryHighPercentage = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BatteryType1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BatteryType2 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BatteryType4 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.BatteryType3 = New System.Windows.Forms.TextBox()
        Me.SaveAndExitBTN = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.MCCombo = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.BrightCombo = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.SetBTN3 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.SetBTN2 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.SetBTN1 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.BlankCombo = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.MaxPositions = New System.Windows.Forms.NumericUpDown()
        CType(Me.MaxPositions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BatteryLowCombo
        '
        Me.BatteryLowCombo.FormattingEnabled = True
        Me.BatteryLowCombo.Location = New System.Drawing.Point(13, 83)
        Me.BatteryLowCombo.Margin = New System.Windows.Forms.Padding(4)
        Me.BatteryLowCombo.Name = "BatteryLowCombo"
        Me.BatteryLowCombo.Size = New System.Drawing.Size(109, 24)
        Me.BatteryLowCombo.Sorted = True
        Me.BatteryLowCombo.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Low Battery"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 225)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Med Battery"
        '
        'BatteryMedCombo
        '
        Me.BatteryMedCombo.FormattingEnabled = True
        Me.BatteryMedCombo.Location = New System.Drawing.Point(13, 245)
        Me.BatteryMedCombo.Margin = New System.Windows.Forms.Padding(4)
        Me.BatteryMedCombo.Name = "BatteryMedCombo"
        Me.BatteryMedCombo.Size = New System.Drawing.Size(109, 24)
        Me.BatteryMedCombo.Sorted = True
        Me.BatteryMedCombo.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 171)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "High Battery"
        '
        'BatteryHighCombo
        '
        Me.BatteryHighCombo.FormattingEnabled = True
        Me.BatteryHighCombo.Location = New System.Drawing.Point(13, 191)
        Me.BatteryHighCombo.Margin = New System.Windows.Forms.Padding(4)
        Me.BatteryHighCombo.Name = "BatteryHighCombo"
        Me.BatteryHighCombo.Size = New System.Drawing.Size(109, 24)
        Me.BatteryHighCombo.Sorted = True
        Me.BatteryHighCombo.TabIndex = 2
        '
        'BatteryLowPercentage
        '
        Me.BatteryLowPercentage.Location = New System.Drawing.Point(144, 245)
        Me.BatteryLowPercentage.Name = "BatteryLowPercentage"
        Me.BatteryLowPercentage.Size = New System.Drawing.Size(100, 22)
        Me.BatteryLowPercentage.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(141, 225)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Low Battery %"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(141, 280)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "High Battery %"
        '
        'BatteryHighPercentage
        '
        Me.BatteryHighPercentage.Location = New System.Drawing.Point(144, 299)
        Me.BatteryHighPercentage.Name = "BatteryHighPercentage"
        Me.BatteryHighPercentage.Size = New System.Drawing.Size(100, 22)
        Me.BatteryHighPercentage.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(141, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Battery Type 1"
        '
        'BatteryType1
        '
        Me.BatteryType1.Location = New System.Drawing.Point(144, 29)
        Me.BatteryType1.Name = "BatteryType1"
        Me.BatteryType1.Size = New System.Drawing.Size(100, 22)
        Me.BatteryType1.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(145, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 16)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Battery Type 2"
        '
        'BatteryType2
        '
        Me.BatteryType2.Location = New System.Drawing.Point(144, 83)
        Me.BatteryType2.Name = "BatteryType2"
        Me.BatteryType2.Size = New System.Drawing.Size(100, 22)
        Me.BatteryType2.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(145, 172)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 16)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Battery Type 4"
        '
        'BatteryType4
        '
        Me.BatteryType4.Location = New System.Drawing.Point(144, 191)
        Me.BatteryType4.Name = "BatteryType4"
        Me.BatteryType4.Size = New System.Drawing.Size(100, 22)
        Me.BatteryType4.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(145, 118)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 16)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Battery Type 3"
        '
        'BatteryType3
        '
        Me.BatteryType3.Location = New System.Drawing.Point(144, 137)
        Me.BatteryType3.Name = "BatteryType3"
        Me.BatteryType3.Size = New System.Drawing.Size(100, 22)
        Me.BatteryType3.TabIndex = 8
        '
        'SaveAndExitBTN
        '
        Me.SaveAndExitBTN.Location = New System.Drawing.Point(264, 298)
        Me.SaveAndExitBTN.Name = "SaveAndExitBTN"
        Me.SaveAndExitBTN.Size = New System.Drawing.Size(100, 23)
        Me.SaveAndExitBTN.TabIndex = 14
        Me.SaveAndExitBTN.Text = "Save And Exit"
        Me.SaveAndExitBTN.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 281)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 16)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Manual Controller"
        '
        'MCCombo
        '
        Me.MCCombo.FormattingEnabled = True
        Me.MCCombo.Location = New System.Drawing.Point(13, 299)
        Me.MCCombo.Margin = New System.Windows.Forms.Padding(4)
        Me.MCCombo.Name = "MCCombo"
        Me.MCCombo.Size = New System.Drawing.Size(109, 24)
        Me.MCCombo.Sorted = True
        Me.MCCombo.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(10, 117)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(102, 16)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "High Brightness"
        '
        'BrightCombo
        '
        Me.BrightCombo.FormattingEnabled = True
        Me.BrightCombo.Location = New System.Drawing.Point(13, 137)
        Me.BrightCombo.Margin = New System.Windows.Forms.Padding(4)
        Me.BrightCombo.Name = "BrightCombo"
        Me.BrightCombo.Size = New System.Drawing.Size(109, 24)
        Me.BrightCombo.Sorted = True
        Me.BrightCombo.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(265, 118)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(78, 16)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "Set Button 3"
        '
        'SetBTN3
        '
        Me.SetBTN3.Location = New System.Drawing.Point(264, 137)
        Me.SetBTN3.Name = "SetBTN3"
        Me.SetBTN3.Size = New System.Drawing.Size(100, 22)
        Me.SetBTN3.TabIndex = 13
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(265, 64)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 16)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "Set Button 2"
        '
        'SetBTN2
        '
        Me.SetBTN2.Location = New System.Drawing.Point(264, 83)
        Me.SetBTN2.Name = "SetBTN2"
        Me.SetBTN2.Size = New System.Drawing.Size(100, 22)
        Me.SetBTN2.TabIndex = 12
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(265, 10)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(78, 16)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Set Button 1"
        '
        'SetBTN1
        '
        Me.SetBTN1.Location = New System.Drawing.Point(264, 29)
        Me.SetBTN1.Name = "SetBTN1"
        Me.SetBTN1.Size = New System.Drawing.Size(100, 22)
        Me.SetBTN1.TabIndex = 11
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(42, 16)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Blank"
        '
        'BlankCombo
        '
        Me.BlankCombo.FormattingEnabled = True
        Me.BlankCombo.Location = New System.Drawing.Point(13, 29)
        Me.BlankCombo.Margin = New System.Windows.Forms.Padding(4)
        Me.BlankCombo.Name = "BlankCombo"
        Me.BlankCombo.Size = New System.Drawing.Size(109, 24)
        Me.BlankCombo.Sorted = True
        Me.BlankCombo.TabIndex = 29
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(265, 172)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(91, 16)
        Me.Label16.TabIndex = 32
        Me.Label16.Text = "Max Positions"
        '
        'MaxPositions
        '
        Me.MaxPositions.Location = New System.Drawing.Point(264, 191)
        Me.MaxPositions.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.MaxPositions.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.MaxPositions.Name = "MaxPositions"
        Me.MaxPositions.Size = New System.Drawing.Size(100, 22)
        Me.MaxPositions.TabIndex = 33
        Me.MaxPositions.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Display_Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(376, 330)
        Me.Controls.Add(Me.MaxPositions)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.BlankCombo)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.SetBTN3)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.SetBTN2)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.SetBTN1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.BrightCombo)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.MCCombo)
        Me.Controls.Add(Me.SaveAndExitBTN)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.BatteryType4)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.BatteryType3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BatteryType2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.BatteryType1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BatteryHighPercentage)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.BatteryLowPercentage)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BatteryHighCombo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BatteryMedCombo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BatteryLowCombo)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Display_Settings"
        Me.Text = "Display Settings"
        CType(Me.MaxPositions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BatteryLowCombo As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents BatteryMedCombo As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents BatteryHighCombo As ComboBox
    Friend WithEvents BatteryLowPercentage As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents BatteryHighPercentage As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents BatteryType1 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents BatteryType2 As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents BatteryType4 As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents BatteryType3 As TextBox
    Friend WithEvents SaveAndExitBTN As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents MCCombo As ComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents BrightCombo As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents SetBTN3 As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents SetBTN2 As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents SetBTN1 As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents BlankCombo As ComboBox
    Friend WithEvents Label16 As Label
    Friend WithEvents MaxPositions As NumericUpDown
End Class
