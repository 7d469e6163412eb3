<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RecordsToServer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.UploadBTN = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PasswordCB = New System.Windows.Forms.CheckBox()
        Me.UsernameCB = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UsernameTB = New System.Windows.Forms.TextBox()
        Me.PasswordTB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TotalTimeList = New System.Windows.Forms.ListView()
        Me.TimeList = New System.Windows.Forms.ListView()
        Me.TrackList = New System.Windows.Forms.ListView()
        Me.ConnectBTN = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UploadBTN
        '
        Me.UploadBTN.Location = New System.Drawing.Point(832, 12)
        Me.UploadBTN.Name = "UploadBTN"
        Me.UploadBTN.Size = New System.Drawing.Size(142, 74)
        Me.UploadBTN.TabIndex = 15
        Me.UploadBTN.Text = "Connect and Upload"
        Me.UploadBTN.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ConnectBTN)
        Me.GroupBox1.Controls.Add(Me.PasswordCB)
        Me.GroupBox1.Controls.Add(Me.UsernameCB)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.UsernameTB)
        Me.GroupBox1.Controls.Add(Me.PasswordTB)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 74)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Login"
        '
        'PasswordCB
        '
        Me.PasswordCB.AutoSize = True
        Me.PasswordCB.Location = New System.Drawing.Point(268, 46)
        Me.PasswordCB.Name = "PasswordCB"
        Me.PasswordCB.Size = New System.Drawing.Size(100, 17)
        Me.PasswordCB.TabIndex = 5
        Me.PasswordCB.Text = "Save Password"
        Me.PasswordCB.UseVisualStyleBackColor = True
        '
        'UsernameCB
        '
        Me.UsernameCB.AutoSize = True
        Me.UsernameCB.Location = New System.Drawing.Point(268, 19)
        Me.UsernameCB.Name = "UsernameCB"
        Me.UsernameCB.Size = New System.Drawing.Size(102, 17)
        Me.UsernameCB.TabIndex = 4
        Me.UsernameCB.Text = "Save Username"
        Me.UsernameCB.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Username"
        '
        'UsernameTB
        '
        Me.UsernameTB.Location = New System.Drawing.Point(79, 17)
        Me.UsernameTB.Name = "UsernameTB"
        Me.UsernameTB.Size = New System.Drawing.Size(183, 20)
        Me.UsernameTB.TabIndex = 1
        '
        'PasswordTB
        '
        Me.PasswordTB.Location = New System.Drawing.Point(79, 45)
        Me.PasswordTB.Name = "PasswordTB"
        Me.PasswordTB.Size = New System.Drawing.Size(183, 20)
        Me.PasswordTB.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Password"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 103)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Track List"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(345, 103)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Fast Time"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(345, 311)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Total Time"
        '
        'TotalTimeList
        '
        Me.TotalTimeList.Location = New System.Drawing.Point(345, 331)
        Me.TotalTimeList.Margin = New System.Windows.Forms.Padding(4)
        Me.TotalTimeList.Name = "TotalTimeList"
        Me.TotalTimeList.Size = New System.Drawing.Size(629, 184)
        Me.TotalTimeList.TabIndex = 19
        Me.TotalTimeList.UseCompatibleStateImageBehavior = False
        '
        'TimeList
        '
        Me.TimeList.Location = New System.Drawing.Point(345, 123)
        Me.TimeList.Margin = New System.Windows.Forms.Padding(4)
        Me.TimeList.Name = "TimeList"
        Me.TimeList.Size = New System.Drawing.Size(629, 184)
        Me.TimeList.TabIndex = 18
        Me.TimeList.UseCompatibleStateImageBehavior = False
        '
        'TrackList
        '
        Me.TrackList.HideSelection = False
        Me.TrackList.Location = New System.Drawing.Point(13, 123)
        Me.TrackList.Margin = New System.Windows.Forms.Padding(4)
        Me.TrackList.Name = "TrackList"
        Me.TrackList.Size = New System.Drawing.Size(323, 392)
        Me.TrackList.TabIndex = 17
        Me.TrackList.UseCompatibleStateImageBehavior = False
        '
        'ConnectBTN
        '
        Me.ConnectBTN.Location = New System.Drawing.Point(374, 15)
        Me.ConnectBTN.Name = "ConnectBTN"
        Me.ConnectBTN.Size = New System.Drawing.Size(79, 50)
        Me.ConnectBTN.TabIndex = 6
        Me.ConnectBTN.Text = "Connect"
        Me.ConnectBTN.UseVisualStyleBackColor = True
        '
        'RecordsToServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 525)
        Me.Controls.Add(Me.UploadBTN)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TotalTimeList)
        Me.Controls.Add(Me.TimeList)
        Me.Controls.Add(Me.TrackList)
        Me.Name = "RecordsToServer"
        Me.Text = "RecordsToServer"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents UploadBTN As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents PasswordCB As CheckBox
    Friend WithEvents UsernameCB As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents UsernameTB As TextBox
    Friend WithEvents PasswordTB As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TotalTimeList As ListView
    Friend WithEvents TimeList As ListView
    Friend WithEvents TrackList As ListView
    Friend WithEvents ConnectBTN As Button
End Class
