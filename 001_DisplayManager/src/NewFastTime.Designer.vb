<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewFastTime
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
        Me.TimeTB = New System.Windows.Forms.TextBox()
        Me.DateTB = New System.Windows.Forms.TextBox()
        Me.ClassTB = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CommentTB = New System.Windows.Forms.TextBox()
        Me.SaveBTN = New System.Windows.Forms.Button()
        Me.CancelBTN = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TimeTB
        '
        Me.TimeTB.Location = New System.Drawing.Point(20, 28)
        Me.TimeTB.Margin = New System.Windows.Forms.Padding(4)
        Me.TimeTB.Name = "TimeTB"
        Me.TimeTB.Size = New System.Drawing.Size(165, 22)
        Me.TimeTB.TabIndex = 0
        '
        'DateTB
        '
        Me.DateTB.Location = New System.Drawing.Point(19, 74)
        Me.DateTB.Margin = New System.Windows.Forms.Padding(4)
        Me.DateTB.Name = "DateTB"
        Me.DateTB.Size = New System.Drawing.Size(166, 22)
        Me.DateTB.TabIndex = 1
        '
        'ClassTB
        '
        Me.ClassTB.Location = New System.Drawing.Point(20, 120)
        Me.ClassTB.Margin = New System.Windows.Forms.Padding(4)
        Me.ClassTB.Name = "ClassTB"
        Me.ClassTB.Size = New System.Drawing.Size(165, 22)
        Me.ClassTB.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 8)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Time"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 54)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 100)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Class"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 146)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Comment"
        '
        'CommentTB
        '
        Me.CommentTB.Location = New System.Drawing.Point(20, 166)
        Me.CommentTB.Margin = New System.Windows.Forms.Padding(4)
        Me.CommentTB.Name = "CommentTB"
        Me.CommentTB.Size = New System.Drawing.Size(165, 22)
        Me.CommentTB.TabIndex = 6
        '
        'SaveBTN
        '
        Me.SaveBTN.Location = New System.Drawing.Point(12, 195)
        Me.SaveBTN.Name = "SaveBTN"
        Me.SaveBTN.Size = New System.Drawing.Size(88, 34)
        Me.SaveBTN.TabIndex = 8
        Me.SaveBTN.Text = "Save"
        Me.SaveBTN.UseVisualStyleBackColor = True
        '
        'CancelBTN
        '
        Me.CancelBTN.Location = New System.Drawing.Point(106, 195)
        Me.CancelBTN.Name = "CancelBTN"
        Me.CancelBTN.Size = New System.Drawing.Size(88, 34)
        Me.CancelBTN.TabIndex = 9
        Me.CancelBTN.Text = "Cancel"
        Me.CancelBTN.UseVisualStyleBackColor = True
        '
        'NewFastTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(201, 231)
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
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "NewFastTime"
        Me.Text = "NewFastTime"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TimeTB As TextBox
    Friend WithEvents DateTB As TextBox
    Friend WithEvents ClassTB As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents CommentTB As TextBox
    Friend WithEvents SaveBTN As Button
    Friend WithEvents CancelBTN As Button
End Class
