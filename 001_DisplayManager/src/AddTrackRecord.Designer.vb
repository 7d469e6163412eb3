<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddTrackRecord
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TrackNameTB = New System.Windows.Forms.TextBox()
        Me.TrackDistanceTB = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OKBTN = New System.Windows.Forms.Button()
        Me.CancelBTN = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Track Name"
        '
        'TrackNameTB
        '
        Me.TrackNameTB.Location = New System.Drawing.Point(20, 28)
        Me.TrackNameTB.Name = "TrackNameTB"
        Me.TrackNameTB.Size = New System.Drawing.Size(200, 22)
        Me.TrackNameTB.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Track Length (Km)"
        '
        'TrackDistanceTB
        '
        Me.TrackDistanceTB.Location = New System.Drawing.Point(20, 74)
        Me.TrackDistanceTB.Name = "TrackDistanceTB"
        Me.TrackDistanceTB.Size = New System.Drawing.Size(200, 22)
        Me.TrackDistanceTB.TabIndex = 1
        '
        'OKBTN
        '
        Me.OKBTN.Location = New System.Drawing.Point(20, 110)
        Me.OKBTN.Name = "OKBTN"
        Me.OKBTN.Size = New System.Drawing.Size(95, 28)
        Me.OKBTN.TabIndex = 2
        Me.OKBTN.Text = "OK"
        '
        'CancelBTN
        '
        Me.CancelBTN.Location = New System.Drawing.Point(125, 110)
        Me.CancelBTN.Name = "CancelBTN"
        Me.CancelBTN.Size = New System.Drawing.Size(95, 28)
        Me.CancelBTN.TabIndex = 3
        Me.CancelBTN.Text = "Cancel"
        '
        'AddTrackRecord
        '
        Me.AcceptButton = Me.OKBTN
        Me.CancelButton = Me.CancelBTN
        Me.ClientSize = New System.Drawing.Size(242, 152)
        Me.Controls.Add(Me.TrackNameTB)
        Me.Controls.Add(Me.TrackDistanceTB)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.OKBTN)
        Me.Controls.Add(Me.CancelBTN)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddTrackRecord"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Track Record"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TrackNameTB As System.Windows.Forms.TextBox
    Friend WithEvents TrackDistanceTB As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OKBTN As System.Windows.Forms.Button
    Friend WithEvents CancelBTN As System.Windows.Forms.Button
End Class
