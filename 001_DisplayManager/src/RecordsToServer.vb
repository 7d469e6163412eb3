' Loads track records from TempCSVFile into two index-aligned stores, V_TrackList for track keys
' of the form "Name.Length" and V_Times for each track's rows, and shows them in three ListViews.
' Selecting a track fills TimeList with the rows whose laps field is "0" and TotalTimeList with
' the rest. Every edit or delete writes both views back into that track's V_Times slot through
' SaveFastTimes. Connect starts a worker thread, ServerRun, which connects and then calls
' ServerProcessStream over and over: it logs in first and, after an "OK" reply, waits for the
' Upload button to set uploadNow before it sends every row. The UI thread and the worker
' coordinate only through the flags ServerThreadRun, isShutdown, uploadData and uploadNow.
Imports System.ComponentModel
Public Class RecordsToServer
    ''' <summary>
    ''' These field initializers read Form1 once, when this form is created, so later changes on
    ''' Form1 are not seen here.
    ''' </summary>
    Dim Filelocation As String = Form1.Filelocation
    Dim ServerNetworkStream As System.Net.Sockets.NetworkStream
    Dim ServerConnected As Boolean = False
    Dim ServertcpClient As New System.Net.Sockets.TcpClient
    Dim ServerAddress As String = Form1.ServerAddress

    Dim ServerPort As String = Form1.ServerPort

    ''' <summary>
    ''' ConnectBTN_Click replaces this with a new Thread on every connect, because a Thread object
    ''' that has run cannot be started again.
    ''' </summary>
    Dim ServerThread As New Threading.Thread(AddressOf ServerRun)
    ''' <summary>
    ''' The worker loop keeps going while this is True. The UI clears it on disconnect or close, and
    ''' the worker clears it itself on a failure or after the upload.
    ''' </summary>
    Dim ServerThreadRun As Boolean = False
    ''' <summary>
    ''' Drops the first character, so "$abc" gives "abc". An empty input returns empty instead of
    ''' reaching Remove, which would throw on a zero-length string.
    ''' </summary>
    Public Function RemoveFirst(myString As String)
        If Not myString = String.Empty Then
            Return myString.Remove(0, 1)
        Else : Return String.Empty
        End If
    End Function
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public ListOfTracks As List(Of String)
    Public ReturnString As String = ""
    ''' <summary>
    ''' Rows are read by ImportList during Load, so they must be in place before the form loads.
    ''' Each row is "Track.Length,Laps,Time,Date,Class,Comment", and a laps value of "0" marks a
    ''' single fastest lap.
    ''' </summary>
    Public TempCSVFile As New List(Of String)
    ''' <summary>
    ''' Holds track keys such as "Oval.1.5". MoveToTrackList splits each key on "." to get the name
    ''' and length columns.
    ''' </summary>
    Dim V_TrackList As New List(Of String)
    ''' <summary>
    ''' Holds 51 slots at first. Slot i holds the time rows of V_TrackList(i), so both lists must
    ''' stay index-aligned. ImportList adds a slot for each track past the 51st.
    ''' </summary>
    Dim V_Times(50) As List(Of String)
    ''' <summary>
    ''' Builds the columns, imports the rows, then fills TrackList from V_TrackList. The import must
    ''' come first because MoveToTrackList reads what it builds. Saved credentials are restored
    ''' last.
    ''' </summary>
    Private Sub RecordsToServer_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TimeList.Columns.Add("Time", 105, HorizontalAlignment.Right)
        TimeList.Columns.Add("Date", 105, HorizontalAlignment.Right)
        TimeList.Columns.Add("Class", 125, HorizontalAlignment.Right)
        TimeList.Columns.Add("Comment", 290, HorizontalAlignment.Right)
        TimeList.View = View.Details
        TimeList.GridLines = True
        TimeList.FullRowSelect = True
        TimeList.MultiSelect = False
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        TotalTimeList.Columns.Add("Time", 105, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Date", 105, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Class", 125, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Laps", 70, HorizontalAlignment.Right)
        TotalTimeList.Columns.Add("Comment", 220, HorizontalAlignment.Right)

        TotalTimeList.View = View.Details
        TotalTimeList.GridLines = True
        TotalTimeList.FullRowSelect = True
        TotalTimeList.MultiSelect = False
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        TrackList.Columns.Add("Track", 234, HorizontalAlignment.Right)
        TrackList.Columns.Add("Length", 85, HorizontalAlignment.Right)
        TrackList.View = View.Details
        TrackList.GridLines = True
        TrackList.FullRowSelect = True
        TrackList.MultiSelect = False

        ' Stays disabled until the server answers the login with "OK" in ServerProcessStream.
        UploadBTN.Enabled = False
        ImportList(TempCSVFile)

        MoveToTrackList(V_TrackList)
        PasswordTB.UseSystemPasswordChar = True
        ' A non-empty decrypted value means the user chose to keep it, so the matching checkbox is
        ' ticked. The checkbox decides on close whether the value is kept.
        If Encryption.Decrypt(My.Settings.ServerRecordsUsername, "").Length > 0 Then
            UsernameTB.Text = Encryption.Decrypt(My.Settings.ServerRecordsUsername, "")
            UsernameCB.Checked = True
        End If
        If Encryption.Decrypt(My.Settings.ServerRecordsPassword, "").Length > 0 Then
            PasswordTB.Text = Encryption.Decrypt(My.Settings.ServerRecordsPassword, "")
            PasswordCB.Checked = True
        End If

    End Sub
    ''' <summary>
    ''' Adds one name and length row. When called off the UI thread it marshals the add through
    ''' Invoke.
    ''' </summary>
    Private Sub AddItemTrackList(Name As String, length As String)
        Dim ItemText(14) As String
        ItemText(0) = Name
        ItemText(1) = length
        Dim lvi As New ListViewItem(ItemText)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub() TrackList.Items.Add(lvi)))
        Else
            TrackList.Items.Add(lvi)
        End If
    End Sub
    ''' <summary>
    ''' Keeps one row per pair of class and laps. A row matching both is overwritten. Otherwise the
    ''' row is appended when Edit is -1, or inserted at Edit. Example: with rows (GT3, 5) and (GT4,
    ''' 10), adding (GT4, 10) replaces row 1. Adding (GT4, 20) runs the index up to 2, finds no
    ''' match and appends.
    ''' </summary>
    Private Sub AddItemTotalTimeList(Edit As Integer, Time As String, CarDate As String, CarClass As String, Laps As String, Comment As String)
        Dim ItemText(14) As String
        ItemText(0) = Time
        ItemText(1) = CarDate
        ItemText(2) = CarClass
        ItemText(3) = Laps
        ItemText(4) = Comment
        Dim lvi As New ListViewItem(ItemText)
        Dim ListViewIndex As Integer = 0
        Dim TheTrackItem As Integer = -1
        Dim TheTrackItemFound As Boolean = False
        ' FindItemWithText serves only as a quick pre-check. The loop below does the exact match
        ' on the class and laps columns.
        If TotalTimeList.FindItemWithText(CarClass) IsNot Nothing Then
            For Each lvw As ListViewItem In TotalTimeList.Items
                If CarClass = lvw.SubItems(2).Text And
                    Laps = lvw.SubItems(3).Text Then
                    TheTrackItemFound = True
                    ' Leaves the loop with ListViewIndex still pointing at the matching row.
                    GoTo 123
                Else
                    ListViewIndex = ListViewIndex + 1
                End If
            Next
