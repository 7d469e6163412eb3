''' <summary>
''' Shows runs in a tree that stays expanded and drivers in a detail list. Loading adds flag icons,
''' five columns and one row through AddItem, and selecting a tree node sets the group label from
''' that node and its parent.
''' </summary>
Public Class EventBuilder
    Public returnString As DialogResult = DialogResult.OK
    Public myImageList As New ImageList
    Private Sub EventBuilder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RunList.ExpandAll()

        ' The order of adding fixes each flag's index: purple 0, green 1, yellow 2, red 3, black
        ' 4.
        myImageList.Images.Add(My.Resources.purpleflag)
        myImageList.Images.Add(My.Resources.greenflag)
        myImageList.Images.Add(My.Resources.yellowflag)
        myImageList.Images.Add(My.Resources.redflag)
        myImageList.Images.Add(My.Resources.blackflag)

        RunList.ImageList = myImageList

        ' Index 4 is the black flag, shown on the first root node whether or not it is selected.
        RunList.Nodes(0).SelectedImageIndex = 4
        RunList.Nodes(0).ImageIndex = 4

        DriverList.Columns.Add("#", 40, HorizontalAlignment.Center)
        DriverList.Columns.Add("No.", 70, HorizontalAlignment.Left)
        DriverList.Columns.Add("Name", 250, HorizontalAlignment.Right)
        DriverList.Columns.Add("Class", 100, HorizontalAlignment.Right)
        DriverList.Columns.Add("Transponder", 150, HorizontalAlignment.Right)

        DriverList.View = View.Details
        DriverList.GridLines = True
        DriverList.FullRowSelect = True

        AddItem("1", "123", "Jordan Blake", "Open Sprints", ("123456789"))
    End Sub

    Private Sub AddItem(Number As String, Car As String, Name As String, CarClass As String, Transpoder As Integer)
        ' Of the fifteen text slots, the first five fill the defined columns, and the transponder
        ' number becomes text here.
        Dim itm As New ListViewItem(New String(14) {Number, Car, Name, CarClass, Transpoder, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing})
        ' A call from another thread adds the row on the UI thread instead.
        If InvokeRequired Then
            Invoke(Sub()
                       DriverList.Items.Add(itm)
                   End Sub)
        Else
            DriverList.Items.Add(itm)
        End If
    End Sub

    Private Sub RunList_BeforeCollapse(sender As Object, e As TreeViewCancelEventArgs) Handles RunList.BeforeCollapse
        ' Cancelling every collapse keeps the tree fully expanded after ExpandAll.
        e.Cancel = True
    End Sub


    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub RunList_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles RunList.AfterSelect
        ' A root shows its own text, and a deeper node shows only its immediate parent and itself,
        ' as "Parent - Child".
        If RunList.SelectedNode.Level = 0 Then
            GroupLabel.Text = RunList.SelectedNode.Text
        Else
            GroupLabel.Text = RunList.SelectedNode.Parent.Text & " - " & RunList.SelectedNode.Text
        End If

    End Sub
End Class
