<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EventBuilder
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
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Child1")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Child2")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Root1", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2})
        Me.RunList = New System.Windows.Forms.TreeView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.LoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToServerLoginRequiredToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DriverList = New System.Windows.Forms.ListView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupLabel = New System.Windows.Forms.Label()
        Me.GroupDescription = New System.Windows.Forms.Label()
        Me.GroupCompetitors = New System.Windows.Forms.Label()
        Me.GroupType = New System.Windows.Forms.Label()
        Me.GroupTime = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RunList
        '
        Me.RunList.Location = New System.Drawing.Point(156, 28)
        Me.RunList.Margin = New System.Windows.Forms.Padding(4)
        Me.RunList.Name = "RunList"
        TreeNode1.Name = "Node1"
        TreeNode1.Text = "Child1"
        TreeNode2.Name = "Node2"
        TreeNode2.Text = "Child2"
        TreeNode3.Name = "Node0"
        TreeNode3.Text = "Root1"
        Me.RunList.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode3})
        Me.RunList.ShowPlusMinus = False
        Me.RunList.Size = New System.Drawing.Size(256, 520)
        Me.RunList.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1094, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'LoadToolStripMenuItem
        '
        Me.LoadToolStripMenuItem.AutoSize = False
        Me.LoadToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromXMLToolStripMenuItem, Me.FromCSVToolStripMenuItem, Me.FromServerToolStripMenuItem})
        Me.LoadToolStripMenuItem.Name = "LoadToolStripMenuItem"
        Me.LoadToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.LoadToolStripMenuItem.Text = "Load"
        '
        'FromXMLToolStripMenuItem
        '
        Me.FromXMLToolStripMenuItem.Name = "FromXMLToolStripMenuItem"
        Me.FromXMLToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.FromXMLToolStripMenuItem.Text = "From XML"
        '
        'FromCSVToolStripMenuItem
        '
        Me.FromCSVToolStripMenuItem.Name = "FromCSVToolStripMenuItem"
        Me.FromCSVToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.FromCSVToolStripMenuItem.Text = "From CSV"
        '
        'FromServerToolStripMenuItem
        '
        Me.FromServerToolStripMenuItem.Name = "FromServerToolStripMenuItem"
        Me.FromServerToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.FromServerToolStripMenuItem.Text = "From Server"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.AutoSize = False
        Me.SaveToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToXMLToolStripMenuItem, Me.ToCSVToolStripMenuItem, Me.ToServerLoginRequiredToolStripMenuItem})
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'ToXMLToolStripMenuItem
        '
        Me.ToXMLToolStripMenuItem.Name = "ToXMLToolStripMenuItem"
        Me.ToXMLToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ToXMLToolStripMenuItem.Text = "To XML"
        '
        'ToCSVToolStripMenuItem
        '
        Me.ToCSVToolStripMenuItem.Name = "ToCSVToolStripMenuItem"
        Me.ToCSVToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ToCSVToolStripMenuItem.Text = "To CSV"
        '
        'ToServerLoginRequiredToolStripMenuItem
        '
        Me.ToServerLoginRequiredToolStripMenuItem.Name = "ToServerLoginRequiredToolStripMenuItem"
        Me.ToServerLoginRequiredToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ToServerLoginRequiredToolStripMenuItem.Text = "To Server (Login Required)"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.AutoSize = False
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'DriverList
        '
        Me.DriverList.Location = New System.Drawing.Point(420, 78)
        Me.DriverList.Margin = New System.Windows.Forms.Padding(4)
        Me.DriverList.Name = "DriverList"
        Me.DriverList.Size = New System.Drawing.Size(668, 470)
        Me.DriverList.TabIndex = 2
        Me.DriverList.UseCompatibleStateImageBehavior = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 28)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(137, 44)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Create Group"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 78)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(137, 44)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Create Run"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupLabel
        '
        Me.GroupLabel.AutoSize = True
        Me.GroupLabel.Location = New System.Drawing.Point(419, 28)
        Me.GroupLabel.Name = "GroupLabel"
        Me.GroupLabel.Size = New System.Drawing.Size(45, 16)
        Me.GroupLabel.TabIndex = 5
        Me.GroupLabel.Text = "Group"
        '
        'GroupDescription
        '
        Me.GroupDescription.AutoSize = True
        Me.GroupDescription.Location = New System.Drawing.Point(554, 28)
        Me.GroupDescription.Name = "GroupDescription"
        Me.GroupDescription.Size = New System.Drawing.Size(76, 16)
        Me.GroupDescription.TabIndex = 6
        Me.GroupDescription.Text = "Description"
        '
        'GroupCompetitors
        '
        Me.GroupCompetitors.AutoSize = True
        Me.GroupCompetitors.Location = New System.Drawing.Point(736, 28)
        Me.GroupCompetitors.Name = "GroupCompetitors"
        Me.GroupCompetitors.Size = New System.Drawing.Size(80, 16)
        Me.GroupCompetitors.TabIndex = 7
        Me.GroupCompetitors.Text = "Competitors"
        '
        'GroupType
        '
        Me.GroupType.AutoSize = True
        Me.GroupType.Location = New System.Drawing.Point(554, 56)
        Me.GroupType.Name = "GroupType"
        Me.GroupType.Size = New System.Drawing.Size(40, 16)
        Me.GroupType.TabIndex = 9
        Me.GroupType.Text = "Type"
        '
        'GroupTime
        '
        Me.GroupTime.AutoSize = True
        Me.GroupTime.Location = New System.Drawing.Point(419, 56)
        Me.GroupTime.Name = "GroupTime"
        Me.GroupTime.Size = New System.Drawing.Size(39, 16)
        Me.GroupTime.TabIndex = 8
        Me.GroupTime.Text = "Time"
        '
        'EventBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1094, 554)
        Me.Controls.Add(Me.GroupType)
        Me.Controls.Add(Me.GroupTime)
        Me.Controls.Add(Me.GroupCompetitors)
        Me.Controls.Add(Me.GroupDescription)
        Me.Controls.Add(Me.GroupLabel)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DriverList)
        Me.Controls.Add(Me.RunList)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "EventBuilder"
        Me.Text = "EventBuilder (Run and Group Creator)"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RunList As TreeView
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents LoadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FromXMLToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FromCSVToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FromServerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToXMLToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToCSVToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToServerLoginRequiredToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DriverList As ListView
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents GroupLabel As Label
    Friend WithEvents GroupDescription As Label
    Friend WithEvents GroupCompetitors As Label
    Friend WithEvents GroupType As Label
    Friend WithEvents GroupTime As Label
End Class
