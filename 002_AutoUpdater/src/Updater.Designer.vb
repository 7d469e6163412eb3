<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Updater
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Updater))
        Me.NewerLB = New System.Windows.Forms.Label()
        Me.VersionCB = New System.Windows.Forms.ComboBox()
        Me.VersionInfoTB = New System.Windows.Forms.TextBox()
        Me.SoftwareLB = New System.Windows.Forms.Label()
        Me.LatestLB = New System.Windows.Forms.Label()
        Me.CurrentLB = New System.Windows.Forms.Label()
        Me.UpdatingPB = New System.Windows.Forms.PictureBox()
        Me.InstallBTN = New System.Windows.Forms.Button()
        Me.DownloadPB = New System.Windows.Forms.ProgressBar()
        Me.CheckBTN = New System.Windows.Forms.Button()
        Me.NotificationsCB = New System.Windows.Forms.CheckBox()
        Me.UseBetaCB = New System.Windows.Forms.CheckBox()
        CType(Me.UpdatingPB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NewerLB
        '
        Me.NewerLB.AutoSize = True
        Me.NewerLB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewerLB.Location = New System.Drawing.Point(117, 12)
        Me.NewerLB.Name = "NewerLB"
        Me.NewerLB.Size = New System.Drawing.Size(233, 16)
        Me.NewerLB.TabIndex = 0
        Me.NewerLB.Text = "Unable to contact update server."
        '
        'VersionCB
        '
        Me.VersionCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.VersionCB.FormattingEnabled = True
        Me.VersionCB.Location = New System.Drawing.Point(12, 112)
        Me.VersionCB.Name = "VersionCB"
        Me.VersionCB.Size = New System.Drawing.Size(478, 24)
        Me.VersionCB.TabIndex = 1
        '
        'VersionInfoTB
        '
        Me.VersionInfoTB.Location = New System.Drawing.Point(12, 171)
        Me.VersionInfoTB.Multiline = True
        Me.VersionInfoTB.Name = "VersionInfoTB"
        Me.VersionInfoTB.ReadOnly = True
        Me.VersionInfoTB.Size = New System.Drawing.Size(621, 325)
        Me.VersionInfoTB.TabIndex = 3
        Me.VersionInfoTB.WordWrap = False
        '
        'SoftwareLB
        '
        Me.SoftwareLB.AutoSize = True
        Me.SoftwareLB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SoftwareLB.Location = New System.Drawing.Point(117, 33)
        Me.SoftwareLB.Name = "SoftwareLB"
        Me.SoftwareLB.Size = New System.Drawing.Size(63, 16)
        Me.SoftwareLB.TabIndex = 4
        Me.SoftwareLB.Text = "Software:"
        '
        'LatestLB
        '
        Me.LatestLB.AutoSize = True
        Me.LatestLB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LatestLB.Location = New System.Drawing.Point(117, 54)
        Me.LatestLB.Name = "LatestLB"
        Me.LatestLB.Size = New System.Drawing.Size(99, 16)
        Me.LatestLB.TabIndex = 5
        Me.LatestLB.Text = "Latest Version: "
        '
        'CurrentLB
        '
        Me.CurrentLB.AutoSize = True
        Me.CurrentLB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentLB.Location = New System.Drawing.Point(117, 76)
        Me.CurrentLB.Name = "CurrentLB"
        Me.CurrentLB.Size = New System.Drawing.Size(105, 16)
        Me.CurrentLB.TabIndex = 6
        Me.CurrentLB.Text = "Current Version: "
        '
        'UpdatingPB
        '
        Me.UpdatingPB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.UpdatingPB.Image = Global.AutoUpdater.My.Resources.Resources.UpdatingSolid
        Me.UpdatingPB.Location = New System.Drawing.Point(12, 12)
        Me.UpdatingPB.Name = "UpdatingPB"
        Me.UpdatingPB.Size = New System.Drawing.Size(90, 90)
        Me.UpdatingPB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.UpdatingPB.TabIndex = 2
        Me.UpdatingPB.TabStop = False
        '
        'InstallBTN
        '
        Me.InstallBTN.Location = New System.Drawing.Point(496, 111)
        Me.InstallBTN.Name = "InstallBTN"
        Me.InstallBTN.Size = New System.Drawing.Size(137, 26)
        Me.InstallBTN.TabIndex = 7
        Me.InstallBTN.Text = "Install"
        Me.InstallBTN.UseVisualStyleBackColor = True
        '
        'DownloadPB
        '
        Me.DownloadPB.Location = New System.Drawing.Point(12, 142)
        Me.DownloadPB.Name = "DownloadPB"
        Me.DownloadPB.Size = New System.Drawing.Size(621, 24)
        Me.DownloadPB.TabIndex = 8
        '
        'CheckBTN
        '
        Me.CheckBTN.Location = New System.Drawing.Point(496, 79)
        Me.CheckBTN.Name = "CheckBTN"
        Me.CheckBTN.Size = New System.Drawing.Size(137, 26)
        Me.CheckBTN.TabIndex = 9
        Me.CheckBTN.Text = "Check for Update"
        Me.CheckBTN.UseVisualStyleBackColor = True
        '
        'NotificationsCB
        '
        Me.NotificationsCB.AutoSize = True
        Me.NotificationsCB.Checked = True
        Me.NotificationsCB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NotificationsCB.Location = New System.Drawing.Point(496, 24)
        Me.NotificationsCB.Name = "NotificationsCB"
        Me.NotificationsCB.Size = New System.Drawing.Size(100, 20)
        Me.NotificationsCB.TabIndex = 10
        Me.NotificationsCB.Text = "Notifications"
        Me.NotificationsCB.UseVisualStyleBackColor = True
        '
        'UseBetaCB
        '
        Me.UseBetaCB.AutoSize = True
        Me.UseBetaCB.Location = New System.Drawing.Point(496, 50)
        Me.UseBetaCB.Name = "UseBetaCB"
        Me.UseBetaCB.Size = New System.Drawing.Size(83, 20)
        Me.UseBetaCB.TabIndex = 11
        Me.UseBetaCB.Text = "Use Beta"
        Me.UseBetaCB.UseVisualStyleBackColor = True
        '
        'Updater
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 507)
        Me.Controls.Add(Me.UseBetaCB)
        Me.Controls.Add(Me.NotificationsCB)
        Me.Controls.Add(Me.CheckBTN)
        Me.Controls.Add(Me.DownloadPB)
        Me.Controls.Add(Me.InstallBTN)
        Me.Controls.Add(Me.CurrentLB)
        Me.Controls.Add(Me.LatestLB)
        Me.Controls.Add(Me.SoftwareLB)
        Me.Controls.Add(Me.VersionInfoTB)
        Me.Controls.Add(Me.UpdatingPB)
        Me.Controls.Add(Me.VersionCB)
        Me.Controls.Add(Me.NewerLB)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Updater"
        Me.Text = "Northwind Race Systems Updater"
        CType(Me.UpdatingPB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NewerLB As Label
    Friend WithEvents VersionCB As ComboBox
    Friend WithEvents UpdatingPB As PictureBox
    Friend WithEvents VersionInfoTB As TextBox
    Friend WithEvents SoftwareLB As Label
    Friend WithEvents LatestLB As Label
    Friend WithEvents CurrentLB As Label
    Friend WithEvents InstallBTN As Button
    Friend WithEvents DownloadPB As ProgressBar
    Friend WithEvents CheckBTN As Button
    Friend WithEvents NotificationsCB As CheckBox
    Friend WithEvents UseBetaCB As CheckBox
End Class
