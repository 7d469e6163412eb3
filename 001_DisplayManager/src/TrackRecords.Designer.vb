<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrackRecords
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
        Me.TrackList = New System.Windows.Forms.ListView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.LoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromOrbitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromServerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToCSVFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewTrackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddCurrentTrackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewFastTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewTotalTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeList = New System.Windows.Forms.ListView()
        Me.TotalTimeList = New System.Windows.Forms.ListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TrackList
        '
        Me.TrackList.HideSelection = False
        Me.TrackList.Location = New System.Drawing.Point(13, 54)
        Me.TrackList.Margin = New System.Windows.Forms.Padding(4)
        Me.TrackList.Name = "TrackList"
        Me.TrackList.Size = New System.Drawing.Size(323, 392)
        Me.TrackList.TabIndex = 0
        Me.TrackList.UseCompatibleStateImageBehavior = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadToolStripMenuItem, Me.SaveToolStripMenuItem, Me.NewTrackToolStripMenuItem, Me.AddCurrentTrackToolStripMenuItem, Me.NewFastTimeToolStripMenuItem, Me.NewTotalTimeToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(987, 25)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'LoadToolStripMenuItem
        '
        Me.LoadToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromCSVToolStripMenuItem, Me.FromOrbitsToolStripMenuItem, Me.FromServerToolStripMenuItem1})
        Me.LoadToolStripMenuItem.Name = "LoadToolStripMenuItem"
        Me.LoadToolStripMenuItem.Size = New System.Drawing.Size(49, 21)
        Me.LoadToolStripMenuItem.Text = "Load"
        '
        'FromCSVToolStripMenuItem
        '
        Me.FromCSVToolStripMenuItem.Name = "FromCSVToolStripMenuItem"
        Me.FromCSVToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.FromCSVToolStripMenuItem.Text = "From CSV File"
        '
        'FromOrbitsToolStripMenuItem
        '
        Me.FromOrbitsToolStripMenuItem.Name = "FromOrbitsToolStripMenuItem"
        Me.FromOrbitsToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.FromOrbitsToolStripMenuItem.Text = "From Orbits File"
        '
        'FromServerToolStripMenuItem1
        '
        Me.FromServerToolStripMenuItem1.Name = "FromServerToolStripMenuItem1"
        Me.FromServerToolStripMenuItem1.Size = New System.Drawing.Size(169, 22)
        Me.FromServerToolStripMenuItem1.Text = "From Server"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToCSVFileToolStripMenuItem, Me.ToServerToolStripMenuItem})
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(47, 21)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'ToCSVFileToolStripMenuItem
        '
        Me.ToCSVFileToolStripMenuItem.Name = "ToCSVFileToolStripMenuItem"
        Me.ToCSVFileToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.ToCSVFileToolStripMenuItem.Text = "To CSV File"
        '
        'ToServerToolStripMenuItem
        '
        Me.ToServerToolStripMenuItem.Name = "ToServerToolStripMenuItem"
        Me.ToServerToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.ToServerToolStripMenuItem.Text = "To Server"
        '
        'NewTrackToolStripMenuItem
        '
        Me.NewTrackToolStripMenuItem.Name = "NewTrackToolStripMenuItem"
        Me.NewTrackToolStripMenuItem.Size = New System.Drawing.Size(80, 21)
        Me.NewTrackToolStripMenuItem.Text = "New Track"
        '
        'AddCurrentTrackToolStripMenuItem
        '
        Me.AddCurrentTrackToolStripMenuItem.Name = "AddCurrentTrackToolStripMenuItem"
        Me.AddCurrentTrackToolStripMenuItem.Size = New System.Drawing.Size(125, 21)
        Me.AddCurrentTrackToolStripMenuItem.Text = "Add Current Track"
        '
        'NewFastTimeToolStripMenuItem
        '
        Me.NewFastTimeToolStripMenuItem.Name = "NewFastTimeToolStripMenuItem"
        Me.NewFastTimeToolStripMenuItem.Size = New System.Drawing.Size(105, 21)
        Me.NewFastTimeToolStripMenuItem.Text = "New Fast Time"
        '
        'NewTotalTimeToolStripMenuItem
        '
        Me.NewTotalTimeToolStripMenuItem.Name = "NewTotalTimeToolStripMenuItem"
        Me.NewTotalTimeToolStripMenuItem.Size = New System.Drawing.Size(110, 21)
        Me.NewTotalTimeToolStripMenuItem.Text = "New Total Time"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(47, 21)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'TimeList
        '
        Me.TimeList.Location = New System.Drawing.Point(342, 54)
        Me.TimeList.Margin = New System.Windows.Forms.Padding(4)
        Me.TimeList.Name = "TimeList"
        Me.TimeList.Size = New System.Drawing.Size(629, 184)
        Me.TimeList.TabIndex = 2
        Me.TimeList.UseCompatibleStateImageBehavior = False
        '
        'TotalTimeList
        '
        Me.TotalTimeList.Location = New System.Drawing.Point(345, 262)
        Me.TotalTimeList.Margin = New System.Windows.Forms.Padding(4)
        Me.TotalTimeList.Name = "TotalTimeList"
        Me.TotalTimeList.Size = New System.Drawing.Size(629, 184)
        Me.TotalTimeList.TabIndex = 3
        Me.TotalTimeList.UseCompatibleStateImageBehavior = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(345, 242)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Total Time"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(341, 34)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Fast Time"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 34)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Track List"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "csv"
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = """Comma Seperated Values (*.csv)""|*.csv"
        Me.OpenFileDialog1.RestoreDirectory = True
        Me.OpenFileDialog1.Title = "Open CSV"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "CSV"
        Me.SaveFileDialog1.Filter = """Comma Seperated Values (*.csv)""|*.csv"
        Me.SaveFileDialog1.Title = "Save to CSV"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        Me.OpenFileDialog2.Filter = """Orbits Record Data (*.xml)""|*.xml"
        '
        'TrackRecords
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(987, 459)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TotalTimeList)
        Me.Controls.Add(Me.TimeList)
        Me.Controls.Add(Me.TrackList)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TrackRecords"
        Me.Text = "TrackRecords"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TrackList As ListView
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents LoadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FromCSVToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FromOrbitsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FromServerToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToServerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimeList As ListView
    Friend WithEvents TotalTimeList As ListView
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents NewTrackToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NewFastTimeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NewTotalTimeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents ToCSVFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents OpenFileDialog2 As OpenFileDialog
    Friend WithEvents AddCurrentTrackToolStripMenuItem As ToolStripMenuItem
End Class
