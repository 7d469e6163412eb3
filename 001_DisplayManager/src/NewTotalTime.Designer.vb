<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewTotalTime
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
        Me.CancelBTN = New System.Windows.Forms.Button()
        Me.SaveBTN = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CommentTB = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ClassTB = New System.Windows.Forms.TextBox()
        Me.DateTB = New System.Windows.Forms.TextBox()
        Me.TimeTB = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LapsTB = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'CancelBTN
        '
        Me.CancelBTN.Location = New System.Drawing.Point(138, 252)
        Me.CancelBTN.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CancelBTN.Name = "CancelBTN"
        Me.CancelBTN.Size = New System.Drawing.Size(117, 42)
        Me.CancelBTN.TabIndex = 19
        Me.CancelBTN.Text = "Cancel"
        Me.CancelBTN.UseVisualStyleBackColor = True
        '
        'SaveBTN
        '
        Me.SaveBTN.Location = New System.Drawing.Point(13, 252)
        Me.SaveBTN.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SaveBTN.Name = "SaveBTN"
        Me.SaveBTN.Size = New System.Drawing.Size(117, 42)
        Me.SaveBTN.TabIndex = 18
        Me.SaveBTN.Text = "Save"
        Me.SaveBTN.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 200)
        Me.Label4.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 16)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Comment"
        '
        'CommentTB
        '
        Me.CommentTB.Location = New System.Drawing.Point(17, 221)
        Me.CommentTB.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.CommentTB.Name = "CommentTB"
        Me.CommentTB.Size = New System.Drawing.Size(219, 22)
        Me.CommentTB.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 104)
        Me.Label3.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 16)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Class"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 56)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 16)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Time"
        '
        'ClassTB
        '
        Me.ClassTB.Location = New System.Drawing.Point(17, 125)
        Me.ClassTB.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.ClassTB.Name = "ClassTB"
        Me.ClassTB.Size = New System.Drawing.Size(219, 22)
        Me.ClassTB.TabIndex = 12
        '
        'DateTB
        '
        Me.DateTB.Location = New System.Drawing.Point(16, 77)
        Me.DateTB.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.DateTB.Name = "DateTB"
        Me.DateTB.Size = New System.Drawing.Size(220, 22)
        Me.DateTB.TabIndex = 11
        '
        'TimeTB
        '
        Me.TimeTB.Location = New System.Drawing.Point(17, 29)
        Me.TimeTB.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TimeTB.Name = "TimeTB"
        Me.TimeTB.Size = New System.Drawing.Size(219, 22)
        Me.TimeTB.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 152)
        Me.Label5.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 16)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Laps"
        '
        'LapsTB
        '
        Me.LapsTB.Location = New System.Drawing.Point(17, 173)
        Me.LapsTB.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.LapsTB.Name = "LapsTB"
        Me.LapsTB.Size = New System.Drawing.Size(219, 22)
        Me.LapsTB.TabIndex = 20
        '
        'NewTotalTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(261, 301)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LapsTB)
        Me.Controls.Add(Me.CancelBTN)
        Me.Controls.Add(Me.SaveBTN)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CommentTB)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ClassTB)
        Me.Controls.Add(Me.DateTB)
        Me.Controls.Add(Me.TimeTB)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "NewTotalTime"
        Me.Text = "NewTotalTime"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CancelBTN As Button
    Friend WithEvents SaveBTN As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents CommentTB As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents ClassTB As TextBox
    Friend WithEvents DateTB As TextBox
    Friend WithEvents TimeTB As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents LapsTB As TextBox
End Class
