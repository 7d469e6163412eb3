' Keeps a folder of track record files and shows, for the picked track, its fast times and its
' total times, with ways to add, edit, delete, import and export them. LoadTracks fills TrackList
' and the parallel filelist together, so a row's Index gives its file name. Picking a row reads
' that file into TimeList or TotalTimeList by each line's lap field and stores the name in
' FileLoaded. Each edit goes through a dialog, changes a list view, then SaveFastTimes rewrites
' FileLoaded from both lists. Every reload after the first sets TrackListLock so the selection
' handler does not read times, and an empty FileLoaded keeps the new-time menu items off.
Imports System.IO

Public Class TrackRecords
    Public returnString As String
    ''' <summary>
    ''' File names of the tracks, in the same order as the TrackList rows, so a row Index picks its
    ''' file; it is also handed to the import and server dialogs.
    ''' </summary>
    Public filelist As List(Of String)
    ''' <summary>
    ''' Taken from Form1 when the form is made. Paths are built by plain concatenation such as
    ''' FileLocation &amp; name, so it has to end with a path separator for files to land inside the
    ''' folder.
    ''' </summary>
    Dim FileLocation As String = Form1.RecordsFilelocation
    ''' <summary>
    ''' While True, TrackList_SelectedIndexChanged skips its body, so rebuilding the track rows
    ''' neither clears nor reloads the time lists.
    ''' </summary>
    Dim TrackListLock As Boolean = False
    ''' <summary>
    ''' Name of the track file whose times are shown. When it is empty, SaveFastTimes builds the
    ''' folder path itself, which File.Exists reports False for, so nothing is written.
    ''' </summary>
    Dim FileLoaded As String = ""
    ''' <summary>
    ''' Name of the list view that last got a mouse button up; RightClickMenu uses it to choose
    ''' which list its Edit or Delete acts on.
    ''' </summary>
    Public SenderName As String = ""
    ''' <summary>
    ''' The menu shown by the last right click. The next right click disposes it.
    ''' </summary>
    Dim RightMenu As ContextMenuStrip

    Private Sub TrackList_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles TrackList.ColumnWidthChanged, TimeList.ColumnWidthChanged, TotalTimeList.ColumnWidthChanged
        ' sender is used late bound, so this one handler serves all three lists and shows the
        ' width of the column just resized.
        Label3.Text = sender.Columns.Item(e.ColumnIndex).Width.ToString
    End Sub

    Private Sub TrackRecords_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Column order sets the SubItems indexes used everywhere below: TimeList 0 time, 1 date, 2
        ' class, 3 comment; TotalTimeList 0 time, 1 date, 2 class, 3 laps, 4 comment.
        TimeList.Columns.Add("Time", 105, HorizontalAlignment.Right)
        TimeList.Columns.Add("Date", 105, HorizontalAlignment.Right)
        TimeList.Columns.Add("Class", 125, HorizontalAlignment.Right)
        TimeList.Columns.Add("Comment", 290, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Time", 105, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Date", 105, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Class", 125, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Laps", 70, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Comment", 220, HorizontalAlignment.Right)
        TrackList.Columns.Add("Track", 234, HorizontalAlignment.Right)
        TrackList.Columns.Add("Length", 85, HorizontalAlignment.Right)
        TimeList.View = View.Details
        TimeList.GridLines = True
        TimeList.FullRowSelect = True
        TotalTimeList.View = View.Details
        TotalTimeList.GridLines = True
        TotalTimeList.FullRowSelect = True
        TrackList.View = View.Details
        TrackList.GridLines = True
        TrackList.FullRowSelect = True
        TrackList.MultiSelect = False
        ' This first load runs without TrackListLock; no track is picked yet, so FileLoaded is
        ' normally still empty here.
        LoadTracks()
        If FileLoaded = "" Then
            NewFastTimeToolStripMenuItem.Enabled = False
            NewTotalTimeToolStripMenuItem.Enabled = False
        End If

    End Sub

    Private Sub AddItemTrackList(ByVal Name As String, ByVal length As String)
        ' Fifteen slots are made but only two are filled, so the row gets extra empty subitems
        ' past the two columns.
        Dim ItemText(14) As String
        ItemText(0) = Name
        ItemText(1) = length
        Dim itm = New ListViewItem(ItemText)
        ' Controls may only be changed on the thread that made them, so a call from another thread
        ' is passed to the UI thread through Invoke.
        If InvokeRequired Then
            Invoke(Sub() TrackList.Items.Add(itm))
        Else
            TrackList.Items.Add(itm)
        End If
    End Sub

    Private Sub AddItemTotalTimeList(ByVal Edit As Integer, ByVal Time As String, ByVal CarDate As String, ByVal CarClass As String, ByVal Laps As String, ByVal Comment As String)
        ' Fifteen slots again; slots 0 to 4 follow the TotalTimeList columns, with laps before
        ' comment.
        Dim ItemText(14) As String
        ItemText(0) = Time
        ItemText(1) = CarDate
        ItemText(2) = CarClass
        ItemText(3) = Laps
        ItemText(4) = Comment
        Dim itm = New ListViewItem(ItemText)
        ' Long but effective method of finding if a class is already in Totaltime and combining laps and comments of multiple cars / dates 
        Dim index As Integer = 0
        Dim rIndex As Integer = -1
        Dim UpdateItem As Boolean = False
        ' The row scan runs only when FindItemWithText finds the class text in the list; otherwise
        ' rIndex stays -1 and the record is added, or inserted at Edit.
        If TotalTimeList.FindItemWithText(CarClass) IsNot Nothing Then
            ' A row matches only when both class and lap count are equal. With rows [A,10] and
            ' [B,10], a new B at 10 laps stops at index 1 and replaces that row; a new B at 20
            ' laps runs past both rows, so index ends at 2.
            For Each item As ListViewItem In TotalTimeList.Items
                If CarClass = item.SubItems(2).Text And Laps = item.SubItems(3).Text Then
                    UpdateItem = True
                    Exit For
                End If
                index = index + 1
            Next
            ' rIndex is the matching row, or Items.Count when no row matched; in that case
            ' UpdateItem is still False and the record is added or inserted, not replaced.
            rIndex = index
        End If
        If InvokeRequired Then
            Invoke(Sub()
                       If rIndex = -1 Then
                           If Edit = -1 Then
                               TotalTimeList.Items.Add(itm)
                           Else
                               TotalTimeList.Items.Insert(Edit, itm)
                           End If
                       Else
                           If UpdateItem Then
                               ' Replacing keeps one row for each class and lap count, and the new
                               ' record's time, date and comment take the place of the old ones.
                               TotalTimeList.Items(rIndex) = itm
                           Else
                               If Edit = -1 Then
                                   TotalTimeList.Items.Add(itm)
                               Else
                                   TotalTimeList.Items.Insert(Edit, itm)
                               End If
                           End If
                       End If
                   End Sub)
        Else
            If rIndex = -1 Then
                If Edit = -1 Then
                    TotalTimeList.Items.Add(itm)
                Else
                    TotalTimeList.Items.Insert(Edit, itm)
                End If
            Else
                If UpdateItem Then
                    TotalTimeList.Items(rIndex) = itm
                Else
                    If Edit = -1 Then
                        TotalTimeList.Items.Add(itm)
                    Else
                        TotalTimeList.Items.Insert(Edit, itm)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fast times hold one row for each class. A row of the same class is replaced, otherwise the
    ''' row is added, or inserted at Edit when Edit is not -1.
    ''' </summary>
    Private Sub AddItemTimeList(ByVal Edit As Integer, ByVal Time As String, ByVal CarDate As String, ByVal CarClass As String, ByVal Comment As String)
        Dim ItemText(14) As String
        ItemText(0) = Time
        ItemText(1) = CarDate
        ItemText(2) = CarClass
        ItemText(3) = Comment
        Dim itm = New ListViewItem(ItemText)
        ' When editing, NewFastTime has already removed the row at Edit. If the class is unchanged
        ' no other row matches, so the record goes back in at Edit; if it was changed to a class
        ' held by another row, that row is replaced instead.
        Dim rIndex As Integer = -1
        For Each item As ListViewItem In TimeList.Items
            If item.SubItems(2).Text = CarClass Then
                ' The first row of the same class wins, whatever its time, so a later record of
                ' that class always overwrites the earlier one.
                rIndex = item.Index
                Exit For
            End If
        Next
        If InvokeRequired Then
            Invoke(Sub()
                       If rIndex = -1 Then
                           If Edit = -1 Then
                               TimeList.Items.Add(itm)
                           Else
                               TimeList.Items.Insert(Edit, itm)
                           End If
                       Else
                           TimeList.Items(rIndex) = itm
                       End If
                   End Sub)
        Else
            If rIndex = -1 Then
                If Edit = -1 Then
                    TimeList.Items.Add(itm)
                Else
                    TimeList.Items.Insert(Edit, itm)
                End If
            Else
                TimeList.Items(rIndex) = itm
            End If
        End If
    End Sub

    Private Sub TrackList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TrackList.SelectedIndexChanged
        Try
            ' The focused row is read, not the selection; both conditions are checked on each call
            ' because And does not short-circuit.
            If TrackList.FocusedItem IsNot Nothing And TrackListLock = False Then
                NewFastTimeToolStripMenuItem.Enabled = True
                NewTotalTimeToolStripMenuItem.Enabled = True
                ClearDisplays(TimeList)
                ClearDisplays(TotalTimeList)
                ' Works because LoadTracks adds to TrackList and filelist in the same loop, so row
                ' Index and list position agree.
                Dim TrackName As String = filelist.Item(TrackList.FocusedItem.Index)
                ' Set before reading, so each later save goes to the file now on screen.
                FileLoaded = TrackName
                ' Line layout is "Laps,Time,Date,Class,Comment,". A lap field of "0" marks a fast
                ' time. Any other value is the lap count of a total time. A blank or shorter line
                ' holds no record and is passed over.
                For Each line As String In System.IO.File.ReadAllLines(FileLocation & TrackName)
                    ' Each raw line is echoed to the console as it is read.
                    Console.WriteLine(line)
                    Dim DataLine As String() = line.Split(",")
                    If DataLine.Length < 5 Then Continue For
                    If DataLine(0) = "0" Then
                        ' Edit -1 appends; since AddItemTimeList keeps one row for each class, a
                        ' second fast-time line of a class replaces the first, so the last one in
                        ' the file is shown.
                        AddItemTimeList(-1, DataLine(1), DataLine(2), DataLine(3), DataLine(4))
                    ElseIf DataLine(0) <> "0" Then
                        ' Arguments go in time, date, class, laps, comment order, taking the lap
                        ' count from field 0. For lines with the same class and laps, the later
                        ' line replaces the earlier row.
                        AddItemTotalTimeList(-1, DataLine(1), DataLine(2), DataLine(3), DataLine(0), DataLine(4))
                    End If
                Next
            End If
        Catch ex As Exception
            ' A track that could not be read is not saved over: no file is loaded and new times
            ' stay off until a track is read.
            FileLoaded = ""
            NewFastTimeToolStripMenuItem.Enabled = False
            NewTotalTimeToolStripMenuItem.Enabled = False
            MsgBox(ex.Message, MsgBoxStyle.Critical, "File could not be read")
        End Try
    End Sub

    ''' <summary>
    ''' Takes Object and calls Items.Clear and Refresh late bound, so any control having both works;
    ''' Nothing is left alone.
    ''' </summary>
    Private Sub ClearDisplays(ByVal objToClear As Object)
        If objToClear IsNot Nothing Then
            objToClear.Items.Clear()
            objToClear.Refresh()
        End If
    End Sub

    Private Sub LoadTracks()
        ' Both the rows and filelist start over, which keeps their indexes in step.
        ClearDisplays(TrackList)
        filelist = New List(Of String)
        Dim RecordsDir As New DirectoryInfo(FileLocation)
        For Each File In RecordsDir.GetFiles
            ' Names have the form Track.Length.txt, where Length may hold a decimal point.
            ' "Brands.4.txt" gives 4 Km; "Silverstone.5.9.txt" gives 5.9 Km. A name with fewer
            ' than three dot-separated parts makes the NameParts(2) read throw.
            Dim NameParts As String() = File.Name.Split(".")
            If NameParts(2) = "txt" Then
                AddItemTrackList(NameParts(0), NameParts(1) + " Km")
            Else
                AddItemTrackList(NameParts(0), NameParts(1) + "." + NameParts(2) + " Km")
            End If
            ' The full file name is stored at the same position as its row, which is what every
            ' filelist.Item(FocusedItem.Index) lookup relies on.
            filelist.Add(File.Name)
            Console.WriteLine(File.Name)
        Next
    End Sub

    Private Sub TrackList_DoubleClick(sender As Object, e As EventArgs) Handles TrackList.DoubleClick
        EditTrack()
    End Sub

    Private Sub NewTrackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewTrackToolStripMenuItem.Click
        CreateTrack()
    End Sub

    Private Sub NewFastTimeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewFastTimeToolStripMenuItem.Click
        NewFastTime(-1, "", "", "", "")
    End Sub

    Private Sub NewTotalTimeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewTotalTimeToolStripMenuItem.Click
        NewTotalTime(-1, "", "", "", "", "")
    End Sub

    Private Sub TrackList_MouseUp(sender As Object, e As MouseEventArgs) Handles TrackList.MouseUp, TimeList.MouseUp, TotalTimeList.MouseUp
        ' Set on any button, so a left click also changes which list a later menu choice targets.
        SenderName = sender.Name.ToString
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If RightMenu IsNot Nothing Then RightMenu.Dispose()
            Dim m As New ContextMenuStrip
            RightMenu = m
            ' Add Header Lines as Non selectable
            If Not IsNothing(CType(sender, ListView).FocusedItem) Then
                Dim TextLine As String = ""
                ' The header shows the track name for TrackList and the class column (SubItems(2))
                ' for both time lists.
                If SenderName = "TrackList" Then TextLine = TrackList.Items.Item(TrackList.FocusedItem.Index).Text
                If SenderName = "TimeList" Then TextLine = TimeList.Items.Item(TimeList.FocusedItem.Index).SubItems(2).Text
                If SenderName = "TotalTimeList" Then TextLine = TotalTimeList.Items.Item(TotalTimeList.FocusedItem.Index).SubItems(2).Text
                m.Items.Add(TextLine).Enabled = False
                Dim EditItem As ToolStripItem = m.Items.Add("Edit")
                ' The tags 1 and 2 are how RightClickMenu tells Edit from Delete, since both items
                ' share the one handler.
                EditItem.Tag = 1
                AddHandler EditItem.Click, New EventHandler(AddressOf RightClickMenu)
                Dim DeleteItem As ToolStripItem = m.Items.Add("Delete")
                DeleteItem.Tag = 2
                AddHandler DeleteItem.Click, New EventHandler(AddressOf RightClickMenu)
            End If
            If SenderName = "TrackList" Then m.Show(TrackList, e.Location)
            If SenderName = "TimeList" Then m.Show(TimeList, e.Location)
            If SenderName = "TotalTimeList" Then m.Show(TotalTimeList, e.Location)

        End If
    End Sub

    Private Sub RightClickMenu(sender As Object, e As EventArgs)
        ' The tag set in TrackList_MouseUp is read back as the action id; SenderName, also set
        ' there, picks the list.
        Dim id As Integer = CType(sender, ToolStripMenuItem).Tag
        Select Case id
            Case 1
                If SenderName = "TrackList" Then
                    EditTrack()
                ElseIf SenderName = "TimeList" Then
                    EditTime()
                ElseIf SenderName = "TotalTimeList" Then
                    EditTotalTime()
                End If
            Case 2
                If SenderName = "TrackList" Then
                    DeleteTrack()
                ElseIf SenderName = "TimeList" Then
                    DeleteTime()
                ElseIf SenderName = "TotalTimeList" Then
                    DeleteTotalTime()
                End If
            Case 3
            Case 4
        End Select
    End Sub

    Private Sub DeleteTrack()
        ' The file is found through filelist by the focused row, not by the shown name text.
        Dim TrackToDelete As String = filelist.Item(TrackList.FocusedItem.Index)
        TrackToDelete = FileLocation & TrackToDelete
        ' A file already gone is passed over, and the track list is still reloaded.
        If My.Computer.FileSystem.FileExists(TrackToDelete) Then
            My.Computer.FileSystem.DeleteFile(TrackToDelete)
        End If
        ' The lock keeps the reload from loading times. The time lists are then cleared, so no
        ' track is loaded any more and new times stay off until one is picked.
        TrackListLock = True
        filelist.Clear()
        LoadTracks()
        TrackListLock = False
        ClearDisplays(TimeList)
        ClearDisplays(TotalTimeList)
        FileLoaded = ""
        NewFastTimeToolStripMenuItem.Enabled = False
        NewTotalTimeToolStripMenuItem.Enabled = False
    End Sub

    Private Sub DeleteTime()
        ' Removing the row and then rewriting the whole file from both lists is how the record
        ' leaves the file.
        TimeList.Items.RemoveAt(TimeList.FocusedItem.Index)
        SaveFastTimes()
    End Sub

    Private Sub DeleteTotalTime()
        TotalTimeList.Items.RemoveAt(TotalTimeList.FocusedItem.Index)
        ' SaveFastTimes writes both lists, so it stores total times as well.
        SaveFastTimes()
    End Sub

    Private Sub EditTrack()
        Dim OldTrackName As String = filelist.Item(TrackList.FocusedItem.Index)
        Dim f1 As New AddTrackRecord
        With f1
            .NameIn = "Edit Track Record"
            .TrackNameOut = TrackList.Items.Item(TrackList.FocusedItem.Index).SubItems(0).Text
            ' The length column reads like "5.9 Km"; the text before the space is the bare
            ' distance the dialog expects.
            Dim distanceArray As String() = TrackList.Items.Item(TrackList.FocusedItem.Index).SubItems(1).Text.Split(" ")
            .TrackDistanceOut = distanceArray(0)
        End With
        Try
            If (f1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                ' Built in the same Track.Length.txt form LoadTracks parses, so an unchanged name
                ' and distance gives back the old name and no rename is done.
                Dim TrackName As String = f1.TrackNameOut + "." + f1.TrackDistanceOut + ".txt"
                If TrackName = OldTrackName Then
                    ' Do Nothing     
                Else
                    ' Rename
                    My.Computer.FileSystem.RenameFile((FileLocation & OldTrackName), TrackName)
                    ' The times shown are the renamed track's, so they are saved under its new name.
                    If FileLoaded = OldTrackName Then FileLoaded = TrackName
                End If
                ' Lock held over the reload so no times are read while the rows are rebuilt; the
                ' time lists stay as they were.
                TrackListLock = True
                filelist.Clear()
                LoadTracks()
                TrackListLock = False
            End If
        Finally
            f1.Dispose()
        End Try
    End Sub

    Private Sub EditTime()
        ' Values of the focused row fill the dialog; NewFastTime then replaces that row at the
        ' same index.
        Dim Time As String = TimeList.Items.Item(TimeList.FocusedItem.Index).SubItems(0).Text
        Dim idate As String = TimeList.Items.Item(TimeList.FocusedItem.Index).SubItems(1).Text
        Dim iclass As String = TimeList.Items.Item(TimeList.FocusedItem.Index).SubItems(2).Text
        Dim icomment As String = TimeList.Items.Item(TimeList.FocusedItem.Index).SubItems(3).Text
        ' ListItem updated in New Fast time function
        NewFastTime(TimeList.FocusedItem.Index, Time, idate, iclass, icomment)
    End Sub

    Private Sub EditTotalTime()
        Dim Time As String = TotalTimeList.Items.Item(TotalTimeList.FocusedItem.Index).SubItems(0).Text
        Dim idate As String = TotalTimeList.Items.Item(TotalTimeList.FocusedItem.Index).SubItems(1).Text
        Dim iclass As String = TotalTimeList.Items.Item(TotalTimeList.FocusedItem.Index).SubItems(2).Text
        ' The comment is read from column 4 and the laps from column 3, then passed laps first to
        ' match NewTotalTime's order.
        Dim icomment As String = TotalTimeList.Items.Item(TotalTimeList.FocusedItem.Index).SubItems(4).Text
        Dim ilap As String = TotalTimeList.Items.Item(TotalTimeList.FocusedItem.Index).SubItems(3).Text
        ' ListItem updated in New Total time function
        NewTotalTime(TotalTimeList.FocusedItem.Index, Time, idate, iclass, ilap, icomment)
    End Sub

    Private Sub CreateTrack(Optional ByVal TrackName As String = "", Optional ByVal TrackDistance As String = "", Optional ByVal PopupName As String = "")
        Dim f1 As New AddTrackRecord
        f1.TrackNameOut = TrackName
        f1.TrackDistanceOut = TrackDistance
        ' The dialog title is set only when a name is given, so a plain new track keeps the
        ' dialog's own title.
        If PopupName <> "" Then f1.NameIn = PopupName
        Try
            If (f1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                Dim NewFileName As String = f1.TrackNameOut + "." + f1.TrackDistanceOut + ".txt"
                ' Don't create the file if it already exists
                If (f1.TrackNameOut.Length > 0) And (f1.TrackDistanceOut.Length > 0) And Not My.Computer.FileSystem.FileExists(FileLocation + NewFileName) Then
                    ' File.Create returns an open stream; closing it at once leaves an empty track
                    ' file holding no records.
                    System.IO.File.Create(FileLocation + NewFileName).Close()
                    TrackListLock = True
                    filelist.Clear()
                    LoadTracks()
                    TrackListLock = False
                End If
            End If
        Finally
            f1.Dispose()
        End Try
    End Sub

    Private Sub NewFastTime(ByVal Edit As Integer, ByVal TimeIn As String, ByVal DateIn As String, ByVal ClassIn As String, ByVal CommentIn As String)
        Dim f1 As New NewFastTime
        ' Edit -1 marks a new record and leaves the dialog blank; any other value is the row being
        ' edited, whose values prefill it.
        If Edit <> -1 Then
            f1.TimeIn = TimeIn
            f1.DateIn = DateIn
            f1.ClassIn = ClassIn
            f1.CommentIn = CommentIn
        End If
        Try
            If (f1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                If Edit <> -1 Then
                    ' The old row is removed first, so AddItemTimeList can insert the new one at
                    ' the same index, unless its class matches another row, which is then
                    ' replaced.
                    TimeList.Items.RemoveAt(Edit)
                    AddItemTimeList(Edit, f1.TimeIn, f1.DateIn, f1.ClassIn, f1.CommentIn)
                Else
                    AddItemTimeList(Edit, f1.TimeIn, f1.DateIn, f1.ClassIn, f1.CommentIn)
                End If
                ' Saved only on OK; Cancel leaves both the list and the file as they were.
                SaveFastTimes()
            End If
        Finally
            f1.Dispose()
        End Try
    End Sub

    Private Sub NewTotalTime(ByVal Edit As Integer, ByVal TimeIn As String, ByVal DateIn As String, ByVal ClassIn As String, ByVal LapsIn As String, ByVal CommentIn As String)
        Dim f1 As New NewTotalTime
        If Edit <> -1 Then
            f1.TimeIn = TimeIn
            f1.DateIn = DateIn
            f1.ClassIn = ClassIn
            f1.LapsIn = LapsIn
            f1.CommentIn = CommentIn
        End If
        Try
            If (f1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                If Edit <> -1 Then
                    ' Same pattern as NewFastTime: remove the edited row, then insert at Edit or
                    ' replace a row with the same class and laps.
                    TotalTimeList.Items.RemoveAt(Edit)
                    AddItemTotalTimeList(Edit, f1.TimeIn, f1.DateIn, f1.ClassIn, f1.LapsIn, f1.CommentIn)
                Else
                    AddItemTotalTimeList(Edit, f1.TimeIn, f1.DateIn, f1.ClassIn, f1.LapsIn, f1.CommentIn)
                End If
                ' The file is rewritten from both lists at once.
                SaveFastTimes()
            End If
        Finally
            f1.Dispose()
        End Try
    End Sub

    Private Sub TimeList_DoubleClick(sender As Object, e As EventArgs) Handles TimeList.DoubleClick
        EditTime()
    End Sub

    Private Sub TotalTimeList_DoubleClick(sender As Object, e As EventArgs) Handles TotalTimeList.DoubleClick
        EditTotalTime()
    End Sub

    ''' <summary>
    ''' Writes fast times first with a "0" lap field, then total times with the laps first. This is
    ''' the layout SelectedIndexChanged reads back. The trailing comma leaves an empty sixth field.
    ''' Every reader splits the lines at commas, so a comma typed in a class or comment is saved as
    ''' a semicolon.
    ''' </summary>
    Private Sub SaveFastTimes()
        ' Save to File     - CSV TEXT FILE eg "2.36,20/10/2019,Historic D,Circuit"
        Dim FilePath = FileLocation & FileLoaded
        Dim WriteLineList = New List(Of String)

        ' Only an existing track file is rewritten, so a file removed in the meantime, or an empty
        ' FileLoaded, writes nothing.
        If IO.File.Exists(FilePath) Then
            IO.File.Delete(FilePath)                ' delete the existing file
            ' add fast time lines
            For Each item As ListViewItem In TimeList.Items
                ' A fast time "1:23.4" in class "GT, Pro" becomes "0,1:23.4,<date>,GT;
                ' Pro,<comment>,". Time and date are written as they stand.
                WriteLineList.Add("0," + item.SubItems(0).Text + "," + item.SubItems(1).Text + "," + item.SubItems(2).Text.Replace(",", ";") + "," + item.SubItems(3).Text.Replace(",", ";") + ",")
            Next
            For Each item As ListViewItem In TotalTimeList.Items
                ' Total time lines start with the lap count taken from column 3, so on reading any
                ' lap field other than "0" marks a total time.
                WriteLineList.Add(item.SubItems(3).Text + "," + item.SubItems(0).Text + "," + item.SubItems(1).Text + "," + item.SubItems(2).Text.Replace(",", ";") + "," & item.SubItems(4).Text.Replace(",", ";") + ",")
            Next
            ' Write out the List
            Using file As New StreamWriter(FilePath)
                For Each line As String In WriteLineList
                    file.WriteLine(line)
                Next
                file.Flush()
                file.Close()
            End Using
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click
        uniFunctions.AccessHelp()
    End Sub

    Private Sub FromCSVToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromCSVToolStripMenuItem.Click
        ' The dialog result is not checked; the test below treats the name "OpenFileDialog1" as
        ' meaning no file was chosen.
        OpenFileDialog1.ShowDialog()
        ' Deselect lists as this will Crash it
        For Each item As ListViewItem In TrackList.Items
            item.Selected = False
        Next
        If OpenFileDialog1.FileName <> "OpenFileDialog1" Then
            ' Any answer other than No goes ahead.
            Dim DeleteOrNot = MsgBox("Are You Sure", MsgBoxStyle.YesNo, "Replace ALL tracks with Import Data?")
            If DeleteOrNot <> vbNo Then
                Dim currentTimeList As New ListView
                Dim currentTotalTimeList As New ListView
                Try
                    ' The file is read before any track is deleted, so one that cannot be read
                    ' leaves the tracks as they were.
                    Dim ImportLines As String() = System.IO.File.ReadAllLines(OpenFileDialog1.FileName)
                    ' Delete all Tracks
                    DeleteAllTracks()
                    For Each line As String In ImportLines
                        ' Import lines follow the export layout
                        ' Track.Length,Laps,Time,Date,Class,Comment, and the exporter adds a
                        ' trailing comma.
                        Dim LineOut As String() = Split(line, ",")
                        ' Six fields are needed because LineOut(5), the comment, is read below.
                        If LineOut.Length < 6 Then Continue For     ' A blank or short line holds no record
                        ' A line is skipped when its first field is empty, or when it is the
                        ' export header with "Track.Length" then "Laps". IsInRecordsFolder also
                        ' drops any line whose track field, such as one holding ".." or a
                        ' separator, would resolve to a file outside the records folder.
                        If Not ((LineOut(0) = "Track.Length" Or LineOut(0) = "") And (LineOut(1) = "Laps" Or LineOut(0) = "")) And IsInRecordsFolder(FileLocation + LineOut(0) + ".txt") Then
                            ' AppendText creates the file if it is missing, so the first line of a
                            ' track makes its file and later lines add to it; "Brands.4" becomes
                            ' "Brands.4.txt", the form LoadTracks parses.
                            Using Sw As System.IO.StreamWriter = System.IO.File.AppendText((FileLocation + LineOut(0) + ".txt"))
                                ' The lap text is compared with the number 0, so "0" and "00" both
                                ' count as a fast time; that lap field is then always written as
                                ' "0".
                                If LineOut(1) <> 0 Then     ' For Totaltimes lap number is put before the time
                                    Sw.WriteLine(LineOut(1) + "," + LineOut(2) + "," + LineOut(3) + "," + LineOut(4) + "," + LineOut(5) + ",")
                                Else                          ' For FastTimes use "0" as lap
                                    Sw.WriteLine("0" + "," + LineOut(2) + "," + LineOut(3) + "," + LineOut(4) + "," + LineOut(5) + ",")
                                End If
                            End Using
                        End If
                    Next
                    ' The new track files are listed with the lock held; the time lists were
                    ' already cleared by DeleteAllTracks.
                    TrackListLock = True
                    filelist.Clear()
                    LoadTracks()
                    TrackListLock = False
                Catch ex As IO.IOException
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "File could not be read")
                End Try
            Else
                'Do nothing
            End If
        End If
    End Sub

    Private Function IsInRecordsFolder(ByVal filePath As String) As Boolean
        ' Adding "x.txt" makes GetDirectoryName return the folder itself. With FileLocation
        ' "C:\R\" the base is "C:\R"; "C:\R\A.5.txt" has the same parent and passes, while
        ' "C:\R\..\A.txt" resolves to "C:\" and fails. Case is ignored in the compare.
        Dim baseDir As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(FileLocation & "x.txt"))
        Dim targetDir As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(filePath))
        Return String.Equals(baseDir, targetDir, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Deletes every file in the folder, whatever its extension, and resets filelist and the lists
    ''' to empty, with no track loaded.
    ''' </summary>
    Private Sub DeleteAllTracks()
        ClearDisplays(TrackList)
        ClearDisplays(TimeList)
        ClearDisplays(TotalTimeList)
        FileLoaded = ""
        NewFastTimeToolStripMenuItem.Enabled = False
        NewTotalTimeToolStripMenuItem.Enabled = False
        ' A fresh list empties filelist before any file is removed.
        filelist = New List(Of String)
        Dim RecordsDir As New DirectoryInfo(FileLocation)
        For Each File In RecordsDir.GetFiles
            Dim TrackToDelete As String = FileLocation & File.Name
            If My.Computer.FileSystem.FileExists(TrackToDelete) Then
                My.Computer.FileSystem.DeleteFile(TrackToDelete)
            End If
        Next File
    End Sub

    Private Sub ToCSVFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToCSVFileToolStripMenuItem.Click
        Try
            ' A cancelled dialog or an empty name means no file was chosen.
            If SaveFileDialog1.ShowDialog() <> DialogResult.OK OrElse SaveFileDialog1.FileName = "" Then
                ' do Nothing
            Else
                ' check for file in location
                If My.Computer.FileSystem.FileExists(SaveFileDialog1.FileName) Then
                    ' Delete it and create a new blank one
                    My.Computer.FileSystem.DeleteFile(SaveFileDialog1.FileName)
                End If
                ' Combine all text files into One  Track.Length,Laps,Time,Date,Class,Comment
                Dim RecordsDir As New DirectoryInfo(FileLocation)
                Dim TrackFiles = RecordsDir.GetFiles
                Using Sw As System.IO.StreamWriter = System.IO.File.AppendText(SaveFileDialog1.FileName)
                    Sw.WriteLine("Track.Length,Laps,Time,Date,Class,Comment")
                    For Each File In TrackFiles
                        ' The same name parsing as LoadTracks, but the dot is kept:
                        ' "Silverstone.5.9.txt" gives "Silverstone.5.9", which the CSV import
                        ' turns back into "Silverstone.5.9.txt".
                        Dim NameParts As String() = File.Name.Split(".")
                        Dim Track As String = ""
                        If NameParts(2) = "txt" Then
                            Track = NameParts(0) + "." + NameParts(1)
                        Else
                            Track = NameParts(0) + "." + NameParts(1) + "." + NameParts(2)
                        End If
                        For Each line As String In System.IO.File.ReadAllLines(File.FullName)
                            Console.WriteLine(line)
                            Dim DataLine As String() = line.Split(",")
                            If DataLine.Length < 5 Then Continue For     ' A blank or short line holds no record
                            ' write one line for each record
                            Sw.WriteLine(Track + "," + DataLine(0) + "," + DataLine(1) + "," + DataLine(2) + "," & DataLine(3) + "," + DataLine(4) + ",")
                        Next
                        Console.WriteLine(File.Name)
                    Next
                End Using
            End If
        Catch ex As IO.IOException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "File could not be Saved")
        End Try
    End Sub

    Private Sub FromOrbitsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromOrbitsToolStripMenuItem.Click
        OpenFileDialog2.ShowDialog()
        If OpenFileDialog2.FileName = "OpenFileDialog2" Then
            ' do nothing 
        Else
            ' for each line in orbit retrieve data selection then compare if its lap with a fast time of delete if not faster
            Dim ImportOrbitsRecord As New ImportOrbitsRecords
            ' The dialog gets the chosen file and the track file names; after OK the file named by
            ' its NewName is read and rewritten below.
            ImportOrbitsRecord.OrbitsFile = OpenFileDialog2.FileName
            ImportOrbitsRecord.TrackList = filelist
            Try
                If (ImportOrbitsRecord.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then

                    ' Lines of the imported file are filtered to keep the fastest Laptime for each class then written back using SaveTimes
                    Dim NewListView As New ListView
                    ' Every line passes through FixFastTime, which keeps adding to the one
                    ' ListView, so fast times are reduced to the best per class across the whole
                    ' file.
                    For Each line As String In System.IO.File.ReadAllLines(ImportOrbitsRecord.NewName)
                        NewListView = FixFastTime(NewListView, line)
                    Next
                    ' The filtered rows replace the file's contents; SaveTimes writes only when
                    ' the file exists, which it does here because it was just read.
                    SaveTimes(NewListView, ImportOrbitsRecord.NewName)
                    ClearDisplays(TimeList)
                    ClearDisplays(TotalTimeList)
                    ' No track is loaded until one is picked.
                    FileLoaded = ""
                    NewFastTimeToolStripMenuItem.Enabled = False
                    NewTotalTimeToolStripMenuItem.Enabled = False
                    ' Reloaded under the lock so the new or changed track file appears without
                    ' loading any times.
                    TrackListLock = True
                    filelist.Clear()
                    LoadTracks()
                    TrackListLock = False
                End If
            Finally
                ImportOrbitsRecord.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Item columns are the raw file fields: 0 laps, 1 time, 2 date, 3 class, 4 comment. Fast times
    ''' keep one row for each class, holding the faster time. Total times are always added. A line
    ''' of fewer than five comma fields holds no record and is left out.
    ''' </summary>
    Private Function FixFastTime(ByVal inListView As ListView, ByVal itemToAdd As String) As ListView
        ' The ListView passed in is changed and returned, not copied; its rows hold raw file
        ' fields, not the TimeList column order.
        Dim ListView1 As ListView = inListView
        ListView1.View = View.Details
        ListView1.GridLines = True
        ListView1.FullRowSelect = True
        ' Six slots, so each row has a sixth subitem left empty.
        Dim Trackitm As String() = New String(5) {}
        Dim LineFields As String() = itemToAdd.Split(",")
        If LineFields.Length < 5 Then Return ListView1
        Trackitm(0) = LineFields(0)
        Trackitm(1) = LineFields(1)
        Trackitm(2) = LineFields(2)
        Trackitm(3) = LineFields(3)
        Trackitm(4) = LineFields(4)
        Dim itm = New ListViewItem(Trackitm)
        If LineFields(0) = "0" Then        ' Fast Time
            Dim index As Integer = -1
            For Each item As ListViewItem In ListView1.Items
                ' Only earlier fast-time rows (lap field "0") of the same class are compared;
                ' total time rows are never matched.
                If item.SubItems(0).Text = "0" And item.SubItems(3).Text = LineFields(3) Then
                    index = item.Index
                    Exit For
                End If
            Next
            If index = -1 Then
                ListView1.Items.Add(itm)
            Else
                Dim time1 = ListView1.Items(index).SubItems(1).Text
                Dim time2 = LineFields(1)
                ' When ReturnFaster gives back the existing time string, the new line is dropped;
                ' otherwise the existing row is replaced by it.
                If uniFunctions.ReturnFaster(time1, time2) = time1 Then         '  Ignore line or replace existing
                    Return ListView1
                Else            ' time2 is faster - replace the entry
                    ListView1.Items(index) = itm
                End If
            End If
        Else              ' Total Time add using Track and laps as key to similar entries - show all
            ListView1.Items.Add(itm)
        End If
        Return ListView1
    End Function

    Private Sub SaveTimes(ByVal ListToSave As ListView, ByVal SaveName As String)
        ' Save to File     - CSV TEXT FILE eg "2.36,20/10/2019,Historic C,Circuit"
        Dim WriteLineList = New List(Of String)
        ' Check for existing file
        If IO.File.Exists(SaveName) Then
            IO.File.Delete(SaveName)                ' delete the existing file
            ' Fields are written back in the file's own order (laps, time, date, class, comment).
            ' They came from splitting at commas, so they hold no commas to replace.
            For Each item As ListViewItem In ListToSave.Items
                WriteLineList.Add(item.SubItems(0).Text + "," + item.SubItems(1).Text + "," + item.SubItems(2).Text + "," & item.SubItems(3).Text + "," + item.SubItems(4).Text + ",")
            Next
            ' Write out the List
            Using file As New StreamWriter(SaveName)
                For Each line As String In WriteLineList
                    file.WriteLine(line)
                Next
                file.Flush()
                file.Close()
            End Using
        End If
    End Sub

    Private Sub FromServerToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles FromServerToolStripMenuItem1.Click
        Dim RecordsFromServer As New RecordsFromServer
        ' The track file names go to the dialog before it is shown.
        RecordsFromServer.ListOfTracks = filelist
        Try
            RecordsFromServer.ShowDialog()
            ' Update Lists to reload the lists after the update
            ClearDisplays(TimeList)
            ClearDisplays(TotalTimeList)
            ' No track is loaded until one is picked.
            FileLoaded = ""
            NewFastTimeToolStripMenuItem.Enabled = False
            NewTotalTimeToolStripMenuItem.Enabled = False
            TrackListLock = True
            filelist.Clear()
            LoadTracks()
            TrackListLock = False
        Finally
            RecordsFromServer.Dispose()
        End Try
    End Sub

    Private Sub ToServerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToServerToolStripMenuItem.Click
        Dim UploadRecordsToServer As New RecordsToServer
        ' Combine all text files into One  Track.Length,Laps,Time,Date,Class,Comment
        Dim RecordsDir As New DirectoryInfo(FileLocation)
        Dim TrackFiles = RecordsDir.GetFiles
        Dim CSVfile = New List(Of String)
        '   make a list of lines (csv) then pass it to the server
        CSVfile.Add("Track.Length,Laps,Time,Date,Class,Comment")
        For Each File In TrackFiles
            Dim NameParts As String() = File.Name.Split(".")
            Dim Track As String = ""
            ' "Brands.4.txt" gives "Brands.4" and "Silverstone.5.9.txt" gives "Silverstone.5.9".
            If NameParts(2) = "txt" Then
                Track = NameParts(0) + "." + NameParts(1)
            Else
                Track = NameParts(0) + "." + NameParts(1) + "." + NameParts(2)
            End If
            For Each line As String In System.IO.File.ReadAllLines(File.FullName)
                Console.WriteLine(line)
                Dim DataLine As String() = line.Split(",")
                ' As in the CSV export, a line needs five fields to be sent.
                If DataLine.Length < 5 Then Continue For     ' A blank or short line holds no record
                ' write one line for each record
                CSVfile.Add(Track + "," + DataLine(0) + "," + DataLine(1) + "," + DataLine(2) + "," & DataLine(3) + "," + DataLine(4) + ",")
            Next
        Next
        UploadRecordsToServer.TempCSVFile = CSVfile
        Try
            UploadRecordsToServer.ShowDialog()
        Finally
            UploadRecordsToServer.Dispose()
        End Try
    End Sub

    Private Sub AddCurrentTrackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddCurrentTrackToolStripMenuItem.Click
        ' Get the current Track details and pass these to create track - remember last name and distance
        Dim DistanceArray As String() = Form1.PrimaryTrackLength.Text.Split(" ")
        ' CreateTrack makes the file only when the name and distance are not blank and no file of
        ' that name exists yet.
        CreateTrack(Form1.PrimaryTrack.Text, DistanceArray(0), "Add Current Track")

    End Sub

End Class
