<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegInput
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
        Me.Accept = New System.Windows.Forms.Button()
        Me.KeyCodeTB = New System.Windows.Forms.TextBox()
        Me.VersionNumberTB = New System.Windows.Forms.TextBox()
        Me.SerialNumberTB = New System.Windows.Forms.TextBox()
        Me.UsernameTB = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SerialCopy = New System.Windows.Forms.Button()
        Me.LicenseeCopy = New System.Windows.Forms.Button()
        Me.KeyCodePaste = New System.Windows.Forms.Button()
        Me.VersionCopy = New System.Windows.Forms.Button()
        Me.DeleteReg = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.LoadFileBTN = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'Accept
        '
        Me.Accept.Location = New System.Drawing.Point(9, 270)
        Me.Accept.Margin = New System.Windows.Forms.Padding(4)
        Me.Accept.Name = "Accept"
        Me.Accept.Size = New System.Drawing.Size(117, 62)
        Me.Accept.TabIndex = 54
        Me.Accept.Text = "Validate Key"
        Me.Accept.UseVisualStyleBackColor = True
        '
        'KeyCodeTB
        '
        Me.KeyCodeTB.Location = New System.Drawing.Point(125, 68)
        Me.KeyCodeTB.Margin = New System.Windows.Forms.Padding(4)
        Me.KeyCodeTB.Name = "KeyCodeTB"
        Me.KeyCodeTB.Size = New System.Drawing.Size(274, 22)
        Me.KeyCodeTB.TabIndex = 36
        '
        'VersionNumberTB
        '
        Me.VersionNumberTB.Location = New System.Drawing.Point(125, 98)
        Me.VersionNumberTB.Margin = New System.Windows.Forms.Padding(4)
        Me.VersionNumberTB.Name = "VersionNumberTB"
        Me.VersionNumberTB.Size = New System.Drawing.Size(62, 22)
        Me.VersionNumberTB.TabIndex = 35
        '
        'SerialNumberTB
        '
        Me.SerialNumberTB.Location = New System.Drawing.Point(125, 38)
        Me.SerialNumberTB.Margin = New System.Windows.Forms.Padding(4)
        Me.SerialNumberTB.Name = "SerialNumberTB"
        Me.SerialNumberTB.Size = New System.Drawing.Size(274, 22)
        Me.SerialNumberTB.TabIndex = 34
        '
        'UsernameTB
        '
        Me.UsernameTB.Location = New System.Drawing.Point(125, 8)
        Me.UsernameTB.Margin = New System.Windows.Forms.Padding(4)
        Me.UsernameTB.Name = "UsernameTB"
        Me.UsernameTB.Size = New System.Drawing.Size(274, 22)
        Me.UsernameTB.TabIndex = 33
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 101)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 16)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Version"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 71)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 16)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Keycode"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 41)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 16)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Serial Number"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Licensee"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(360, 270)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(117, 62)
        Me.Button1.TabIndex = 55
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SerialCopy
        '
        Me.SerialCopy.Location = New System.Drawing.Point(406, 38)
        Me.SerialCopy.Name = "SerialCopy"
        Me.SerialCopy.Size = New System.Drawing.Size(68, 23)
        Me.SerialCopy.TabIndex = 56
        Me.SerialCopy.Text = "Copy"
        Me.SerialCopy.UseVisualStyleBackColor = True
        '
        'LicenseeCopy
        '
        Me.LicenseeCopy.Location = New System.Drawing.Point(406, 8)
        Me.LicenseeCopy.Name = "LicenseeCopy"
        Me.LicenseeCopy.Size = New System.Drawing.Size(68, 23)
        Me.LicenseeCopy.TabIndex = 57
        Me.LicenseeCopy.Text = "Copy"
        Me.LicenseeCopy.UseVisualStyleBackColor = True
        '
        'KeyCodePaste
        '
        Me.KeyCodePaste.Location = New System.Drawing.Point(406, 68)
        Me.KeyCodePaste.Name = "KeyCodePaste"
        Me.KeyCodePaste.Size = New System.Drawing.Size(68, 23)
        Me.KeyCodePaste.TabIndex = 58
        Me.KeyCodePaste.Text = "Paste"
        Me.KeyCodePaste.UseVisualStyleBackColor = True
        '
        'VersionCopy
        '
        Me.VersionCopy.Location = New System.Drawing.Point(406, 98)
        Me.VersionCopy.Name = "VersionCopy"
        Me.VersionCopy.Size = New System.Drawing.Size(68, 23)
        Me.VersionCopy.TabIndex = 59
        Me.VersionCopy.Text = "Copy"
        Me.VersionCopy.UseVisualStyleBackColor = True
        '
        'DeleteReg
        '
        Me.DeleteReg.Location = New System.Drawing.Point(243, 270)
        Me.DeleteReg.Margin = New System.Windows.Forms.Padding(4)
        Me.DeleteReg.Name = "DeleteReg"
        Me.DeleteReg.Size = New System.Drawing.Size(117, 62)
        Me.DeleteReg.TabIndex = 60
        Me.DeleteReg.Text = "Delete Key"
        Me.DeleteReg.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.Location = New System.Drawing.Point(13, 127)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(461, 136)
        Me.ListView1.TabIndex = 61
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'LoadFileBTN
        '
        Me.LoadFileBTN.Location = New System.Drawing.Point(126, 270)
        Me.LoadFileBTN.Margin = New System.Windows.Forms.Padding(4)
        Me.LoadFileBTN.Name = "LoadFileBTN"
        Me.LoadFileBTN.Size = New System.Drawing.Size(117, 62)
        Me.LoadFileBTN.TabIndex = 62
        Me.LoadFileBTN.Text = "Load Licence File"
        Me.LoadFileBTN.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "DM"
        Me.OpenFileDialog1.FileName = "Licence.DM"
        Me.OpenFileDialog1.Filter = """Licence File (*.DM)""|*.DM"
        '
        'RegInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 341)
        Me.Controls.Add(Me.LoadFileBTN)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.DeleteReg)
        Me.Controls.Add(Me.VersionCopy)
        Me.Controls.Add(Me.KeyCodePaste)
        Me.Controls.Add(Me.LicenseeCopy)
        Me.Controls.Add(Me.SerialCopy)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Accept)
        Me.Controls.Add(Me.KeyCodeTB)
        Me.Controls.Add(Me.VersionNumberTB)
        Me.Controls.Add(Me.SerialNumberTB)
        Me.Controls.Add(Me.UsernameTB)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "RegInput"
        Me.Text = "Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Accept As Button
    Friend WithEvents KeyCodeTB As TextBox
    Friend WithEvents VersionNumberTB As TextBox
    Friend WithEvents SerialNumberTB As TextBox
    Friend WithEvents UsernameTB As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents SerialCopy As Button
    Friend WithEvents LicenseeCopy As Button
    Friend WithEvents KeyCodePaste As Button
    Friend WithEvents VersionCopy As Button
    Friend WithEvents DeleteReg As Button
    Friend WithEvents ListView1 As ListView
    Friend WithEvents LoadFileBTN As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
End Class
