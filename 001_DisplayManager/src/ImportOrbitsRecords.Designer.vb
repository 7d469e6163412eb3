<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportOrbitsRecords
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
        Me.ImportExistingName = New System.Windows.Forms.ListView()
        Me.ImportExisting = New System.Windows.Forms.RadioButton()
        Me.ImportNew = New System.Windows.Forms.RadioButton()
        Me.ImportNewName = New System.Windows.Forms.TextBox()
        Me.NewRecordList = New System.Windows.Forms.ListView()
        Me.AcceptBTN = New System.Windows.Forms.Button()
        Me.CancelBTN = New System.Windows.Forms.Button()
        Me.TrackDistance = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TrackOverwrite = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ImportExistingName
        '
        Me.ImportExistingName.Location = New System.Drawing.Point(13, 41)
        Me.ImportExistingName.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportExistingName.Name = "ImportExistingName"
        Me.ImportExistingName.Size = New System.Drawing.Size(238, 118)
        Me.ImportExistingName.TabIndex = 0
        Me.ImportExistingName.UseCompatibleStateImageBehavior = False
        '
        'ImportExisting
        '
        Me.ImportExisting.AutoSize = True
        Me.ImportExisting.Location = New System.Drawing.Point(13, 13)
        Me.ImportExisting.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportExisting.Name = "ImportExisting"
        Me.ImportExisting.Size = New System.Drawing.Size(164, 20)
        Me.ImportExisting.TabIndex = 1
        Me.ImportExisting.TabStop = True
        Me.ImportExisting.Text = "Import to Existing Track"
        Me.ImportExisting.UseVisualStyleBackColor = True
        '
        'ImportNew
        '
        Me.ImportNew.AutoSize = True
        Me.ImportNew.Location = New System.Drawing.Point(13, 167)
        Me.ImportNew.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportNew.Name = "ImportNew"
        Me.ImportNew.Size = New System.Drawing.Size(151, 20)
        Me.ImportNew.TabIndex = 2
        Me.ImportNew.TabStop = True
        Me.ImportNew.Text = "Import To New Track"
        Me.ImportNew.UseVisualStyleBackColor = True
        '
        'ImportNewName
        '
        Me.ImportNewName.Location = New System.Drawing.Point(13, 195)
        Me.ImportNewName.Margin = New System.Windows.Forms.Padding(4)
        Me.ImportNewName.Name = "ImportNewName"
        Me.ImportNewName.Size = New System.Drawing.Size(183, 22)
        Me.ImportNewName.TabIndex = 3
        '
        'NewRecordList
        '
        Me.NewRecordList.Location = New System.Drawing.Point(259, 13)
        Me.NewRecordList.Margin = New System.Windows.Forms.Padding(4)
        Me.NewRecordList.Name = "NewRecordList"
        Me.NewRecordList.Size = New System.Drawing.Size(559, 174)
        Me.NewRecordList.TabIndex = 4
        Me.NewRecordList.UseCompatibleStateImageBehavior = False
        '
        'AcceptBTN
        '
        Me.AcceptBTN.Location = New System.Drawing.Point(735, 195)
        Me.AcceptBTN.Name = "AcceptBTN"
        Me.AcceptBTN.Size = New System.Drawing.Size(83, 23)
        Me.AcceptBTN.TabIndex = 5
        Me.AcceptBTN.Text = "Accept"
        Me.AcceptBTN.UseVisualStyleBackColor = True
        '
        'CancelBTN
        '
        Me.CancelBTN.Location = New System.Drawing.Point(646, 194)
        Me.CancelBTN.Name = "CancelBTN"
        Me.CancelBTN.Size = New System.Drawing.Size(83, 23)
        Me.CancelBTN.TabIndex = 6
        Me.CancelBTN.Text = "Cancel"
        Me.CancelBTN.UseVisualStyleBackColor = True
        '
        'TrackDistance
        '
        Me.TrackDistance.Location = New System.Drawing.Point(204, 195)
        Me.TrackDistance.Margin = New System.Windows.Forms.Padding(4)
        Me.TrackDistance.Name = "TrackDistance"
        Me.TrackDistance.Size = New System.Drawing.Size(47, 22)
        Me.TrackDistance.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(256, 198)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Distance in Km"
        '
        'TrackOverwrite
        '
        Me.TrackOverwrite.AutoSize = True
        Me.TrackOverwrite.Location = New System.Drawing.Point(557, 197)
        Me.TrackOverwrite.Name = "TrackOverwrite"
        Me.TrackOverwrite.Size = New System.Drawing.Size(83, 20)
        Me.TrackOverwrite.TabIndex = 9
        Me.TrackOverwrite.Text = "Overwrite"
        Me.TrackOverwrite.UseVisualStyleBackColor = True
        '
        'ImportOrbitsRecords
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(833, 229)
        Me.Controls.Add(Me.TrackOverwrite)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TrackDistance)
        Me.Controls.Add(Me.CancelBTN)
        Me.Controls.Add(Me.AcceptBTN)
        Me.Controls.Add(Me.NewRecordList)
        Me.Controls.Add(Me.ImportNewName)
        Me.Controls.Add(Me.ImportNew)
        Me.Controls.Add(Me.ImportExisting)
        Me.Controls.Add(Me.ImportExistingName)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "ImportOrbitsRecords"
        Me.Text = "ImportOrbitsRecords"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ImportExistingName As ListView
    Friend WithEvents ImportExisting As RadioButton
    Friend WithEvents ImportNew As RadioButton
    Friend WithEvents ImportNewName As TextBox
    Friend WithEvents NewRecordList As ListView
    Friend WithEvents AcceptBTN As Button
    Friend WithEvents CancelBTN As Button
    Friend WithEvents TrackDistance As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TrackOverwrite As CheckBox
End Class
