<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegisterApp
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
        Me.OfflineBTN = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ActivateBTN = New System.Windows.Forms.Button()
        Me.UsernameTB = New System.Windows.Forms.TextBox()
        Me.PasswordTB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CloseBTN = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OfflineBTN
        '
        Me.OfflineBTN.Location = New System.Drawing.Point(7, 210)
        Me.OfflineBTN.Margin = New System.Windows.Forms.Padding(4)
        Me.OfflineBTN.Name = "OfflineBTN"
        Me.OfflineBTN.Size = New System.Drawing.Size(117, 28)
        Me.OfflineBTN.TabIndex = 0
        Me.OfflineBTN.Text = "Offline Activation"
        Me.OfflineBTN.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(105, 126)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Password"
        '
        'ActivateBTN
        '
        Me.ActivateBTN.Location = New System.Drawing.Point(108, 153)
        Me.ActivateBTN.Margin = New System.Windows.Forms.Padding(4)
        Me.ActivateBTN.Name = "ActivateBTN"
        Me.ActivateBTN.Size = New System.Drawing.Size(207, 28)
        Me.ActivateBTN.TabIndex = 5
        Me.ActivateBTN.Text = "Activate"
        Me.ActivateBTN.UseVisualStyleBackColor = True
        '
        'UsernameTB
        '
        Me.UsernameTB.Location = New System.Drawing.Point(183, 93)
        Me.UsernameTB.Margin = New System.Windows.Forms.Padding(4)
        Me.UsernameTB.Name = "UsernameTB"
        Me.UsernameTB.Size = New System.Drawing.Size(132, 22)
        Me.UsernameTB.TabIndex = 3
        '
        'PasswordTB
        '
        Me.PasswordTB.Location = New System.Drawing.Point(183, 123)
        Me.PasswordTB.Margin = New System.Windows.Forms.Padding(4)
        Me.PasswordTB.Name = "PasswordTB"
        Me.PasswordTB.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTB.Size = New System.Drawing.Size(132, 22)
        Me.PasswordTB.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(105, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Username"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CloseBTN)
        Me.GroupBox1.Controls.Add(Me.OfflineBTN)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ActivateBTN)
        Me.GroupBox1.Controls.Add(Me.PasswordTB)
        Me.GroupBox1.Controls.Add(Me.UsernameTB)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(433, 245)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'CloseBTN
        '
        Me.CloseBTN.Location = New System.Drawing.Point(326, 210)
        Me.CloseBTN.Margin = New System.Windows.Forms.Padding(4)
        Me.CloseBTN.Name = "CloseBTN"
        Me.CloseBTN.Size = New System.Drawing.Size(100, 28)
        Me.CloseBTN.TabIndex = 6
        Me.CloseBTN.Text = "Close"
        Me.CloseBTN.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(416, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Please enter your Lorvono Timing Services Username and Password."
        '
        'RegisterApp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 261)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "RegisterApp"
        Me.Text = "RegisterApp"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OfflineBTN As Windows.Forms.Button
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents ActivateBTN As Windows.Forms.Button
    Friend WithEvents UsernameTB As Windows.Forms.TextBox
    Friend WithEvents PasswordTB As Windows.Forms.TextBox
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents CloseBTN As Windows.Forms.Button
End Class