123:
            ' When no row matched, this holds the row count rather than -1, so the branches below
            ' test TheTrackItemFound before overwriting.
            TheTrackItem = ListViewIndex
        End If
        ' The same choice of overwrite, insert or append is made in both branches. One runs on the
        ' UI thread through Invoke, the other directly when already on it.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub()
                                     If TheTrackItem = -1 Then
                                         If Edit = -1 Then
                                             TotalTimeList.Items.Add(lvi)
                                         Else
                                             TotalTimeList.Items.Insert(Edit, lvi)
                                         End If
                                     Else
                                         If TheTrackItemFound = True Then
                                             TotalTimeList.Items.Item(TheTrackItem) = lvi
                                         Else
                                             If Edit = -1 Then
                                                 TotalTimeList.Items.Add(lvi)
                                             Else
                                                 TotalTimeList.Items.Insert(Edit, lvi)
                                             End If
                                         End If
                                     End If
                                 End Sub))
        Else
            If Not TheTrackItem = -1 Then
                If TheTrackItemFound = True Then
                    TotalTimeList.Items.Item(TheTrackItem) = lvi
                Else
                    If Edit = -1 Then
                        TotalTimeList.Items.Add(lvi)
                    Else
                        TotalTimeList.Items.Insert(Edit, lvi)
                    End If
                End If
            Else
                If Edit = -1 Then
                    TotalTimeList.Items.Add(lvi)
                Else
                    TotalTimeList.Items.Insert(Edit, lvi)
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' The fastest-lap counterpart of AddItemTotalTimeList. Edit -1 appends and any other value
    ''' inserts at that index, unless a row of the same class already exists.
    ''' </summary>
    Private Sub AddItemTimeList(Edit As Integer, Time As String, CarDate As String, CarClass As String, Comment As String)

        Dim ItemText(14) As String
        ItemText(0) = Time
        ItemText(1) = CarDate
        ItemText(2) = CarClass
        ItemText(3) = Comment
        Dim lvi As New ListViewItem(ItemText)

        Dim TheTrackItem As Integer = -1

        ' One fastest lap is kept per class. The row whose class is CarClass is overwritten rather
        ' than a second row being added.
        If TimeList.FindItemWithText(CarClass) IsNot Nothing Then TheTrackItem = TimeList.Items.Cast(Of ListViewItem)().ToList().FindIndex(Function(lvw) lvw.SubItems(2).Text = CarClass)

        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub()
                                     If TheTrackItem = -1 Then
                                         If Edit = -1 Then
                                             TimeList.Items.Add(lvi)
                                         Else
                                             TimeList.Items.Insert(Edit, lvi)
                                         End If
                                     Else
                                         TimeList.Items.Item(TheTrackItem) = lvi
                                     End If
                                 End Sub))
        Else
            If TheTrackItem = -1 Then
                If Edit = -1 Then
                    TimeList.Items.Add(lvi)
                Else
                    TimeList.Items.Insert(Edit, lvi)
                End If
            Else
                TimeList.Items.Item(TheTrackItem) = lvi
            End If
        End If
    End Sub
    ''' <summary>
    ''' Records which ListView was last clicked, so that RightClickMenu, which only receives the
    ''' menu item, knows which list to edit or delete from.
    ''' </summary>
    Public SenderName As String = ""
    ''' <summary>
    ''' One handler serves all three lists. A right click builds a fresh menu each time and shows it
    ''' over the list that was clicked.
    ''' </summary>
    Private Sub TrackList_MouseUp(sender As Object, e As MouseEventArgs) Handles TrackList.MouseUp, TimeList.MouseUp, TotalTimeList.MouseUp
        SenderName = sender.Name.ToString
        If e.Button = System.Windows.Forms.MouseButtons.Right Then ' if right mouse button
            Dim MM1 As New ContextMenuStrip
            ' Edit and Delete appear only when a track is focused and the clicked list has a
            ' focused row. Otherwise the menu shows empty.
            If Not IsNothing(TrackList.FocusedItem) AndAlso Not IsNothing(CType(sender, ListView).FocusedItem) Then
                Dim TrackText As String = ""
                If SenderName = "TrackList" Then TrackText = TrackList.Items(TrackList.FocusedItem.Index).Text
                ' For the time lists the disabled header shows the row's class, which is column 2.
                If SenderName = "TimeList" Then TrackText = TimeList.Items(TimeList.FocusedItem.Index).SubItems(2).Text
                If SenderName = "TotalTimeList" Then TrackText = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(2).Text


                MM1.Items.Add(TrackText).Enabled = False

                ' The Tag carries the action: 1 is Edit and 2 is Delete. RightClickMenu switches
                ' on it.
                Dim MMEdit = MM1.Items.Add("Edit") : MMEdit.Tag = 1 : AddHandler MMEdit.Click, AddressOf RightClickMenu
                Dim MMDel = MM1.Items.Add("Delete") : MMDel.Tag = 2 : AddHandler MMDel.Click, AddressOf RightClickMenu
            End If

            If SenderName = "TrackList" Then MM1.Show(TrackList, e.Location)
            If SenderName = "TimeList" Then MM1.Show(TimeList, e.Location)
            If SenderName = "TotalTimeList" Then MM1.Show(TotalTimeList, e.Location)

        End If
    End Sub
    Private Sub RightClickMenu(sender As Object, e As EventArgs)
        Select Case CInt(DirectCast(sender, ToolStripMenuItem).Tag)

            Case 1 : If SenderName = "TrackList" Then EditTrack()
                If SenderName = "TimeList" Then EditTime()
                If SenderName = "TotalTimeList" Then EditTotalTime()
            Case 2 : If SenderName = "TrackList" Then DeleteTrack()
                If SenderName = "TimeList" Then DeleteTime()
                If SenderName = "TotalTimeList" Then DeleteTotalTime()
            Case 3
            Case 4
        End Select

    End Sub
    ''' <summary>
    ''' Set during DeleteTrack so that the SelectedIndexChanged raised by removing the list item
    ''' does not reload times while V_Times is being shifted.
    ''' </summary>
    Dim TrackListLock As Boolean = False
    ''' <summary>
    ''' The order matters. Both stores are updated before the visible row is removed, so any
    ''' selection event sees lists that are already aligned. Example: slots [A,B,C,D] with index 1
    ''' deleted become [A,C,D,D].
    ''' </summary>
    Private Sub DeleteTrack()
        TrackListLock = True
        Dim IndexDelete As Integer = TrackList.FocusedItem.Index
        V_TrackList.RemoveAt(IndexDelete)
        ' Shifts later slots down one place so V_Times stays aligned with V_TrackList after the
        ' removal. i1 + 1 reaches at most the last slot, which keeps its old value.
        For i1 = IndexDelete To V_Times.Length - 2
            V_Times(i1) = V_Times(i1 + 1)
        Next
        TrackList.Items.RemoveAt(IndexDelete)
        ClearDisplays(TimeList)
        ClearDisplays(TotalTimeList)
        TrackListLock = False
    End Sub
    ''' <summary>
    ''' Removes the focused row, then rebuilds the focused track's V_Times slot from what remains in
    ''' both views.
    ''' </summary>
    Private Sub DeleteTime()
        TimeList.Items.RemoveAt(TimeList.FocusedItem.Index)
        ' Uses TrackList's focused item, which is assumed to still be the track whose times are on
        ' display.
        SaveFastTimes(TrackList.FocusedItem.Index)

    End Sub
    Private Sub DeleteTotalTime()
        TotalTimeList.Items.RemoveAt(TotalTimeList.FocusedItem.Index)
        SaveFastTimes(TrackList.FocusedItem.Index)
    End Sub
    ''' <summary>
    ''' Rebuilds slot i from the two views. Fastest-lap rows are stored first with a laps field of
    ''' "0", then total rows with laps taken from column 3. Example: a TimeList row (1:02.5, date,
    ''' GT3, note) becomes "0,1:02.5,date,GT3,note,".
    ''' </summary>
    Private Sub SaveFastTimes(i As Integer)

        Dim NewListOfTimes As New List(Of String)

        For Each lvi As ListViewItem In TimeList.Items
            ' The trailing comma adds an empty sixth field on Split. The readers use only fields 0
            ' to 4, so it is ignored.
            NewListOfTimes.Add("0" & "," & lvi.SubItems(0).Text & "," & lvi.SubItems(1).Text & "," & lvi.SubItems(2).Text & "," & lvi.SubItems(3).Text & ",")
        Next
        For Each lvi As ListViewItem In TotalTimeList.Items
            NewListOfTimes.Add(lvi.SubItems(3).Text & "," & lvi.SubItems(0).Text & "," & lvi.SubItems(1).Text & "," & lvi.SubItems(2).Text & "," & lvi.SubItems(4).Text & ",")
        Next
        ' The existing list object is cleared and refilled, not replaced, so the slot keeps the
        ' same instance.
        V_Times(i).Clear()
        For Each strs In NewListOfTimes
            V_Times(i).Add(strs)
        Next
    End Sub
    ''' <summary>
    ''' Opens AddTrackRecord pre-filled with the focused track. On OK, if the key "Name.Distance"
    ''' changed, it renames the V_TrackList entry and both visible columns. The V_Times slot keeps
    ''' its index, so the track's times stay with the renamed track.
    ''' </summary>
    Private Sub EditTrack()
        Dim PrevTrackName As String = V_TrackList.Item(TrackList.FocusedItem.Index)
        Using AR = New AddTrackRecord
            With AR
                .NameIn = "Edit Track Record"
                .TrackNameOut = TrackList.Items(TrackList.FocusedItem.Index).SubItems(0).Text
                ' Keeps only the text before the first space, so a length such as "1.5 mi" is
                ' passed as "1.5".
                .TrackDistanceOut = TrackList.Items(TrackList.FocusedItem.Index).SubItems(1).Text.Split(" ")(0)
            End With
            If AR.ShowDialog() = DialogResult.OK Then
                Dim StrNewFile = AR.TrackNameOut & "." & AR.TrackDistanceOut
                If StrNewFile <> PrevTrackName Then
                    V_TrackList.Item(TrackList.FocusedItem.Index) = StrNewFile
                    TrackList.Items(TrackList.FocusedItem.Index).SubItems(0).Text = AR.TrackNameOut
                    TrackList.Items(TrackList.FocusedItem.Index).SubItems(1).Text = AR.TrackDistanceOut
                End If

            End If
        End Using
    End Sub
    ''' <summary>
    ''' Reads the focused row and passes its index as Edit, so NewFastTime replaces that row instead
    ''' of adding one.
    ''' </summary>
    Private Sub EditTime()
        Dim Time As String = TimeList.Items(TimeList.FocusedItem.Index).SubItems(0).Text
        Dim TimeDate As String = TimeList.Items(TimeList.FocusedItem.Index).SubItems(1).Text
        Dim TimeCarClass As String = TimeList.Items(TimeList.FocusedItem.Index).SubItems(2).Text
        Dim TimeComment As String = TimeList.Items(TimeList.FocusedItem.Index).SubItems(3).Text

        NewFastTime(TimeList.FocusedItem.Index, Time, TimeDate, TimeCarClass, TimeComment)
    End Sub
    ''' <summary>
    ''' Edit -1 opens an empty dialog and adds a row. Any other value pre-fills the dialog, and on
    ''' OK the old row is removed before the new one goes in. Because the old row is gone, an
    ''' unchanged class finds no match and is inserted back at the same index. A class that matches
    ''' another row overwrites that row.
    ''' </summary>
    Private Sub NewFastTime(Edit As Integer, TimeIn As String, DateIn As String, ClassIn As String, CommentIn As String)
        Using NFT = New NewFastTime
            If Not Edit = -1 Then
                NFT.TimeIn = TimeIn
                NFT.DateIn = DateIn
                NFT.ClassIn = ClassIn
                NFT.CommentIn = CommentIn
            End If
            If NFT.ShowDialog() = DialogResult.OK Then
                If Not Edit = -1 Then
                    TimeList.Items.RemoveAt(Edit)
                    AddItemTimeList(Edit, NFT.TimeIn, NFT.DateIn, NFT.ClassIn, NFT.CommentIn)
                Else
                    AddItemTimeList(Edit, NFT.TimeIn, NFT.DateIn, NFT.ClassIn, NFT.CommentIn)
                End If
                ' Saves to the focused track's slot only after OK. A cancelled dialog leaves
                ' V_Times unchanged.
                SaveFastTimes(TrackList.FocusedItem.Index)
            End If
        End Using
    End Sub
    Private Sub EditTotalTime()
        Dim Time As String = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(0).Text
        Dim TimeDate As String = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(1).Text
        Dim TimeCarClass As String = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(2).Text
        Dim TimeComment As String = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(4).Text
        Dim TimeLaps As String = TotalTimeList.Items(TotalTimeList.FocusedItem.Index).SubItems(3).Text
        NewTotalTime(TotalTimeList.FocusedItem.Index, Time, TimeDate, TimeCarClass, TimeLaps, TimeComment)
    End Sub
    ''' <summary>
    ''' Works like NewFastTime, but for total rows, which carry laps and are matched on class and
    ''' laps together.
    ''' </summary>
    Private Sub NewTotalTime(Edit As Integer, TimeIn As String, DateIn As String, ClassIn As String, LapsIn As String, CommentIn As String)
        Using NTT = New NewTotalTime
            If Not Edit = -1 Then
                NTT.TimeIn = TimeIn
                NTT.DateIn = DateIn
                NTT.ClassIn = ClassIn
                NTT.LapsIn = LapsIn
                NTT.CommentIn = CommentIn
            End If
            If NTT.ShowDialog() = DialogResult.OK Then
                If Not Edit = -1 Then
                    TotalTimeList.Items.RemoveAt(Edit)
                    AddItemTotalTimeList(Edit, NTT.TimeIn, NTT.DateIn, NTT.ClassIn, NTT.LapsIn, NTT.CommentIn)
                Else
                    AddItemTotalTimeList(Edit, NTT.TimeIn, NTT.DateIn, NTT.ClassIn, NTT.LapsIn, NTT.CommentIn)
                End If

                SaveFastTimes(TrackList.FocusedItem.Index)
            End If
        End Using
    End Sub
    ''' <summary>
    ''' The button text holds the connection state. "Connect" starts a worker. Any other text stops
    ''' it and resets the UI here on the UI thread.
    ''' </summary>
    Private Sub ConnectBTN_Click(sender As Object, e As EventArgs) Handles ConnectBTN.Click
        If ConnectBTN.Text = "Connect" Then
            ConnectBTN.Text = "Disconnect"
            PasswordTB.Enabled = False
            UsernameTB.Enabled = False
            ' The username and password are captured here, on the UI thread, for use in the login
            ' and the upload payload.
            username = UsernameTB.Text
            password = PasswordTB.Text
            ' Each new connection logs in before it uploads.
            uploadData = False
            ServerThread = New Threading.Thread(AddressOf ServerRun)
            ServerThreadRun = True
            ServerThread.Start()
        Else

            ConnectBTN.Text = "Connect"
            PasswordTB.Enabled = True
            UsernameTB.Enabled = True
            ServerThreadRun = False
            ' Abort raises ThreadAbortException in the worker, which ServerProcessStream catches.
            ' The worker's own clean-up is then skipped, so it is done here.
            ServerThread.Abort()
            ServertcpClient.Close()
            ServerNetworkStream = Nothing
            UploadBTN.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Opens a new TcpClient on ServerAddress each time. It returns False when Connect throws a
    ''' SocketException, after showing its message, or when the stream cannot both read and write.
    ''' Other exceptions reach the Catch in ServerRun.
    ''' </summary>
    Private Function Server_Connect(Port As Integer) As Boolean
        Try
            ServertcpClient = New Net.Sockets.TcpClient
            ServertcpClient.Connect(ServerAddress, Port)
            ServerNetworkStream = ServertcpClient.GetStream()
            If ServerNetworkStream.CanWrite = False Or ServerNetworkStream.CanRead = False Then
                ServertcpClient.Close()
                ServerNetworkStream = Nothing
                Return False
            End If
        Catch ex As Net.Sockets.SocketException
            MessageBox.Show("Error: " & ex.Message)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Worker loop. On a pass with no stream it connects, and on success it saves the credentials
    ''' whose boxes are ticked. On passes with a stream it runs one ServerProcessStream step. After
    ''' each pass, a cleared ServerThreadRun resets the UI, closes the socket and ends the loop.
    ''' </summary>
    Public Sub ServerRun()
        Dim ServerCheckLoop As Boolean = True
        While ServerCheckLoop
            Try
                If ServerNetworkStream IsNot Nothing Then
                    ' During shutdown a pass does no work, and the loop only waits for
                    ' ServerThreadRun to clear.
                    If Not isShutdown Then ServerProcessStream()
                Else
                    If ServerCheckLoop = True Then
                        If Server_Connect(ServerPort) = True Then
                            ServerConnected = True
                            If PasswordCB.Checked = True Then My.Settings.ServerRecordsPassword = Encryption.Encrypt(PasswordTB.Text, "")
                            If UsernameCB.Checked = True Then My.Settings.ServerRecordsUsername = Encryption.Encrypt(UsernameTB.Text, "")
                        Else
                            ' A failed connect clears the run flag, so the check below ends the
                            ' loop on this same pass.
                            ServerThreadRun = False
                        End If
                    End If
                End If
            Catch ex As Exception
                Console.WriteLine("Try: " & ex.Message)
            End Try
            Try
                If Not ServerThreadRun = True Then
                    If Not isShutdown Then
                        ' Skipped once isShutdown is set, since the form is then closing or
                        ' finished and UI updates are no longer wanted.
                        Me.Invoke(New Action(Sub()
                                                 UploadBTN.Enabled = False
                                                 ConnectBTN.Text = "Connect"
                                                 PasswordTB.Enabled = True
                                                 UsernameTB.Enabled = True
                                             End Sub))
                    End If
                    If Not IsNothing(ServerNetworkStream) Then
                        ServertcpClient.Close()
                        ServerNetworkStream = Nothing
                    End If
                    ServerCheckLoop = False
                End If
            Catch ex As Exception
            End Try
        End While
        If ServerThreadRun = True Then MessageBox.Show("Server Connection has failed.", "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
    End Sub
    ''' <summary>
    ''' Set when the form closes or after an upload is sent. It suppresses UI updates and error
    ''' boxes from the worker.
    ''' </summary>
    Dim isShutdown As Boolean = False
    ''' <summary>
    ''' False is the login phase. ServerProcessStream sets it True when the server replies "OK".
    ''' </summary>
    Dim uploadData As Boolean = False
    ''' <summary>
    ''' Set by UploadBTN_Click. The worker polls it during the upload phase.
    ''' </summary>
    Dim uploadNow As Boolean = False
    Dim username As String = ""
    Dim password As String = ""
    ''' <summary>
    ''' Runs one step of the protocol. Every message is "$" plus an encrypted payload plus a CR. The
    ''' payload is "2*user*password" for login and "3*user*rows" for upload.
    ''' </summary>
    Public Sub ServerProcessStream()
        Try
            Dim ServerSplit() As String = Nothing
            ' Holds 5001 bytes, and each pass does a single Read, so one reply has to fit in that
            ' read.
            Dim ServerData(5000) As Byte

            ' uploadData False is the login phase. Each pass sends a fresh login and waits up to 5
            ' s for a reply. A timeout raises IOException, which ends the connection like any
            ' other error.
            If uploadData = False Then
                Dim senddata As Byte() = System.Text.Encoding.ASCII.GetBytes("$" & Encryption.Encrypt("2*" & username & "*" & password, Date.Now) & Chr(13))
                ServerNetworkStream.Write(senddata, 0, senddata.Length)
                ServerNetworkStream.ReadTimeout = 5000
                Dim Datalen As Integer
                If ServerNetworkStream IsNot Nothing Then Datalen = ServerNetworkStream.Read(ServerData, 0, ServerData.Length)
                If Datalen > 0 Then
                    ' Splits the reply into CRLF lines. Only lines starting with "$" are handled:
                    ' each is cut at the first CR, stripped of its "$" and decrypted.
                    ServerSplit = Split(System.Text.Encoding.ASCII.GetString(ServerData, 0, Datalen), vbCrLf)
                    If Not ServerSplit(0).Length = 0 Then
                        For Each TextLine As String In ServerSplit
                            Dim Decrypted As String = Nothing
                            If InStr(TextLine, "$") = 1 Then
                                Dim LineParts = TextLine.Split(Chr(13))
                                LineParts(0) = RemoveFirst(LineParts(0))
                                Decrypted = Encryption.Decrypt(LineParts(0), Date.Now)
                                ' In VB, = Nothing on a String is also true for an empty string,
                                ' so an empty decryption counts as a failure as well.
                                If Decrypted = Nothing Then
                                    Console.WriteLine("Decrypt Failed")
                                    ServerThreadRun = False
                                ElseIf Decrypted = "False" Then
                                    Console.WriteLine("Auth Failed")
                                    ServerThreadRun = False
                                Else
                                    Console.WriteLine("User Data:")
                                    Console.WriteLine(Decrypted)
                                    If Decrypted = "There is no file in Directory." Then
                                        MsgBox(Decrypted, vbInformation Or vbOKOnly, "Info")
                                        ServerThreadRun = False
                                    ElseIf Decrypted = "There was an error." Then
                                        MsgBox(Decrypted, vbExclamation Or vbOKOnly, "Error")
                                        ServerThreadRun = False
                                    ElseIf Decrypted = "False" Then
                                        MsgBox("Something Went Wrong", vbExclamation Or vbOKOnly, "Caution")
                                        ServerThreadRun = False
                                    ElseIf Decrypted = "OK" Then
                                        Me.Invoke(New Action(Sub()
                                                                 UploadBTN.Enabled = True
                                                             End Sub))
                                        uploadData = True
                                    End If
                                End If
                            End If
                        Next
                        ServerSplit = Nothing
                    End If
                End If

            Else
                ' Until the user confirms an upload, a pass in this phase does nothing and returns
                ' straight away.
                If uploadNow = True Then
                    ' The payload is "user*" followed by one line per row:
                    ' "Track.Length,row,\r\n". Example: the key "Oval.1.5" with the row
                    ' "0,1:02.5,d,GT3,note" adds "Oval.1.5,0,1:02.5,d,GT3,note,".
                    Dim strToUpload As String = username & "*"
                    For Each TrackName In V_TrackList
                        For Each FastTime In V_Times(V_TrackList.IndexOf(TrackName))
                            strToUpload &= TrackName & "," & FastTime & "," & vbNewLine
                        Next
                    Next
                    Dim senddata As Byte() = System.Text.Encoding.ASCII.GetBytes("$" & Encryption.Encrypt("3*" & strToUpload, Date.Now) & Chr(13))
                    ServerNetworkStream.Write(senddata, 0, senddata.Length)
                    ' After the single send the worker stops and marks shutdown, and the form's
                    ' DialogResult is set to OK.
                    uploadData = False
                    ServerThreadRun = False
                    isShutdown = True
                    DialogResult = DialogResult.OK
                End If
            End If

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Any other error, including a read timeout at login, shows one message unless
            ' shutting down and stops the worker.
            If Not isShutdown Then MsgBox("Server Connection has failed.", vbExclamation Or vbOKOnly, "Error")
            ServerThreadRun = False
        End Try
    End Sub
    ''' <summary>
    ''' Takes Object and uses late binding, so any control with an Items collection and Refresh can
    ''' be cleared.
    ''' </summary>
    Private Sub ClearDisplays(objToClear As Object)
        If objToClear IsNot Nothing Then
            objToClear.Items.Clear()
            objToClear.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Clears both time views, then refills them from the focused track's V_Times slot. Any
    ''' exception, such as a row with too few fields, stops the refill silently and leaves the views
    ''' partly filled.
    ''' </summary>
    Private Sub TrackList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TrackList.SelectedIndexChanged
        ClearDisplays(TimeList)
        ClearDisplays(TotalTimeList)
        Try

            If TrackList.FocusedItem IsNot Nothing And Not TrackListLock Then
                Dim TrackIndex As Integer = TrackList.FocusedItem.Index

                For Each TimeRow In V_Times(TrackIndex)
                    Dim LineArray() As String = TimeRow.Split(",")

                    ' Field 0 is the laps count. "0,1:02.5,d,GT3,note" goes to TimeList, while
                    ' "12,15:40.1,d,GT3,note" goes to TotalTimeList with 12 laps.
                    If LineArray(0) = "0" Then
                        AddItemTimeList(-1, LineArray(1), LineArray(2), LineArray(3), LineArray(4))
                    ElseIf Not LineArray(0) = "0" Then
                        AddItemTotalTimeList(-1, LineArray(1), LineArray(2), LineArray(3), LineArray(0), LineArray(4))
                    End If
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The parameter shadows the field of the same name. Each key is split on ".": "Oval.1.5" gives
    ''' the name "Oval" and the length "1.5", and "Oval.2" gives the length "2".
    ''' </summary>
    Private Sub MoveToTrackList(V_TrackList As List(Of String))
        For Each Trackname As String In V_TrackList
            Dim StrtrackName() As String = Trackname.Split(".")
            If StrtrackName.Length > 2 Then
                AddItemTrackList(StrtrackName(0), StrtrackName(1) & "." & StrtrackName(2))

            Else
                AddItemTrackList(StrtrackName(0), StrtrackName(1))
            End If

        Next

    End Sub
    ''' <summary>
    ''' Each row's first field is its track key. A key not seen before is appended to V_TrackList
    ''' and given a new V_Times slot at the same index, then fields 1 to 5 are stored in that slot.
    ''' One exception ends the whole import and logs the row that was being read.
    ''' </summary>
    Private Sub ImportList(inList As List(Of String))

        Dim ErrMessage As String = ""

        Try
            For Each strLine In inList
                ErrMessage = strLine
                If Not strLine = "" Then
                    Dim splitLine() As String = Strings.Split(strLine, ",")
                    ' Skips a row of fewer than six comma-separated fields, the header row, and any
                    ' row whose first field is "Track.Length" or blank while its second field is
                    ' "Laps" or blank.
                    If splitLine.Length < 6 Then Continue For
                    If Not ((splitLine(0) = "Track.Length" Or splitLine(0) = "") And (splitLine(1) = "Laps" Or splitLine(1) = "")) Then
                        If Not V_TrackList.Contains(splitLine(0)) Then
                            V_TrackList.Add(splitLine(0))
                            Dim i As Integer = V_TrackList.IndexOf(splitLine(0))
                            ' Grows the array only as far as it needs to. The 52nd track has i =
                            ' 51 against a length of 51, so V_Times is redimensioned to bounds 0
                            ' to 51.
                            If i >= V_Times.Length Then ReDim Preserve V_Times(i)
                            If V_Times(i) Is Nothing Then V_Times(i) = New List(Of String)
                        End If
                        Dim x As Integer = V_TrackList.IndexOf(splitLine(0))
                        ' The track key is left out of the stored row. Example:
                        ' "Oval.1.5,0,1:02.5,d,GT3,note" stores "0,1:02.5,d,GT3,note".
                        V_Times(x).Add(splitLine(1) & "," & splitLine(2) & "," & splitLine(3) & "," & splitLine(4) & "," & splitLine(5))

                    End If

                End If
            Next
        Catch ex As Exception
            Console.WriteLine(ex.Message & vbLf & ErrMessage)
        End Try
    End Sub

    ''' <summary>
    ''' Appends each non-header row of TempCSVFile to a text file named after its track key under
    ''' Filelocation, writing the laps field first.
    ''' </summary>
    Private Sub ConvertCSVText()
        Dim TimeList1 As New ListView

        Dim TimeList2 As New ListView
        Try


            For Each strLine In TempCSVFile
                Dim splitLine() As String = Strings.Split(strLine, ",")

                If Not ((splitLine(0) = "Track.Length" Or splitLine(0) = "") And (splitLine(1) = "Laps" Or splitLine(0) = "")) Then

                    Using writer As System.IO.StreamWriter =
                System.IO.File.AppendText(Filelocation & splitLine(0) & ".txt")
                        If splitLine(1) = 0 Then


                            writer.WriteLine("0" & "," & splitLine(2) & "," & splitLine(3) & "," & splitLine(4) & "," & splitLine(5) & ",")
                        Else
                            writer.WriteLine(splitLine(1) & "," & splitLine(2) & "," & splitLine(3) & "," & splitLine(4) & "," & splitLine(5) & ",")
                        End If
                    End Using
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly + vbCritical, "ERROR")
        End Try
    End Sub
    ''' <summary>
    ''' Credentials whose checkbox is unticked are replaced with an encrypted empty value, so they
    ''' are not restored on the next load.
    ''' </summary>
    Private Sub RecordsToServer_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If UsernameCB.Checked = False Then My.Settings.ServerRecordsUsername = Encryption.Encrypt("", "")
        If PasswordCB.Checked = False Then My.Settings.ServerRecordsPassword = Encryption.Encrypt("", "")
        ' A worker still connected ends on its next pass and closes its connection.
        isShutdown = True
        ServerThreadRun = False
    End Sub
    ''' <summary>
    ''' Only sets the flag. The worker performs the send on its next pass through
    ''' ServerProcessStream.
    ''' </summary>
    Private Sub UploadBTN_Click(sender As Object, e As EventArgs) Handles UploadBTN.Click
        If MsgBox("Are you sure you want to delete all tracks info and replace with these ones?" & vbLf & "This will delete all tracks on the server." _
                  , vbYesNo, "Overwrite these tracks?") = vbYes Then
            uploadNow = True
        End If
    End Sub
    ''' <summary>
    ''' Replaces each track's text file under Filelocation with that track's rows from V_Times, one
    ''' row per line.
    ''' </summary>
    Private Sub OverwriteFiles()
        For Each TrackName In V_TrackList
            If System.IO.File.Exists(Filelocation & TrackName & ".txt") = True Then
                System.IO.File.Delete(Filelocation & TrackName & ".txt")
            End If
            Using writer As New System.IO.StreamWriter(Filelocation & TrackName & ".txt")
                For Each FastTime In V_Times(V_TrackList.IndexOf(TrackName))
                    writer.WriteLine(FastTime)

                Next
                writer.Flush()
                writer.Close()
            End Using
        Next

    End Sub
    ''' <summary>
    ''' Changes and returns the ListView it is passed. A fastest-lap row, with field 0 equal to "0",
    ''' is added when its class is new. Otherwise it replaces the existing row of that class unless
    ''' ReturnFaster returns the existing time text. Any other row is always added.
    ''' </summary>
    Private Function FixFastTime(inListView As ListView, ByVal itemToAdd As String) As ListView
        Dim tempListView As ListView = inListView
        tempListView.View = View.Details
        tempListView.GridLines = True
        tempListView.FullRowSelect = True
        Dim LVI As ListViewItem
        Dim RowValues(5) As String
        Dim strParts As String() = itemToAdd.Split(",")
        RowValues(0) = strParts(0)
        RowValues(1) = strParts(1)
        RowValues(2) = strParts(2)
        RowValues(3) = strParts(3)
        RowValues(4) = strParts(4)
        LVI = New ListViewItem(RowValues)
        If strParts(0) = "0" Then
            Dim TheTrackItem As Integer = -1
            If tempListView.FindItemWithText(strParts(3)) IsNot Nothing Then TheTrackItem = tempListView.FindItemWithText(strParts(3)).Index
            If TheTrackItem = -1 Then
                tempListView.Items.Add(LVI)
            ElseIf uniFunctions.ReturnFaster(tempListView.Items(TheTrackItem).SubItems(1).Text, strParts(1)) = tempListView.Items(TheTrackItem).SubItems(1).Text Then
                Return tempListView
            Else
                tempListView.Items(TheTrackItem) = LVI
            End If
        Else
            tempListView.Items.Add(LVI)
        End If

        Return tempListView
    End Function
End Class
