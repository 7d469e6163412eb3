Imports System.ComponentModel
Imports System.Net.Sockets


''' <summary>
''' Downloads a user's track records from a server, shows them in three list views (tracks, fast
''' times, total times), lets the user edit or delete them in memory, then writes them to per-track
''' text files. Writing either merges with the existing files or overwrites them.
''' </summary>
Public Class RecordsFromServer

    ''' <summary>
    ''' Copied from Form1 when the form is built. It is joined directly to the track key and ".txt"
    ''' to form each track's file path, with no separator added here.
    ''' </summary>
    Dim Filelocation As String = Form1.Filelocation

    'Server Communication Code
    Dim ServerNetworkStream As NetworkStream
    Dim ServerConnected As Boolean = False
    Dim ServertcpClient As New TcpClient
    ''' <summary>
    ''' Copied once from Form1 at construction, so later changes on Form1 do not reach an open form.
    ''' </summary>
    Dim ServerAddress As String = Form1.ServerAddress
    ''' <summary>
    ''' Kept as text and converted implicitly to Integer when passed to Server_Connect.
    ''' </summary>
    Dim ServerPort As String = Form1.ServerPort
    ''' <summary>
    ''' Only a placeholder: a Thread can be started only once, so ConnectBTN_Click builds a new one
    ''' before each start.
    ''' </summary>
    Dim ServerThread As New Threading.Thread(AddressOf ServerRun)
    ''' <summary>
    ''' Shared between the UI thread and the worker. ServerRun keeps looping while it is True; any
    ''' code that sets it False ends the worker's loop on its next pass.
    ''' </summary>
    Dim ServerThreadRun As Boolean = False
    Public ListOfTracks As List(Of String)
    Public ReturnString As String = ""
    ''' <summary>
    ''' Collects the lines of the decrypted server reply. It is appended to in ServerProcessStream
    ''' and emptied on each Connect.
    ''' </summary>
    Public TempCSVFile As New List(Of String)

    ''' <summary>
    ''' Track keys in "name.length" form, in first-seen order. Index i here matches slot i of
    ''' V_Times and row i of TrackList, and DeleteTrack keeps the three aligned.
    ''' </summary>
    Private V_TrackList As New List(Of String)
    ''' <summary>
    ''' Upper bound 50 gives 51 slots. Each slot holds the records "laps,time,date,class,comment"
    ''' for the track at the same index, with laps "0" marking a fast time. ImportList grows the
    ''' array when there are more tracks.
    ''' </summary>
    Private V_Times(50) As List(Of String)
    ''' <summary>
    ''' While True, TrackList_SelectedIndexChanged only clears the time lists and does not refill
    ''' them from V_Times, which may be mid-rebuild.
    ''' </summary>
    Private TrackListLock As Boolean = False
    ''' <summary>
    ''' Name of the list view that last raised MouseUp. RightClickMenu reads it to send Edit or
    ''' Delete to the right list.
    ''' </summary>
    Public SenderName As String = ""

    ''' <summary>
    ''' Drops the first character, which is the "$" marker on a reply line. In VB, Nothing compares
    ''' equal to String.Empty, so a Nothing input also returns an empty string. With no As clause,
    ''' the result is typed Object.
    ''' </summary>
    Public Function RemoveFirst(myString As String)
        If myString = String.Empty Then
            Return String.Empty
        End If
        Return myString.Remove(0, 1)
    End Function

    ''' <summary>
    ''' Builds the three list views' columns. Merge and Replace stay off until a download succeeds
    ''' in ServerProcessStream.
    ''' </summary>
    Private Sub RecordsFromServer_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TimeList.Columns.Add("Time", 105, HorizontalAlignment.Right)
        TimeList.Columns.Add("Date", 105, HorizontalAlignment.Right)
        TimeList.Columns.Add("Class", 125, HorizontalAlignment.Right)
        TimeList.Columns.Add("Comment", 290, HorizontalAlignment.Right)
        TimeList.View = View.Details
        TimeList.GridLines = True
        TimeList.FullRowSelect = True
        TimeList.MultiSelect = False

        TotalTimeList.Columns.Add("Time", 105, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Date", 105, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Class", 125, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Laps", 70, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Comment", 220, HorizontalAlignment.Right)
        TotalTimeList.View = View.Details
        TotalTimeList.GridLines = True
        TotalTimeList.FullRowSelect = True
        TotalTimeList.MultiSelect = False

        TrackList.Columns.Add("Track", 234, HorizontalAlignment.Right)
        TrackList.Columns.Add("Length", 85, HorizontalAlignment.Right)
        TrackList.View = View.Details
        TrackList.GridLines = True
        TrackList.FullRowSelect = True
        TrackList.MultiSelect = False

        MergeBTN.Enabled = False
        ReplaceAllBTN.Enabled = False
        PasswordTB.UseSystemPasswordChar = True
        ' A non-empty decrypted setting fills the box and ticks its remember box. That keeps the
        ' Closing handler from blanking the saved value.
        If Decrypt(My.Settings.ServerRecordsUsername, "").Length > 0 Then
            UsernameTB.Text = Decrypt(My.Settings.ServerRecordsUsername, "")
            UsernameCB.Checked = True
        End If
        If Decrypt(My.Settings.ServerRecordsPassword, "").Length > 0 Then
            PasswordTB.Text = Decrypt(My.Settings.ServerRecordsPassword, "")
            PasswordCB.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Called from the worker thread through MoveToTrackList, so the add is marshalled onto the UI
    ''' thread with Invoke when needed.
    ''' </summary>
    Private Sub AddItemTrackList(Name As String, length As String)
        Dim NewRecord As ListViewItem
        Dim TempString(14) As String
        TempString(0) = Name
        TempString(1) = length

        NewRecord = New ListViewItem(TempString)

        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          TrackList.Items.Add(NewRecord)
                      End Sub)

        Else
            TrackList.Items.Add(NewRecord)

        End If
    End Sub

    ''' <summary>
    ''' Adds a total-time row, or replaces the first row with the same class and lap count. Edit =
    ''' -1 appends; any other value inserts at that index.
    ''' </summary>
    Private Sub AddItemTotalTimeList(Edit As Integer, Time As String, CarDate As String, CarClass As String, Laps As String, Comment As String)
        Dim NewRecord As ListViewItem
        Dim TempString(14) As String
        TempString(0) = Time
        TempString(1) = CarDate
        TempString(2) = CarClass
        TempString(3) = Laps
        TempString(4) = Comment

        NewRecord = New ListViewItem(TempString)

        'Will search for a duplicate record and replace it if found else just add new time.
        Dim NextItem As Integer = 0
        Dim FoundItem As Integer = -1
        Dim Updated As Boolean = False
        ' FindItemWithText(text) does a prefix search over items and sub-items, so it is only a
        ' cheap pre-check. The loop below does the exact class-and-laps match.
        If TotalTimeList.FindItemWithText(CarClass) IsNot Nothing Then
            For Each RL As ListViewItem In TotalTimeList.Items
                ' Example: rows [A, 3 laps] and [B, 5 laps], adding B with 5 laps. NextItem is 0
                ' at A and 1 at B, where the row matches, so Updated is True, FoundItem is 1, and
                ' row 1 is replaced. With no match, the loop ends with NextItem equal to the row
                ' count and Updated False, so the row is added or inserted instead.
                If CarClass = RL.SubItems(2).Text And Laps = RL.SubItems(3).Text Then
                    Updated = True
                    Exit For
                End If
                NextItem += 1
            Next
            FoundItem = NextItem
        End If

        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          If FoundItem = -1 Then
                              If Edit = -1 Then
                                  TotalTimeList.Items.Add(NewRecord)
                              Else
                                  TotalTimeList.Items.Insert(Edit, NewRecord)
                              End If

                          Else
                              If Updated Then
                                  TotalTimeList.Items(FoundItem) = NewRecord
                              Else
                                  If Edit = -1 Then
                                      TotalTimeList.Items.Add(NewRecord)
                                  Else
                                      TotalTimeList.Items.Insert(Edit, NewRecord)
                                  End If
                              End If
                          End If
                      End Sub)

        Else

            If FoundItem = -1 Then
                If Edit = -1 Then
                    TotalTimeList.Items.Add(NewRecord)
                Else
                    TotalTimeList.Items.Insert(Edit, NewRecord)
                End If

            Else
                If Updated Then
                    TotalTimeList.Items(FoundItem) = NewRecord
                Else
                    If Edit = -1 Then
                        TotalTimeList.Items.Add(NewRecord)
                    Else
                        TotalTimeList.Items.Insert(Edit, NewRecord)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps one fast-time row per class. A row whose class column matches exactly is replaced in
    ''' place, and the Edit position is then ignored. Otherwise the row is appended (Edit = -1) or
    ''' inserted at Edit.
    ''' </summary>
    Private Sub AddItemTimeList(Edit As Integer, Time As String, CarDate As String, CarClass As String, Comment As String)
        Dim NewRecord As ListViewItem
        Dim TempString(14) As String
        TempString(0) = Time
        TempString(1) = CarDate
        TempString(2) = CarClass
        TempString(3) = Comment
        NewRecord = New ListViewItem(TempString)

        Dim FoundItem As Integer = -1
        If TimeList.FindItemWithText(CarClass) IsNot Nothing Then
            ' The prefix pre-check can hit a row where the class appears only as a prefix or in
            ' another column. FindIndex then returns -1, and the record is added as new.
            FoundItem = TimeList.Items.Cast(Of ListViewItem)().ToList().FindIndex(Function(RL) RL.SubItems(2).Text = CarClass)
        End If

        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          If FoundItem = -1 Then
                              If Edit = -1 Then
                                  TimeList.Items.Add(NewRecord)
                              Else
                                  TimeList.Items.Insert(Edit, NewRecord)
                              End If
                          Else
                              TimeList.Items(FoundItem) = NewRecord
                          End If
                      End Sub)

        Else

            If FoundItem = -1 Then
                If Edit = -1 Then
                    TimeList.Items.Add(NewRecord)
                Else
                    TimeList.Items.Insert(Edit, NewRecord)
                End If
            Else
                TimeList.Items(FoundItem) = NewRecord
            End If

        End If
    End Sub

    ''' <summary>
    ''' One handler serves all three lists. A right click builds a fresh menu with a disabled
    ''' caption (track name or class) plus Edit (Tag 1) and Delete (Tag 2).
    ''' </summary>
    Private Sub TrackList_MouseUp(sender As Object, e As MouseEventArgs) Handles _
            TrackList.MouseUp, TimeList.MouseUp, TotalTimeList.MouseUp

        SenderName = sender.Name.ToString()

        If e.Button = MouseButtons.Right Then
            Dim contextMenuStrip1 As ContextMenuStrip = New ContextMenuStrip()
            ' Items are added only when a track is focused as well. Time edits and deletes save
            ' into the track at TrackList.FocusedItem. Without a focus, an empty menu is shown.
            If Not IsNothing(TrackList.FocusedItem) AndAlso Not IsNothing(CType(sender, ListView).FocusedItem) Then
                Dim temp As String = ""
                If SenderName = "TrackList" Then
                    temp = TrackList.Items(TrackList.FocusedItem.Index).Text
                End If

                If SenderName = "TimeList" Then
                    temp = TimeList.Items(TimeList.FocusedItem.Index).SubItems(2).Text
                End If

                If SenderName = "TotalTimeList" Then
                    temp = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(2).Text
                End If

                contextMenuStrip1.Items.Add(temp).Enabled = False
                Dim Edit As ToolStripItem = contextMenuStrip1.Items.Add("Edit")
                Edit.Tag = 1
                AddHandler Edit.Click, AddressOf RightClickMenu

                Dim Delete As ToolStripItem = contextMenuStrip1.Items.Add("Delete")
                Delete.Tag = 2
                AddHandler Delete.Click, AddressOf RightClickMenu
            End If

            If SenderName = "TrackList" Then
                contextMenuStrip1.Show(TrackList, e.Location)
            End If
            If SenderName = "TimeList" Then
                contextMenuStrip1.Show(TimeList, e.Location)
            End If

            If SenderName = "TotalTimeList" Then
                contextMenuStrip1.Show(TotalTimeList, e.Location)
            End If

        End If
    End Sub

    ''' <summary>
    ''' The Tag set in TrackList_MouseUp selects the action, and SenderName selects the list it
    ''' applies to.
    ''' </summary>
    Private Sub RightClickMenu(sender As Object, e As EventArgs)
        Dim ClickedItem As Integer = CType((CType(sender, ToolStripMenuItem).Tag), Integer)

        If ClickedItem = 1 Then 'Edit Item
            If SenderName = "TrackList" Then
                EditTrack()
            ElseIf SenderName = "TimeList" Then
                EditTime()
            ElseIf SenderName = "TotalTimeList" Then
                EditTotalTime()
            End If
        ElseIf ClickedItem = 2 Then 'Delete Item
            If SenderName = "TrackList" Then
                DeleteTrack()
            ElseIf SenderName = "TimeList" Then
                DeleteTime()
            ElseIf SenderName = "TotalTimeList" Then
                DeleteTotalTime()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the focused track from the keys, the record slots and the view, then clears both
    ''' time lists.
    ''' </summary>
    Private Sub DeleteTrack()
        TrackListLock = True
        Dim ItemNum As Integer = TrackList.FocusedItem.Index
        V_TrackList.RemoveAt(ItemNum)
        ' Shifts every later slot down one so V_Times(i) still matches V_TrackList(i). Example:
        ' deleting track 1 moves slot 2 into 1 and slot 3 into 2, up to the end.
        For i As Integer = ItemNum To V_Times.Length - 2
            V_Times(i) = V_Times(i + 1)
        Next
        TrackList.Items.RemoveAt(ItemNum)
        ClearDisplays(TimeList)
        ClearDisplays(TotalTimeList)

        TrackListLock = False
    End Sub

    ''' <summary>
    ''' Removes the row, then rebuilds the focused track's records from what the two lists now show.
    ''' </summary>
    Private Sub DeleteTime()
        TimeList.Items.RemoveAt(TimeList.FocusedItem.Index)
        SaveFastTimes(TrackList.FocusedItem.Index)
    End Sub

    Private Sub DeleteTotalTime()
        TotalTimeList.Items.RemoveAt(TotalTimeList.FocusedItem.Index)
        SaveFastTimes(TrackList.FocusedItem.Index)
    End Sub

    ''' <summary>
    ''' Replaces V_Times(i) wholesale with the rows on screen, so i must be the track whose times
    ''' are displayed. Fast rows get laps "0"; total rows put their laps column first. Example: fast
    ''' row 1:02.3 | d | GT | note becomes "0,1:02.3,d,GT,note,". The trailing comma adds an empty
    ''' sixth field that the readers ignore.
    ''' </summary>
    Private Sub SaveFastTimes(i As Integer)
        Dim NewFile As New List(Of String)

        For Each RL As ListViewItem In TimeList.Items
            NewFile.Add("0," & RL.SubItems(0).Text & "," & RL.SubItems(1).Text & "," & RL.SubItems(2).Text & "," & RL.SubItems(3).Text & ",")
        Next
        For Each RL As ListViewItem In TotalTimeList.Items
            NewFile.Add(RL.SubItems(3).Text & "," & RL.SubItems(0).Text & "," & RL.SubItems(1).Text & "," & RL.SubItems(2).Text & "," & RL.SubItems(4).Text & ",")
        Next
        V_Times(i).Clear()
        For Each RL As String In NewFile
            V_Times(i).Add(RL)
        Next
    End Sub

    ''' <summary>
    ''' Opens AddTrackRecord filled with the focused track. The distance is the length column's text
    ''' up to its first space.
    ''' </summary>
    Private Sub EditTrack()
        Dim StartName As String = V_TrackList.Item(TrackList.FocusedItem.Index)
        Dim NewTrack As New AddTrackRecord
        With NewTrack
            .NameIn = "Edit Track Record"
            .TrackNameOut = TrackList.Items(TrackList.FocusedItem.Index).SubItems(0).Text
            .TrackDistanceOut = TrackList.Items(TrackList.FocusedItem.Index).SubItems(1).Text.Split(" "c)(0)
        End With
        Try
            If NewTrack.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' The key is rebuilt as name "." distance and stored only if it changed. The
                ' V_Times slot stays at the same index, so the track's records follow the new key
                ' when files are written.
                Dim NewName As String = NewTrack.TrackNameOut & "." & NewTrack.TrackDistanceOut
                If NewName <> StartName Then
                    V_TrackList.Item(TrackList.FocusedItem.Index) = NewName
                    TrackList.Items(TrackList.FocusedItem.Index).SubItems(0).Text = NewTrack.TrackNameOut
                    TrackList.Items(TrackList.FocusedItem.Index).SubItems(1).Text = NewTrack.TrackDistanceOut
                End If
            End If
        Finally
            NewTrack.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Passes the focused row's four columns and its index to NewFastTime, which treats a non -1
    ''' index as an edit.
    ''' </summary>
    Private Sub EditTime()

        Dim Time As String = TimeList.Items(TimeList.FocusedItem.Index).SubItems(0).Text
        Dim TimeDate As String = TimeList.Items(TimeList.FocusedItem.Index).SubItems(1).Text
        Dim TimeCarClass As String = TimeList.Items(TimeList.FocusedItem.Index).SubItems(2).Text
        Dim TimeComment As String = TimeList.Items(TimeList.FocusedItem.Index).SubItems(3).Text

        NewFastTime(TimeList.FocusedItem.Index, Time, TimeDate, TimeCarClass, TimeComment)

    End Sub

    ''' <summary>
    ''' Edit = -1 opens an empty dialog for a new time; any other value pre-fills it. The form is
    ''' disposed in Finally because a form shown with ShowDialog is not disposed on close.
    ''' </summary>
    Private Sub NewFastTime(Edit As Integer, TimeIn As String, DateIn As String, ClassIn As String, CommentIn As String)

        Dim NewTime As New NewFastTime
        If Edit <> -1 Then
            NewTime.TimeIn = TimeIn
            NewTime.DateIn = DateIn
            NewTime.ClassIn = ClassIn
            NewTime.CommentIn = CommentIn
        End If

        Try
            If NewTime.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                If Edit <> -1 Then
                    ' The old row is removed first so the edited row returns at the same index. If
                    ' another row has the same class, AddItemTimeList replaces that row instead.
                    TimeList.Items.RemoveAt(Edit)
                    AddItemTimeList(Edit, NewTime.TimeIn, NewTime.DateIn, NewTime.ClassIn, NewTime.CommentIn)
                Else
                    AddItemTimeList(Edit, NewTime.TimeIn, NewTime.DateIn, NewTime.ClassIn, NewTime.CommentIn)
                End If
                SaveFastTimes(TrackList.FocusedItem.Index)
            End If
        Finally
            NewTime.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Column 3 holds laps and column 4 the comment, the reverse of their order in the parameters
    ''' passed on.
    ''' </summary>
    Private Sub EditTotalTime()
        Dim Time As String = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(0).Text
        Dim TimeDate As String = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(1).Text
        Dim TimeCarClass As String = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(2).Text
        Dim TimeComment As String = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(4).Text
        Dim TimeLaps As String = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(3).Text

        NewTotalTime(TotalTimeList.FocusedItem.Index, Time, TimeDate, TimeCarClass, TimeLaps, TimeComment)

    End Sub

    Private Sub NewTotalTime(Edit As Integer, TimeIn As String, DateIn As String, ClassIn As String, LapsIn As String, commentIn As String)

        Dim NewTime As New NewTotalTime
        If Edit <> -1 Then
            NewTime.TimeIn = TimeIn
            NewTime.DateIn = DateIn
            NewTime.ClassIn = ClassIn
            NewTime.LapsIn = LapsIn
            NewTime.CommentIn = commentIn
        End If

        Try
            If NewTime.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                If Edit <> -1 Then
                    ' As in NewFastTime, the old row goes first. A row with the same class and
                    ' laps is replaced instead of inserting at Edit.
                    TotalTimeList.Items.RemoveAt(Edit)
                    AddItemTotalTimeList(Edit, NewTime.TimeIn, NewTime.DateIn, NewTime.ClassIn, NewTime.LapsIn, NewTime.CommentIn)
                Else
                    AddItemTotalTimeList(Edit, NewTime.TimeIn, NewTime.DateIn, NewTime.ClassIn, NewTime.LapsIn, NewTime.CommentIn)
                End If
                SaveFastTimes(TrackList.FocusedItem.Index)
            End If
        Finally
            NewTime.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The button's text doubles as the connection state.
    ''' </summary>
    Private Sub ConnectBTN_Click(sender As Object, e As EventArgs) Handles ConnectBTN.Click
        If ConnectBTN.Text = "Connect" Then
            V_TrackList = New List(Of String)
            TempCSVFile.Clear()
            ' Every slot gets a new list, including any slots ImportList added by growing the
            ' array earlier.
            For i As Integer = 0 To V_Times.Length - 1
                V_Times(i) = New List(Of String)
            Next

            ' The lock stops the TrackList clear from refilling the time lists during the reset.
            TrackListLock = True
            ClearDisplays(TrackList)
            ClearDisplays(TimeList)
            ClearDisplays(TotalTimeList)
            ConnectBTN.Text = "Disconnect"
            PasswordTB.Enabled = False
            UsernameTB.Enabled = False
            ServerThread = New Threading.Thread(AddressOf ServerRun)
            ServerThreadRun = True
            ServerThread.Start()
            TrackListLock = False

        Else
            ConnectBTN.Text = "Connect"
            PasswordTB.Enabled = True
            UsernameTB.Enabled = True
            ServerThreadRun = False
            ' The abort raises ThreadAbortException in the worker, which ServerProcessStream
            ' catches without a message.
            ServerThread.Abort()
            ServertcpClient.Close()
            ServerNetworkStream = Nothing
        End If


    End Sub

    ''' <summary>
    ''' A new TcpClient is made for each attempt. A stream that cannot both read and write is closed
    ''' and counts as failure. A SocketException is reported to the user and returns False; other
    ''' exceptions reach ServerRun's handler.
    ''' </summary>
    Private Function Server_Connect(Port As Integer) As Boolean

        Try
            ServertcpClient = New TcpClient()
            ServertcpClient.Connect(ServerAddress, Port)

            ServerNetworkStream = ServertcpClient.GetStream()

            If ServerNetworkStream.CanWrite = False Or ServerNetworkStream.CanRead = False Then
                ServertcpClient.Close()
                ServerNetworkStream = Nothing
                Return False
            End If

        Catch ex As SocketException

            MessageBox.Show("Error: " & ex.Message)
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Worker loop. While there is no stream, it connects and, on success, stores the credentials
    ''' whose remember boxes are ticked. While a stream exists, it runs one request/reply exchange
    ''' per pass. Once ServerThreadRun is False, it restores the buttons on the UI thread, closes
    ''' the connection and leaves the loop.
    ''' </summary>
    Sub ServerRun()
        Dim ContinueLoop As Boolean = True
        Do While ContinueLoop
            Try
                If ServerNetworkStream IsNot Nothing Then
                    ServerProcessStream()
                Else
                    If ContinueLoop Then
                        If Server_Connect(ServerPort) Then
                            ServerConnected = True
                            If PasswordCB.Checked Then
                                My.Settings.ServerRecordsPassword = Encrypt(PasswordTB.Text, "")
                            End If
                            If UsernameCB.Checked Then
                                My.Settings.ServerRecordsUsername = Encrypt(UsernameTB.Text, "")
                            End If
                        Else
                            ' A failed connect clears the flag, so the same pass shuts the loop
                            ' down.
                            ServerThreadRun = False
                        End If
                    End If
                End If
            Catch ex As Exception
                Console.WriteLine("Try: " & ex.Message)
            End Try
            If ServerThreadRun = False Then
                ' Invoke is needed because these controls belong to the UI thread.
                Me.Invoke(Sub()
                              ConnectBTN.Text = "Connect"
                              PasswordTB.Enabled = True
                              UsernameTB.Enabled = True
                          End Sub)
                If Not IsNothing(ServerNetworkStream) Then
                    ServertcpClient.Close()
                    ServerNetworkStream = Nothing
                End If
                ContinueLoop = False
            End If
        Loop
        If ServerThreadRun = True Then
            MessageBox.Show("Server Connection has failed.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' Sends one credential request, reads one reply and acts on its first status line. Each branch
    ''' that handles a "$" line clears ServerThreadRun, so ServerRun stops after it.
    ''' </summary>
    Sub ServerProcessStream()
        Try
            Dim OrderList As String() = Nothing
            ' Upper bound 5000 gives a 5001-byte buffer.
            Dim readBuffer As [Byte]() = New [Byte](5000) {}

            ' Request: "$", then the encrypted "1*user*password", then CR, all as ASCII.
            ' DateTime.Now is passed as the second argument to Encrypt, as it is to Decrypt below.
            Dim data As [Byte]() = System.Text.Encoding.ASCII.GetBytes("$" & Encrypt("1*" & UsernameTB.Text & "*" & PasswordTB.Text, System.DateTime.Now) & vbCr)
            ServerNetworkStream.Write(data, 0, data.Length)
            ' A read that waits more than 5000 ms throws IOException, which is handled at the end
            ' of this method.
            ServerNetworkStream.ReadTimeout = 5000
            Dim numberOfBytesRead As Integer
            If Not ServerNetworkStream Is Nothing Then
                numberOfBytesRead = ServerNetworkStream.Read(readBuffer, 0, readBuffer.Length)
                ' A reply longer than the buffer, or split on the way, is read on to its line end.
                Do While numberOfBytesRead > 0 AndAlso readBuffer(numberOfBytesRead - 1) <> 10 AndAlso readBuffer(numberOfBytesRead - 1) <> 13
                    ' Example: when the first read fills all 5001 bytes, ReDim Preserve sets the
                    ' upper bound to 10002, giving 10003 bytes with the data kept. The next read
                    ' fills the free tail.
                    If numberOfBytesRead = readBuffer.Length Then ReDim Preserve readBuffer(2 * readBuffer.Length)
                    Dim More As Integer = ServerNetworkStream.Read(readBuffer, numberOfBytesRead, readBuffer.Length - numberOfBytesRead)
                    If More = 0 Then Exit Do
                    numberOfBytesRead += More
                Loop
            Else
                Exit Sub
            End If
            If numberOfBytesRead > 0 Then
                ' The reply is split on CR LF. A reply ending in a bare CR stays one element, and
                ' the CR is stripped below.
                OrderList = Split(System.Text.Encoding.ASCII.GetString(readBuffer, 0, numberOfBytesRead), vbCrLf)
                If OrderList(0).Length > 0 Then
                    For Each ProcessLine In OrderList
                        Dim Decrypted As String = Nothing
                        ' InStr is 1-based, so only lines starting with "$" are handled; others
                        ' are skipped.
                        If InStr(ProcessLine, "$") = 1 Then
                            Dim Order As String() = ProcessLine.Split(vbCr)
                            Order(0) = RemoveFirst(Order(0))
                            Decrypted = Decrypt(Order(0), System.DateTime.Now)
                            ' In VB, Nothing compares equal to an empty string, so an empty
                            ' decryption result is also treated as failure.
                            If Decrypted = Nothing Then
                                MsgBox("File message returned was invalid.", MsgBoxStyle.Critical, "Decryption Failed")
                                Console.WriteLine("Decrypt Failed")
                                ServerThreadRun = False
                            ElseIf Decrypted = "False" Then
                                MsgBox("Username and/or Password is invalid.", MsgBoxStyle.Critical, "Authentication Failed")
                                Console.WriteLine("Auth Failed")
                                ServerThreadRun = False
                            Else
                                Console.WriteLine("User Data:")
                                Console.WriteLine(Decrypted)
                                If Decrypted = "There is no file in Directory." Then
                                    MsgBox("There is no file in your Directory.", MsgBoxStyle.Information, "No Files")
                                    ServerThreadRun = False
                                ElseIf Decrypted = "There was an error." Then
                                    MsgBox("There was an error.", MsgBoxStyle.Information, "Error")
                                    ServerThreadRun = False
                                ElseIf Decrypted = "False" Then
                                    MsgBox("There was an unidentified error.", MsgBoxStyle.Information, "Error")
                                    ServerThreadRun = False
                                Else
                                    ' On success, the reply is split into lines on LF and added to
                                    ' TempCSVFile, which ImportList parses into V_TrackList and
                                    ' V_Times.
                                    For Each RL As String In Decrypted.Split(vbLf)
                                        TempCSVFile.Add(RL)
                                    Next
                                    ImportList(TempCSVFile)
                                    ' Uses the parsed keys to fill TrackList. AddItemTrackList
                                    ' marshals each add to the UI thread.
                                    MoveToTrackList(V_TrackList)
                                    ServerThreadRun = False
                                    Me.Invoke(Sub()
                                                  MergeBTN.Enabled = True
                                                  ReplaceAllBTN.Enabled = True
                                              End Sub)
                                End If
                            End If
                        End If
                    Next
                    OrderList = Nothing
                End If
            End If
        Catch ex As Threading.ThreadAbortException
        Catch ex As System.IO.IOException
            MsgBox("Server Connection has failed.", MsgBoxStyle.Critical, "ERROR")
            ServerThreadRun = False
        End Try


    End Sub

    ''' <summary>
    ''' Late-bound, so any object with Items.Clear and Refresh works here. Nothing is ignored.
    ''' </summary>
    Private Sub ClearDisplays(ByVal objToClear As Object)
        If objToClear IsNot Nothing Then
            objToClear.Items.Clear()
            objToClear.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Clears both time lists, then, unless locked, refills them from the focused track's slot.
    ''' Example: "0,1:02.3,d,GT,note" goes to TimeList, while "5,6:10.0,d,GT,note" goes to
    ''' TotalTimeList with 5 laps. Any exception, such as a record with fewer than five fields,
    ''' silently stops the fill.
    ''' </summary>
    Private Sub TrackList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TrackList.SelectedIndexChanged
        ClearDisplays(TimeList)
        ClearDisplays(TotalTimeList)
        Try
            If TrackList.FocusedItem IsNot Nothing And TrackListLock = False Then
                Dim NumList As Integer = TrackList.FocusedItem.Index
                For Each RL As String In V_Times(NumList)
                    'RL = 0, t1, t2, t3, t4, ect.
                    Dim TempString As String() = RL.Split(",")
                    If TempString(0) = "0" Then
                        AddItemTimeList(-1, TempString(1), TempString(2), TempString(3), TempString(4))
                    Else
                        If TempString(0) <> "0" Then
                            AddItemTotalTimeList(-1, TempString(1), TempString(2), TempString(3), TempString(0), TempString(4))
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The parameter hides the field of the same name. Each key is split on "." and everything
    ''' after the first dot becomes the length. Example: "Oval.1.5" gives name "Oval" and length
    ''' "1.5".
    ''' </summary>
    Private Sub MoveToTrackList(ByVal V_TrackList As List(Of String))
        For Each Record In V_TrackList
            Dim TempRecord As String() = Record.Split(".")
            If TempRecord.Length > 2 Then
                AddItemTrackList(TempRecord(0), TempRecord(1) & "." & TempRecord(2))
            Else
                AddItemTrackList(TempRecord(0), TempRecord(1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each line is expected as key, laps, time, date, class, comment. Lines with fewer than six
    ''' fields, and the header (first field "Track.Length" or empty and second "Laps" or empty), are
    ''' skipped. Any exception is logged with the line being read and ends the import.
    ''' </summary>
    Private Sub ImportList(ByVal inList As List(Of String))
        Dim temp As String = ""
        Try
            For Each RL As String In inList
                temp = RL
                If RL <> "" Then
                    Dim splitLine() As String = Split(RL, ",", , CompareMethod.Binary)
                    If splitLine.Length < 6 Then Continue For
                    If Not ((splitLine(0) = "Track.Length" Or splitLine(0) = "") And (splitLine(1) = "Laps" Or splitLine(1) = "")) Then 'Skip First Line
                        If Not V_TrackList.Contains(splitLine(0)) Then
                            V_TrackList.Add(splitLine(0))
                            Dim TempNum As Integer = V_TrackList.IndexOf(splitLine(0))
                            ' ReDim Preserve to TempNum gives length TempNum + 1, exactly enough
                            ' for the new index, and keeps the existing slots.
                            If TempNum >= V_Times.Length Then ReDim Preserve V_Times(TempNum)
                            If V_Times(TempNum) Is Nothing Then
                                V_Times(TempNum) = New List(Of String)
                            End If
                        End If
                        Dim NextNum As Integer = V_TrackList.IndexOf(splitLine(0))
                        ' Example: "Oval.1.5,0,1:02.3,d,GT,note" stores "0,1:02.3,d,GT,note" under
                        ' key "Oval.1.5", without the trailing comma that SaveFastTimes adds.
                        V_Times(NextNum).Add(splitLine(1) & "," & splitLine(2) & "," & splitLine(3) & "," & splitLine(4) & "," & splitLine(5))
                    End If

                End If
            Next
        Catch ex As Exception
            Console.WriteLine(ex.Message & vbLf & temp)
        End Try

    End Sub

    Private Sub ConvertCSVText()
        Dim FastTime, TotalTime As New ListView
        Try
            For Each LineFrom In TempCSVFile
                Dim splitLine() As String = Split(LineFrom, ",", , CompareMethod.Binary)
                If Not ((splitLine(0) = "Track.Length" Or splitLine(0) = "") And (splitLine(1) = "Laps" Or splitLine(0) = "")) Then 'Skip First Line
                    Using sw As IO.StreamWriter = IO.File.AppendText(Filelocation & splitLine(0) & ".txt")
                        If CDbl(splitLine(1)) <> 0 Then
                            sw.WriteLine(splitLine(1) & "," & splitLine(2) & "," & splitLine(3) & "," & splitLine(4) & "," & splitLine(5) & ",")
                        Else
                            sw.WriteLine("0," & splitLine(2) & "," & splitLine(3) & "," & splitLine(4) & "," & splitLine(5) & ",")
                        End If
                    End Using
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Unticked remember boxes have their saved value replaced with an encrypted empty string.
    ''' Settings are read on the next Load.
    ''' </summary>
    Private Sub RecordsFromServer_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If UsernameCB.Checked = False Then
            My.Settings.ServerRecordsUsername = Encrypt("", "")
        End If
        If PasswordCB.Checked = False Then
            My.Settings.ServerRecordsPassword = Encrypt("", "")
        End If
        ' A download still running is ended as Disconnect ends it.
        If ConnectBTN.Text = "Disconnect" Then ConnectBTN_Click(ConnectBTN, EventArgs.Empty)
    End Sub

    Private Sub MergeBTN_Click(sender As Object, e As EventArgs) Handles MergeBTN.Click
        If MsgBox("This will compare the two databases and keep the oldest fastest times." & vbLf & "Are you sure?", MsgBoxStyle.YesNo, "Merge these tracks?") = MsgBoxResult.Yes Then
            MergeFiles()
            ' Setting DialogResult tells the caller that opened this form with ShowDialog that the
            ' track files were written.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub ReplaceAllBTN_Click(sender As Object, e As EventArgs) Handles ReplaceAllBTN.Click
        If MsgBox("Are you sure you want to delete tracks and replace with these ones?" & vbLf & "This will not delete all tracks just the ones which match.", MsgBoxStyle.YesNo, "Overwrite these tracks?") = MsgBoxResult.Yes Then
            OverwriteFiles()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only the downloaded tracks' files are rewritten, each with exactly its V_Times records.
    ''' Files for other tracks are left untouched.
    ''' </summary>
    Private Sub OverwriteFiles()
        For Each RL As String In V_TrackList
            If System.IO.File.Exists(Filelocation & RL & ".txt") = True Then
                System.IO.File.Delete(Filelocation & RL & ".txt")
            End If
            Using w As New System.IO.StreamWriter(Filelocation & RL & ".txt")
                For Each NL As String In V_Times(V_TrackList.IndexOf(RL))
                    w.WriteLine(NL)
                Next
                w.Flush()
                w.Close()
            End Using
        Next

    End Sub

    ''' <summary>
    ''' For each downloaded track with a local file, records are matched on laps (field 0) and class
    ''' (field 3). Every local line must have at least four comma fields, or the split indexing
    ''' throws. Tracks without a local file just get the downloaded records.
    ''' </summary>
    Private Sub MergeFiles()
        Dim TempList As String()
        For Each RL As String In V_TrackList
            Dim OldTime As New List(Of String)
            If System.IO.File.Exists(Filelocation & RL & ".txt") = True Then
                TempList = System.IO.File.ReadAllLines(Filelocation & RL & ".txt")
                For Each NL As String In V_Times(V_TrackList.IndexOf(RL))
                    Dim SecondLine = NL.Split(",")
                    Dim Found As Boolean = False
                    ' Only the first local line with the same laps and class is compared. A second
                    ' local line with that key matches a downloaded record at the check after this
                    ' loop, so it is dropped.
                    For Each NLI In TempList
                        Dim firstline = NLI.Split(",")
                        If SecondLine(0) = firstline(0) And SecondLine(3) = firstline(3) Then
                            ' The downloaded record wins when ReturnFaster yields its time. On
                            ' equal times, it wins only if CheckDate(local date, downloaded date)
                            ' is False; otherwise the local line is kept.
                            If ReturnFaster(firstline(1), SecondLine(1)) = SecondLine(1) Then
                                If firstline(1) = SecondLine(1) Then 'cars tie on time so check for most recent
                                    If Not CheckDate(firstline(2), SecondLine(2)) Then
                                        OldTime.Add(NL)
                                    Else
                                        OldTime.Add(NLI)
                                    End If
                                Else
                                    OldTime.Add(NL)
                                End If
                            Else
                                OldTime.Add(NLI)
                            End If
                            Found = True
                            Exit For
                        End If
                    Next
                    ' A downloaded record with no local match is kept as it is.
                    If Not Found Then
                        OldTime.Add(NL)
                    End If
                Next
                ' Local times that the download has no class and laps for are kept too.
                For Each NLI In TempList
                    Dim firstline = NLI.Split(",")
                    If Not V_Times(V_TrackList.IndexOf(RL)).Any(Function(NL) NL.Split(",")(0) = firstline(0) And NL.Split(",")(3) = firstline(3)) Then OldTime.Add(NLI)
                Next
                ' The file is rewritten with the merged records first and the local-only lines
                ' after them.
                Using w As New System.IO.StreamWriter(Filelocation & RL & ".txt")
                    For Each NL As String In OldTime
                        w.WriteLine(NL)
                    Next
                    w.Flush()
                    w.Close()
                End Using
            Else
                Using w As New System.IO.StreamWriter(Filelocation & RL & ".txt")
                    For Each NL As String In V_Times(V_TrackList.IndexOf(RL))
                        w.WriteLine(NL)
                    Next
                    w.Flush()
                    w.Close()
                End Using
            End If
        Next
    End Sub

    Private Function FixFastTime(ByVal inListView As ListView, ByVal itemToAdd As String) As ListView
        With inListView
            .View = View.Details
            .GridLines = True
            .FullRowSelect = True
        End With

        Dim TempString(5) As String, NewRecord As ListViewItem
        Dim LineToAdd As String() = itemToAdd.Split(",")
        TempString(0) = LineToAdd(0)
        TempString(1) = LineToAdd(1)
        TempString(2) = LineToAdd(2)
        TempString(3) = LineToAdd(3)
        TempString(4) = LineToAdd(4)

        NewRecord = New ListViewItem(TempString)

        If LineToAdd(0) = "0" Then
            Dim FoundItem As Integer = -1
            If inListView.FindItemWithText(LineToAdd(3)) IsNot Nothing Then
                FoundItem = inListView.FindItemWithText(LineToAdd(3)).Index()
            End If

            If FoundItem = -1 Then
                inListView.Items.Add(NewRecord)
            Else
                Dim gotTime As String = inListView.Items(FoundItem).SubItems(1).Text
                Dim checkTime As String = LineToAdd(1)
                Dim FasterTime As String = ReturnFaster(gotTime, checkTime)
                If FasterTime = gotTime Then
                    Return inListView
                Else
                    inListView.Items(FoundItem) = NewRecord
                End If
            End If


        Else
            inListView.Items.Add(NewRecord)
        End If

        Return inListView

    End Function

End Class
