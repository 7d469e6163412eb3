Imports System.Reflection
Imports FenteTia
Imports Display_Manager
Imports Display_Manager.My

''' <summary>
''' The track records editor and the dialogs it opens, each test on a records folder of its own;
''' the server tests talk to the stand-in stubs/RecordsServer on 127.0.0.1.
''' </summary>
Public Class RecordsTests
    Implements IDisposable

    ''' <summary>
    ''' Fixed loopback port for the server tests. StartServer passes it to the RecordsServer
    ''' process, OpenEditor writes it into the settings, and the hang-up test binds its own listener
    ''' to it, so nothing else may hold this port while these tests run.
    ''' </summary>
    Private Const Port As Integer = 18000
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own fresh folder. The
    ''' trailing separator lets file names be joined by plain concatenation, as in OpenEditor and
    ''' Lines.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "records-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' The separator is trimmed before the suffix, so the server files go in a sibling folder such
    ''' as "records-x-server", not inside the records folder. This keeps them out of the track list,
    ''' and Dispose can delete each folder on its own.
    ''' </summary>
    Private ReadOnly ServerFolder As String = Folder.TrimEnd(Path.DirectorySeparatorChar) & "-server" & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Set only by StartServer. In tests that never start a server it stays Nothing, which Dispose
    ''' checks.
    ''' </summary>
    Private Server As Process

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The process is killed and waited for, so it has exited before its folder is deleted
        ' below.
        If Server IsNot Nothing Then
            Server.Kill()
            Server.WaitForExit()
        End If
        ' Either folder may be missing. ServerFolder, for one, exists only after StartServer, so
        ' each is checked before the recursive delete.
        For Each Made In {Folder, ServerFolder}
            If Directory.Exists(Made) Then Directory.Delete(Made, True)
        Next
        ' The main window pointed at this test's folder goes with it.
        MyProject.Forms.Form1 = Nothing
    End Sub

    ''' <summary>
    ''' Points the main window (which the dialogs read when they are made) at this test's records
    ''' folder and at the stand-in, then opens the editor on it.
    ''' </summary>
    Private Function OpenEditor(ParamArray tracks As String()) As TrackRecords
        ' Made even when no tracks are given, since the editor is then opened on an empty folder.
        Directory.CreateDirectory(Folder)
        ' The arguments come in pairs of file name and file contents, hence Step 2. For example,
        ' ("A.1.txt", "x", "B.2.txt", "y") writes two files. The count must be even, because the
        ' last name reads the element after it.
        For i = 0 To tracks.Length - 1 Step 2
            File.WriteAllText(Folder & tracks(i), tracks(i + 1))
        Next
        ' The settings are written before Form1 is read, so a window made on the next line (or
        ' after the reset) picks up the loopback address and Port.
        MySettings.Default.ServerAddress = "127.0.0.1"
        MySettings.Default.ServerPort = Port
        ' The main window reads the server settings once, when it is made.
        If MyProject.Forms.Form1.ServerAddress <> "127.0.0.1" OrElse MyProject.Forms.Form1.ServerPort <> Port Then MyProject.Forms.Form1 = Nothing
        ' These are set after any reset above, so they land on the same window the editor and its
        ' dialogs will read. Both point at the per-test folder.
        MyProject.Forms.Form1.Filelocation = Folder
        MyProject.Forms.Form1.RecordsFilelocation = Folder
        ' Made only after the main window is set up, because it reads the folder locations when it
        ' is constructed.
        Dim Editor As New TrackRecords
        ' Show rather than ShowDialog, so the call returns and the test can drive menus and lists
        ' directly. The caller's Using disposes the editor.
        Editor.Show()
        Return Editor
    End Function

    ''' <summary>
    ''' ReadAllLines drops the final line ending. A file holding "x" plus one newline gives {"x"},
    ''' while "x" plus two newlines gives {"x", ""}. The CSV import test uses this to see whether a
    ''' blank line survived.
    ''' </summary>
    Private Function Lines(track As String) As String()
        Return File.ReadAllLines(Folder & track)
    End Function

    ''' <summary>
    ''' Runs action while a timer answers the windows it opens, one step after another: each step
    ''' is tried on the open windows until one takes it. Past the deadline every modal window left
    ''' is closed, so that a window nobody answers fails the test instead of hanging it.
    ''' </summary>
    Private Shared Sub Answering(action As Action, ParamArray steps As Func(Of Form, Boolean)())
        ' Steps are taken strictly in order. Only the head of the queue is tried, so a later step
        ' never answers a window before the earlier ones have been used.
        Dim Queue As New Queue(Of Func(Of Form, Boolean))(steps)
        ' One deadline covers the whole action, not each step. After it passes, the tick handler
        ' closes leftover modal windows.
        Dim Deadline As Date = Date.Now.AddSeconds(20)
        ' A Windows Forms timer ticks on this thread's message loop. It fires only while action is
        ' inside a modal loop (a dialog or message box) or while messages are pumped, which is why
        ' the handler can touch forms directly.
        Using Ticker As New Timer With {.Interval = 50}
            AddHandler Ticker.Tick, Sub()
                                        ' The list is snapshotted because answering or closing a
                                        ' form during the loop changes Application.OpenForms.
                                        For Each Open In Application.OpenForms.Cast(Of Form)().ToList()
                                            ' Only visible forms are offered, so a dialog that
                                            ' exists but is not yet shown is not answered early.
                                            ' Exit For limits each tick to one step, so the next
                                            ' step waits for a later tick and sees the windows the
                                            ' previous answer opened.
                                            If Queue.Count > 0 AndAlso Open.Visible AndAlso Queue.Peek()(Open) Then
                                                Queue.Dequeue()
                                                Exit For
                                            End If
                                            ' A form taken by a step is skipped here because of
                                            ' Exit For. Any other modal form still open after the
                                            ' deadline is closed by a post, which ends its modal
                                            ' loop so action can return; the steps it never used
                                            ' stay queued.
                                            If Date.Now > Deadline AndAlso Open.Modal Then Open.BeginInvoke(New Action(AddressOf Open.Close))
                                        Next
                                    End Sub
            Ticker.Start()
            ' Runs synchronously on the test thread. Each modal window it opens pumps messages,
            ' and that pumping is what lets Ticker tick and answer it.
            action()
        End Using
        ' Fails when any step was never taken, for example because a dialog the test expected
        ' never appeared or was closed at the deadline.
        Assert.Empty(Queue)
    End Sub

    ''' <summary>A step for a window of type T, once ready says so: act on it from the message loop.</summary>
    Private Shared Function Dialog(Of T As Form)(act As Action(Of T), Optional ready As Func(Of T, Boolean) = Nothing) As Func(Of Form, Boolean)
        ' A step first checks the form's type and then ready. Ready lets a step wait for a later
        ' state of the same window, such as MergeBTN becoming enabled once a download has
        ' finished.
        Return Function(f)
                   If Not TypeOf f Is T OrElse (ready IsNot Nothing AndAlso Not ready(CType(f, T))) Then Return False
                   ' The action is posted rather than run inline. The tick dequeues this step
                   ' first, and the action then runs from the dialog's own message loop, so any
                   ' window it opens is matched against the next step.
                   f.BeginInvoke(New Action(Sub() act(CType(f, T))))
                   Return True
               End Function
    End Function

    ''' <summary>Answers a message box Yes.</summary>
    Private Shared ReadOnly Yes As Func(Of Form, Boolean) =
        Function(f) f.GetType().Name = "MessageBoxForm" AndAlso Dialog(Of Form)(Sub(box) box.Controls.OfType(Of Button)().First(Function(b) b.Text = "Yes").PerformClick())(f)

    ''' <summary>Closes the file dialog unanswered: the code then uses the file name set on it beforehand.</summary>
    Private Shared ReadOnly FileDialog As Func(Of Form, Boolean) =
        Function(f) f.GetType().Name = "DialogForm" AndAlso Dialog(Of Form)(Sub(d) d.Close())(f)

    ''' <summary>
    ''' Focuses row index of list and picks Edit (1) or Delete (2) from the right-click menu, as
    ''' the menu item would call RightClickMenu.
    ''' </summary>
    Private Shared Sub RightClick(editor As TrackRecords, list As ListView, index As Integer, item As Integer)
        ' The row is both focused and selected, as a click would leave it, before the menu handler
        ' runs.
        list.Items(index).Focused = True
        list.Items(index).Selected = True
        ' SenderName names the list the menu belongs to. No mouse event on the list runs here, so
        ' it is set by hand.
        editor.SenderName = list.Name
        ' RightClickMenu is private, so it is reached by reflection. Its choice comes from the
        ' menu item's Tag. The call is synchronous, so an Edit opens its dialog inside it: callers
        ' wrap Edit in Answering but call Delete directly.
        GetType(TrackRecords).GetMethod("RightClickMenu", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(editor, {New ToolStripMenuItem With {.Tag = item}, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Only focuses and selects the track row. The tests call this before actions that need a shown
    ''' track, such as new fast and total times.
    ''' </summary>
    Private Shared Sub PickTrack(editor As TrackRecords, index As Integer)
        editor.TrackList.Items(index).Focused = True
        editor.TrackList.Items(index).Selected = True
    End Sub

    <Fact>
    Public Sub TracksAreMadeRenamedAndDeleted()
        ' Track files are named name, then length, then ".txt", so "Oulton.4.txt" is shown as
        ' track Oulton of length 4, as the Edit dialog later confirms with "Oulton|4".
        Using Editor = OpenEditor("Oulton.4.txt", "0,00:01:30.000,01-01-2020,GT,car 2," & vbLf)
            Answering(AddressOf Editor.NewTrackToolStripMenuItem.PerformClick, Dialog(Of AddTrackRecord)(
                Sub(d)
                    d.TrackNameTB.Text = "Brands"
                    d.TrackDistanceTB.Text = "3.9"
                    d.OKBTN.PerformClick()
                End Sub))
            ' A new track is an empty file named from the dialog: name "Brands" and distance "3.9"
            ' give "Brands.3.9.txt".
            Assert.Empty(Lines("Brands.3.9.txt"))
            ' The order of filelist is not assumed, so it is sorted before comparing.
            Assert.Equal({"Brands.3.9.txt", "Oulton.4.txt"}, Editor.filelist.OrderBy(Function(n) n))
            ' The row is looked up in filelist. This relies on TrackList rows following filelist
            ' order, so that RightClick hits Oulton.
            Dim Row As Integer = Editor.filelist.IndexOf("Oulton.4.txt")
            Dim Shown As String = Nothing
            Answering(Sub() RightClick(Editor, Editor.TrackList, Row, 1), Dialog(Of AddTrackRecord)(
                Sub(d)
                    ' Captures what the Edit dialog was filled with before the name is changed.
                    ' The distance field is left alone, so the rename keeps 4.
                    Shown = d.TrackNameTB.Text & "|" & d.TrackDistanceTB.Text
                    d.TrackNameTB.Text = "Donington"
                    d.OKBTN.PerformClick()
                End Sub))
            Assert.Equal("Oulton|4", Shown)
            ' A rename moves the file: the old name is gone and its times are in Donington.4.txt
            ' unchanged.
            Assert.False(File.Exists(Folder & "Oulton.4.txt"))
            Assert.Equal({"0,00:01:30.000,01-01-2020,GT,car 2,"}, Lines("Donington.4.txt"))
            ' Delete opens no window here, so it is called outside Answering. It removes both the
            ' file and its row.
            RightClick(Editor, Editor.TrackList, Editor.filelist.IndexOf("Brands.3.9.txt"), 2)
            Assert.Equal({"Donington.4.txt"}, Directory.GetFiles(Folder).Select(Function(f) Path.GetFileName(f)))
            Assert.Equal(1, Editor.TrackList.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AddCurrentTrackOffersThePrimaryFeedsTrack()
        Using Editor = OpenEditor()
            ' The primary feed's track name and length are what Add Current Track offers in the
            ' dialog.
            MyProject.Forms.Form1.PrimaryTrack.Text = "Knockhill"
            MyProject.Forms.Form1.PrimaryTrackLength.Text = "2.1 Km"
            ' The dialog is accepted as offered. The " Km" suffix does not reach the file name:
            ' "2.1 Km" gives Knockhill.2.1.txt.
            Answering(AddressOf Editor.AddCurrentTrackToolStripMenuItem.PerformClick, Dialog(Of AddTrackRecord)(Sub(d) d.OKBTN.PerformClick()))
            Assert.True(File.Exists(Folder & "Knockhill.2.1.txt"))
            Assert.Equal("Knockhill", Editor.TrackList.Items(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub FastTimesAreAddedEditedAndDeletedInTheTrackFile()
        ' A blank line before the total time, and a new class that is the start of another.
        Using Editor = OpenEditor("Brands.3.9.txt", "0,00:01:02.000,01-01-2020,GT,car 5," & vbLf & vbLf & "10,00:20:00.000,01-01-2020,GT,car 5," & vbLf)
            ' No track is picked yet, so New Fast Time starts disabled.
            Assert.False(Editor.NewFastTimeToolStripMenuItem.Enabled)
            PickTrack(Editor, 0)
            Answering(AddressOf Editor.NewFastTimeToolStripMenuItem.PerformClick, Dialog(Of NewFastTime)(
                Sub(d)
                    d.TimeTB.Text = "00:00:58.250"
                    d.DateTB.Text = "02-02-2021"
                    d.ClassTB.Text = "G"
                    d.CommentTB.Text = "car 7, Smith"
                    d.SaveBTN.PerformClick()
                End Sub))
            ' The new fast time follows the existing lap-0 line and comes before the total time,
            ' and the blank line is gone. The comma inside the comment is written as a semicolon
            ' so the line keeps its field count.
            Assert.Equal({"0,00:01:02.000,01-01-2020,GT,car 5,", "0,00:00:58.250,02-02-2021,G,car 7; Smith,", "10,00:20:00.000,01-01-2020,GT,car 5,"}, Lines("Brands.3.9.txt"))
            ' Edit on time row 0 changes only the time, and the other fields keep their values.
            ' Deleting time row 1 then removes the time added above.
            Answering(Sub() RightClick(Editor, Editor.TimeList, 0, 1), Dialog(Of NewFastTime)(
                Sub(d)
                    d.TimeTB.Text = "00:01:01.500"
                    d.SaveBTN.PerformClick()
                End Sub))
            RightClick(Editor, Editor.TimeList, 1, 2)
            Assert.Equal({"0,00:01:01.500,01-01-2020,GT,car 5,", "10,00:20:00.000,01-01-2020,GT,car 5,"}, Lines("Brands.3.9.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub TotalTimesAreAddedEditedAndDeletedInTheTrackFile()
        Using Editor = OpenEditor("Brands.3.9.txt", "0,00:01:02.000,01-01-2020,GT,car 5," & vbLf & "10,00:20:00.000,01-01-2020,GT,car 5," & vbLf)
            PickTrack(Editor, 0)
            Answering(AddressOf Editor.NewTotalTimeToolStripMenuItem.PerformClick, Dialog(Of NewTotalTime)(
                Sub(d)
                    ' The laps box gives the first field: 20 laps becomes "20," at the start of
                    ' the line, which is appended after the existing total time.
                    d.TimeTB.Text = "00:41:00.000"
                    d.DateTB.Text = "02-02-2021"
                    d.ClassTB.Text = "GT"
                    d.LapsTB.Text = "20"
                    d.CommentTB.Text = "car 9"
                    d.SaveBTN.PerformClick()
                End Sub))
            Assert.Equal({"0,00:01:02.000,01-01-2020,GT,car 5,", "10,00:20:00.000,01-01-2020,GT,car 5,", "20,00:41:00.000,02-02-2021,GT,car 9,"}, Lines("Brands.3.9.txt"))
            Dim Shown As String = Nothing
            Answering(Sub() RightClick(Editor, Editor.TotalTimeList, 0, 1), Dialog(Of NewTotalTime)(
                Sub(d)
                    ' Captured to check the Edit dialog is filled from the line: laps "10" and the
                    ' comment without its trailing comma.
                    Shown = d.LapsTB.Text & "|" & d.CommentTB.Text
                    d.TimeTB.Text = "00:19:30.000"
                    d.SaveBTN.PerformClick()
                End Sub))
            Assert.Equal("10|car 5", Shown)
            ' Total row 1 is the 20-lap time added above. Its removal leaves the edited 10-lap
            ' line.
            RightClick(Editor, Editor.TotalTimeList, 1, 2)
            Assert.Equal({"0,00:01:02.000,01-01-2020,GT,car 5,", "10,00:19:30.000,01-01-2020,GT,car 5,"}, Lines("Brands.3.9.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub CsvExportReadsBackAndImportReplacesAllTracksInsideTheFolder()
        ' The CSV lies beside the records folder, not in it, so Dispose does not remove it; the
        ' Finally below does.
        Dim Csv As String = Folder.TrimEnd(Path.DirectorySeparatorChar) & ".csv"
        Try
            Using Editor = OpenEditor("Brands.3.9.txt", "0,00:01:02.000,01-01-2020,GT,car 5," & vbLf & "10,00:20:00.000,01-01-2020,GT,car 5," & vbLf,
                                      "Oulton.4.txt", "0,00:01:30.000,01-01-2020,GT,car 2," & vbLf)
                ' The name is set before the click, and SaveAs presses the dialog's Save button,
                ' so the export writes to this path.
                Editor.SaveFileDialog1.FileName = Csv
                Answering(AddressOf Editor.ToCSVFileToolStripMenuItem.PerformClick, SaveAs)
                ' The sort puts the header first, since False sorts before True, and then the rest
                ' by text. Each record line is the track's file name without ".txt" followed by
                ' the track file's line.
                Assert.Equal({"Track.Length,Laps,Time,Date,Class,Comment", "Brands.3.9,0,00:01:02.000,01-01-2020,GT,car 5,",
                              "Brands.3.9,10,00:20:00.000,01-01-2020,GT,car 5,", "Oulton.4,0,00:01:30.000,01-01-2020,GT,car 2,"}, File.ReadAllLines(Csv).OrderBy(Function(l) Not l.StartsWith("Track")).ThenBy(Function(l) l))
                ' Export leaves the tracks as they were.
                Assert.Equal(2, Editor.filelist.Count)
                ' A track named out of the records folder is left out.
                File.AppendAllText(Csv, "../Escape.1,0,00:01:00.000,01-01-2020,GT,car 1," & vbLf)
                ' The folder is made to differ from the CSV: Brands removed and an extra Gone
                ' track added. The import must rebuild the folder to match the file.
                File.Delete(Folder & "Brands.3.9.txt")
                File.WriteAllText(Folder & "Gone.1.txt", "")
                Editor.OpenFileDialog1.FileName = Csv
                ' The open dialog is closed so the preset FileName is used, then the replace-all
                ' question is answered Yes.
                Answering(AddressOf Editor.FromCSVToolStripMenuItem.PerformClick, FileDialog, Yes)
                ' Gone.1.txt is removed and Brands is rebuilt from the CSV, so the import replaces
                ' every track file.
                Assert.Equal({"Brands.3.9.txt", "Oulton.4.txt"}, Editor.filelist.OrderBy(Function(n) n))
                Assert.Equal({"0,00:01:02.000,01-01-2020,GT,car 5,", "10,00:20:00.000,01-01-2020,GT,car 5,"}, Lines("Brands.3.9.txt"))
                ' The line naming a track with ".." must not make a file in the folder's parent.
                Assert.False(File.Exists(Path.GetDirectoryName(Folder.TrimEnd(Path.DirectorySeparatorChar)) & "/Escape.1.txt"))
            End Using
        Finally
            File.Delete(Csv)
        End Try
    End Sub

    <Fact>
    Public Sub OrbitsImportKeepsTheFastestPerClassInAnExistingOrNewTrack()
        ' The XML file also sits beside the records folder, and the Finally deletes it.
        Dim Orbits As String = Folder.TrimEnd(Path.DirectorySeparatorChar) & ".xml"
        File.WriteAllLines(Orbits, {"<TRACKRECORDS>",
                                    "<RECORD CLASS=""GT"" NAME=""car 9"" TIME=""00:01:01.500"" DATE=""1577836800000000"" />",
                                    "<RECORD CLASS=""GT"" NAME=""car 3"" TIME=""00:01:03.000"" DATE=""1577836800000000"" />",
                                    "<RECORD CLASS=""F1"" NAME=""car 7"" TIME=""00:00:59.000"" DATE=""1577836800000000"" />",
                                    "</TRACKRECORDS>"})
        Try
            Using Editor = OpenEditor("Brands.3.9.txt", "0,00:01:02.000,01-01-2020,GT,car 5," & vbLf & "10,00:20:00.000,01-01-2020,GT,car 5," & vbLf)
                Editor.OpenFileDialog2.FileName = Orbits
                ' The steps are the open dialog closed with its preset name, the import dialog set
                ' to the existing track in row 0, and then a Yes.
                Answering(AddressOf Editor.FromOrbitsToolStripMenuItem.PerformClick, FileDialog, Dialog(Of ImportOrbitsRecords)(
                    Sub(d)
                        d.ImportExistingName.Items(0).Focused = True
                        d.AcceptBTN.PerformClick()
                    End Sub), Yes)
                ' Field 2, the date, is dropped, so the assertion does not depend on how the
                ' file's DATE number is turned into a date.
                Dim Fields = Lines("Brands.3.9.txt").Select(Function(l) String.Join(",", l.Split(","c).Where(Function(x, i) i <> 2))).ToArray()
                ' For GT the imported 1:01.500 beats the local 1:02.000 and replaces it, and the
                ' slower 1:03.000 is dropped. F1 was absent, so it is appended. The 10-lap total
                ' time is kept.
                Assert.Equal({"0,00:01:01.500,GT,car 9,", "10,00:20:00.000,GT,car 5,", "0,00:00:59.000,F1,car 7,"}, Fields)
                Answering(AddressOf Editor.FromOrbitsToolStripMenuItem.PerformClick, FileDialog, Dialog(Of ImportOrbitsRecords)(
                    Sub(d)
                        ' Importing into a new track named "Knockhill" with distance "2" makes
                        ' Knockhill.2.txt.
                        d.ImportNew.Checked = True
                        d.ImportNewName.Text = "Knockhill"
                        d.TrackDistance.Text = "2"
                        d.AcceptBTN.PerformClick()
                    End Sub), Yes)
                Fields = Lines("Knockhill.2.txt").Select(Function(l) String.Join(",", l.Split(","c).Where(Function(x, i) i <> 2))).ToArray()
                ' The new track gets only the fastest GT and the F1 line.
                Assert.Equal({"0,00:01:01.500,GT,car 9,", "0,00:00:59.000,F1,car 7,"}, Fields)
                Assert.Equal(2, Editor.TrackList.Items.Count)
            End Using
        Finally
            File.Delete(Orbits)
        End Try
    End Sub

    ''' <summary>Starts the stand-in with one user, alice, and her records on the server.</summary>
    Private Sub StartServer(records As String)
        ' The server reads a users file of name and password lines and keeps each user's records
        ' in a CSV named after the user.
        Directory.CreateDirectory(ServerFolder)
        File.WriteAllText(ServerFolder & "users.txt", "alice,secret" & vbLf)
        File.WriteAllText(ServerFolder & "alice.csv", records)
        ' RecordsServer.exe is expected in the same folder as the test assembly.
        Dim Exe As String = Path.Combine(Path.GetDirectoryName(GetType(RecordsTests).Assembly.Location), "RecordsServer.exe")
        ' Started under mono with address, port, users file and data folder. Output is redirected
        ' so the tests can read its lines, which requires UseShellExecute to be False.
        Server = Process.Start(New ProcessStartInfo("mono", """" & Exe & """ 127.0.0.1 " & Port & " """ & ServerFolder & "users.txt"" """ & ServerFolder & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Blocks until the first output line, so the server is listening before any dialog
        ' connects.
        Assert.StartsWith("Listening", Server.StandardOutput.ReadLine())
    End Sub

    Private Shared Sub LogIn(user As TextBox, password As TextBox, remember As CheckBox(), connect As Button)
        user.Text = "alice"
        password.Text = "secret"
        ' Ticking the remember boxes makes a successful login be kept in the settings. An empty
        ' array logs in without remembering.
        For Each Box In remember
            Box.Checked = True
        Next
        connect.PerformClick()
    End Sub

    <Fact>
    Public Sub DownloadThenMergeKeepsTheFastestAndOnATieTheOlderTime()
        StartServer("Track.Length,Laps,Time,Date,Class,Comment" & vbLf &
                    "Brands.3.9,0,00:01:01.000,05-05-2021,GT,server gt," & vbLf &
                    "Brands.3.9,0,00:00:59.000,03-03-2019,F1,server f1," & vbLf &
                    "Brands.3.9,10,00:20:00.000,01-01-2018,GT,server total," & vbLf &
                    "Donington.4,0,00:01:10.000,02-02-2021,GT,server only," & vbLf)
        Using Editor = OpenEditor("Brands.3.9.txt", "0,00:01:02.000,01-01-2020,GT,local gt," & vbLf & "0,00:00:59.000,04-04-2020,F1,local f1," & vbLf &
                                  "10,00:20:00.000,01-01-2017,GT,local total," & vbLf & "0,00:00:50.000,01-01-2020,Kart,local only," & vbLf)
            ' The first step logs in. The second waits until Merge is enabled, that is, until the
            ' download is done. The Yes confirms the merge.
            Answering(AddressOf Editor.FromServerToolStripMenuItem1.PerformClick,
                      Dialog(Of RecordsFromServer)(Sub(d) LogIn(d.UsernameTB, d.PasswordTB, {d.UsernameCB, d.PasswordCB}, d.ConnectBTN)),
                      Dialog(Of RecordsFromServer)(Sub(d) d.MergeBTN.PerformClick(), Function(d) d.MergeBTN.Enabled), Yes)
            ' GT: the server's 1:01 beats the local 1:02. F1 ties at 0:59 and the server's line
            ' has the older date, so it wins. The 10-lap total ties at 20:00 and the local line is
            ' older, so it stays. Kart exists only locally and is kept. Lines from the server have
            ' no trailing comma.
            Assert.Equal({"0,00:01:01.000,05-05-2021,GT,server gt", "0,00:00:59.000,03-03-2019,F1,server f1",
                          "10,00:20:00.000,01-01-2017,GT,local total,", "0,00:00:50.000,01-01-2020,Kart,local only,"}, Lines("Brands.3.9.txt"))
            ' A track found only on the server becomes a new file.
            Assert.Equal({"0,00:01:10.000,02-02-2021,GT,server only"}, Lines("Donington.4.txt"))
            Assert.Equal(2, Editor.TrackList.Items.Count)
            ' The remembered login is stored in the settings in encrypted form, and
            ' Encryption.Decrypt reads it back.
            Assert.Equal("alice", Encryption.Decrypt(MySettings.Default.ServerRecordsUsername, ""))
            Assert.Equal("secret", Encryption.Decrypt(MySettings.Default.ServerRecordsPassword, ""))
            ' Again with the remembered login, and Replace All.
            Answering(AddressOf Editor.FromServerToolStripMenuItem1.PerformClick,
                      Dialog(Of RecordsFromServer)(Sub(d) d.ConnectBTN.PerformClick(), Function(d) d.UsernameTB.Text = "alice" And d.PasswordTB.Text = "secret"),
                      Dialog(Of RecordsFromServer)(Sub(d) d.ReplaceAllBTN.PerformClick(), Function(d) d.ReplaceAllBTN.Enabled), Yes)
            ' Replace All drops every local line of the track, including the older local total
            ' time and Kart, and keeps only the server's.
            Assert.Equal({"0,00:01:01.000,05-05-2021,GT,server gt", "0,00:00:59.000,03-03-2019,F1,server f1", "10,00:20:00.000,01-01-2018,GT,server total"}, Lines("Brands.3.9.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub UploadReplacesTheUsersRecordsOnTheServer()
        ' The server starts with a different track, so the upload must replace the user's whole
        ' file, not add to it.
        StartServer("Old.1,0,00:01:00.000,01-01-2010,GT,old," & vbLf)
        Using Editor = OpenEditor("Brands.3.9.txt", "0,00:01:02.000,01-01-2020,GT,car 5," & vbLf & "10,00:20:00.000,01-01-2020,GT,car 5," & vbLf)
            Answering(AddressOf Editor.ToServerToolStripMenuItem.PerformClick,
                      Dialog(Of RecordsToServer)(Sub(d) LogIn(d.UsernameTB, d.PasswordTB, {}, d.ConnectBTN)),
                      Dialog(Of RecordsToServer)(Sub(d) d.UploadBTN.PerformClick(), Function(d) d.UploadBTN.Enabled), Yes)
            ' The server's file is compared as raw text, with CRLF endings and without the header
            ' line.
            Dim Expected As String = "Brands.3.9,0,00:01:02.000,01-01-2020,GT,car 5," & vbCrLf & "Brands.3.9,10,00:20:00.000,01-01-2020,GT,car 5," & vbCrLf
            ' The server may write its file after the dialog has closed, so the file is polled for
            ' up to five seconds before asserting.
            Dim Until As Date = Date.Now.AddSeconds(5)
            Do While File.ReadAllText(ServerFolder & "alice.csv") <> Expected And Date.Now < Until
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal(Expected, File.ReadAllText(ServerFolder & "alice.csv"))
        End Using
    End Sub

    ''' <summary>Closes the message box titled title.</summary>
    Private Shared Function Dismiss(title As String) As Func(Of Form, Boolean)
        ' Matches only a message box with this exact caption, so an unexpected box does not take
        ' the step and instead fails the test at the deadline.
        Return Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Text = title AndAlso Dialog(Of Form)(Sub(b) b.Close())(f)
    End Function

    ''' <summary>Answers the save dialog with the name set on it beforehand, as Save does.</summary>
    Private Shared ReadOnly SaveAs As Func(Of Form, Boolean) =
        Function(f) f.GetType().Name = "DialogForm" AndAlso Dialog(Of Form)(
            Sub(d)
                ' The Save button may be nested in panels, so the dialog's control tree is walked
                ' depth first with a stack.
                Dim Stack As New Stack(Of Control)({d})
                While Stack.Count > 0
                    Dim C As Control = Stack.Pop()
                    ' "&" is removed because a mnemonic may be written into the button's text.
                    If TypeOf C Is Button AndAlso C.Text.Replace("&", "") = "Save" Then CType(C, Button).PerformClick()
                    For Each Child As Control In C.Controls
                        Stack.Push(Child)
                    Next
                End While
            End Sub)(f)

    <Fact>
    Public Sub NewTimesGoToTheShownTrackAndAreOffOnceItsTimesAreCleared()
        Using Editor = OpenEditor("Brands.3.9.txt", "0,00:01:02.000,01-01-2020,GT,car 5," & vbLf, "Oulton.4.txt", "0,00:01:30.000,01-01-2020,GT,car 2," & vbLf)
            ' Renaming the shown Brands track to Kent keeps its 3.9 length. The editor must follow
            ' the rename, so the new time lands in Kent.3.9.txt.
            Answering(Sub() RightClick(Editor, Editor.TrackList, Editor.filelist.IndexOf("Brands.3.9.txt"), 1), Dialog(Of AddTrackRecord)(
                Sub(d)
                    d.TrackNameTB.Text = "Kent"
                    d.OKBTN.PerformClick()
                End Sub))
            Answering(AddressOf Editor.NewFastTimeToolStripMenuItem.PerformClick, Dialog(Of NewFastTime)(
                Sub(d)
                    d.ClassTB.Text = "F1"
                    d.SaveBTN.PerformClick()
                End Sub))
            ' Two lines means the original time plus the new F1 time.
            Assert.Equal(2, Lines("Kent.3.9.txt").Length)
            RightClick(Editor, Editor.TrackList, Editor.filelist.IndexOf("Oulton.4.txt"), 2)
            ' After a delete, New Fast Time is off until a track is picked again.
            Assert.False(Editor.NewFastTimeToolStripMenuItem.Enabled)
            PickTrack(Editor, 0)
            ' Opening and closing the server dialog without a download must also leave the
            ' new-time items off.
            Answering(AddressOf Editor.FromServerToolStripMenuItem1.PerformClick, Dialog(Of RecordsFromServer)(Sub(d) d.Close()))
            Assert.False(Editor.NewTotalTimeToolStripMenuItem.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CsvImportReadsTheFileBeforeDeletingTracksAndLeavesNoOldTimesShown()
        Dim Csv As String = Folder.TrimEnd(Path.DirectorySeparatorChar) & ".csv"
        Try
            ' The track file ends with a blank line, which shows below whether the import rewrote
            ' it.
            Using Editor = OpenEditor("Brands.3.9.txt", "0,00:01:02.000,01-01-2020,GT,car 5," & vbLf & vbLf)
                PickTrack(Editor, 0)
                Editor.SaveFileDialog1.FileName = Csv
                Answering(AddressOf Editor.ToCSVFileToolStripMenuItem.PerformClick, SaveAs)
                ' A file that does not exist. After the Yes, the "File could not be read" box must
                ' appear and the track must keep its blank line, which shows nothing was deleted
                ' before the read failed.
                Editor.OpenFileDialog1.FileName = Csv & ".gone"
                Answering(AddressOf Editor.FromCSVToolStripMenuItem.PerformClick, FileDialog, Yes, Dismiss("File could not be read"))
                Assert.Equal({"0,00:01:02.000,01-01-2020,GT,car 5,", ""}, Lines("Brands.3.9.txt"))
                ' A trailing blank line in the CSV, which the import must skip.
                File.AppendAllText(Csv, vbLf)
                Editor.OpenFileDialog1.FileName = Csv
                Answering(AddressOf Editor.FromCSVToolStripMenuItem.PerformClick, FileDialog, Yes)
                ' The file was rewritten without the blank line. No times of the deleted track
                ' remain in the list, and New Fast Time is off.
                Assert.Equal({"0,00:01:02.000,01-01-2020,GT,car 5,"}, Lines("Brands.3.9.txt"))
                Assert.Empty(Editor.TimeList.Items)
                Assert.False(Editor.NewFastTimeToolStripMenuItem.Enabled)
            End Using
        Finally
            File.Delete(Csv)
        End Try
    End Sub

    <Fact>
    Public Sub OrbitsImportKeepsTotalTimesAndCommasAndRefusesADottedName()
        Dim Orbits As String = Folder.TrimEnd(Path.DirectorySeparatorChar) & ".xml"
        ' A driver name with a comma, which must end up written with a semicolon.
        File.WriteAllLines(Orbits, {"<TRACKRECORDS>", "<RECORD CLASS=""GT"" NAME=""Smith, J"" TIME=""00:01:01.500"" DATE=""1577836800000000"" />", "</TRACKRECORDS>"})
        Try
            Using Editor = OpenEditor("Brands.3.9.txt", "10,00:20:00.000,01-01-2020,GT,car 5," & vbLf & vbLf)
                PickTrack(Editor, 0)
                Editor.OpenFileDialog2.FileName = Orbits
                Answering(AddressOf Editor.FromOrbitsToolStripMenuItem.PerformClick, FileDialog, Dialog(Of ImportOrbitsRecords)(
                    Sub(d)
                        d.ImportExistingName.Items(0).Focused = True
                        d.AcceptBTN.PerformClick()
                    End Sub), Yes)
                Dim Fields = Lines("Brands.3.9.txt").Select(Function(l) String.Join(",", l.Split(","c).Where(Function(x, i) i <> 2))).ToArray()
                ' The imported fast time is appended after the total time, which is kept, and its
                ' comma becomes a semicolon.
                Assert.Equal({"10,00:20:00.000,GT,car 5,", "0,00:01:01.500,GT,Smith; J,"}, Fields)
                ' The import clears the picked track, so New Fast Time is off again.
                Assert.False(Editor.NewFastTimeToolStripMenuItem.Enabled)
                Answering(AddressOf Editor.FromOrbitsToolStripMenuItem.PerformClick, FileDialog, Dialog(Of ImportOrbitsRecords)(
                    Sub(d)
                        d.ImportNew.Checked = True
                        ' A name with a dot is refused with a "Warning" box. The import dialog
                        ' stays open and is then cancelled, so no file is made.
                        d.ImportNewName.Text = "Knock.hill"
                        d.TrackDistance.Text = "2"
                        d.AcceptBTN.PerformClick()
                    End Sub), Dismiss("Warning"), Dialog(Of ImportOrbitsRecords)(Sub(d) d.CancelBTN.PerformClick()))
                Assert.Equal({"Brands.3.9.txt"}, Directory.GetFiles(Folder).Select(Function(f) Path.GetFileName(f)))
            End Using
        Finally
            File.Delete(Orbits)
        End Try
    End Sub

    ''' <summary>The stand-in's next line within five seconds: it prints "Closed" as a connection ends.</summary>
    Private Function ServerSays() As String
        ' The read is waited on for at most five seconds, so a missing line gives Nothing instead
        ' of blocking the test.
        Dim Line = Server.StandardOutput.ReadLineAsync()
        Return If(Line.Wait(5000), Line.Result, Nothing)
    End Function

    ''' <summary>
    ''' Focuses row index of a server dialog's list and, unless item is 0, picks Edit (1) or
    ''' Delete (2) from the right-click menu, as the menu item would call RightClickMenu.
    ''' </summary>
    Private Shared Sub DialogMenu(dialog As Form, list As ListView, index As Integer, item As Integer)
        list.Items(index).Focused = True
        list.Items(index).Selected = True
        ' The dialog is typed as Form, so its public SenderName field is set through reflection.
        dialog.GetType().GetField("SenderName").SetValue(dialog, list.Name)
        ' With item 0 the row is only focused, so the dialog shows that track's times without
        ' opening a menu.
        If item > 0 Then dialog.GetType().GetMethod("RightClickMenu", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, {New ToolStripMenuItem With {.Tag = item}, EventArgs.Empty})
    End Sub

    ''' <summary>Answers OK to a message box captioned Error.</summary>
    Private Shared ReadOnly Failed As Func(Of Form, Boolean) =
        Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Text.ToUpper() = "ERROR" AndAlso Dialog(Of Form)(Sub(box) box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())(f)

    ''' <summary>
    ''' Two Donington lines plus 80 filler tracks make 81 tracks.
    ''' </summary>
    <Fact>
    Public Sub DownloadAgainRenameAndMergeKeepEachRecordOnceUnderTheNewName()
        ' More tracks, and more text, than one read of the reply holds.
        StartServer("Track.Length,Laps,Time,Date,Class,Comment" & vbLf & "Donington.4,0,00:01:10.000,02-02-2021,GT2,server gt2," & vbLf &
                    "Donington.4,0,00:01:12.000,02-02-2021,GT,server gt," & vbLf &
                    String.Concat(Enumerable.Range(1, 80).Select(Function(i) "Filler" & i & ".1,0,00:01:00.000,01-01-2020,GT,filler," & vbLf)))
        Using Editor = OpenEditor()
            Dim Shown As Integer, NoRowMenu As Exception = Nothing
            ' Log in, then Connect again once the first download has ended, then act once the list
            ' still holds 81 tracks. Downloading twice must not list any track twice.
            Answering(AddressOf Editor.FromServerToolStripMenuItem1.PerformClick,
                      Dialog(Of RecordsFromServer)(Sub(d) LogIn(d.UsernameTB, d.PasswordTB, {}, d.ConnectBTN)),
                      Dialog(Of RecordsFromServer)(Sub(d) d.ConnectBTN.PerformClick(), Function(d) d.MergeBTN.Enabled And d.ConnectBTN.Text = "Connect"),
                      Dialog(Of RecordsFromServer)(Sub(d)
                                                       ' Row 0 is taken to be Donington, whose two times
                                                       ' are counted next.
                                                       DialogMenu(d, d.TrackList, 0, 0)
                                                       Shown = d.TimeList.Items.Count
                                                       ' A right-click on the times with no time row focused.
                                                       NoRowMenu = Record.Exception(Sub() GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d.TimeList, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)}))
                                                       ' Edit on the track opens AddTrackRecord, where it
                                                       ' is renamed before the merge.
                                                       DialogMenu(d, d.TrackList, 0, 1)
                                                       d.MergeBTN.PerformClick()
                                                   End Sub, Function(d) d.ConnectBTN.Text = "Connect" And d.TrackList.Items.Count = 81),
                      Dialog(Of AddTrackRecord)(Sub(a)
                                                    a.TrackNameTB.Text = "Silverstone"
                                                    a.OKBTN.PerformClick()
                                                End Sub), Yes)
            ' The two Donington classes were both shown.
            Assert.Equal(2, Shown)
            ' A right-click on the times with no row focused must not throw.
            Assert.Null(NoRowMenu)
            Assert.Equal({"0,00:01:10.000,02-02-2021,GT2,server gt2", "0,00:01:12.000,02-02-2021,GT,server gt"}, Lines("Silverstone.4.txt"))
            ' 80 filler files plus Silverstone, and no Donington file: each record was kept once,
            ' under the new name.
            Assert.Equal(81, Directory.GetFiles(Folder).Length)
        End Using
    End Sub

    <Fact>
    Public Sub UploadAfterAReconnectSendsEveryTrackAndClassUnderTheNewName()
        ' The server starts with an empty records file for the user.
        StartServer("")
        ' Brands with two classes plus 51 filler tracks.
        Using Editor = OpenEditor({"Brands.3.9.txt", "0,00:01:00.000,01-01-2020,GT2,car 1," & vbLf & "0,00:01:02.000,01-01-2020,GT,car 2," & vbLf}.Concat(
                                  Enumerable.Range(1, 51).SelectMany(Function(i) {"Filler" & i & ".1.txt", "0,00:01:00.000,01-01-2020,GT,filler," & vbLf})).ToArray())
            Dim StillOffered As Boolean, Closed As String = Nothing, Shown As Integer
            Answering(AddressOf Editor.ToServerToolStripMenuItem.PerformClick,
                      Dialog(Of RecordsToServer)(Sub(d) LogIn(d.UsernameTB, d.PasswordTB, {}, d.ConnectBTN)),
                      Dialog(Of RecordsToServer)(Sub(d)
                                                     ' Pressing Connect while connected disconnects.
                                                     ' Upload must then be off, and the server prints
                                                     ' Closed; the second press reconnects.
                                                     d.ConnectBTN.PerformClick()
                                                     StillOffered = d.UploadBTN.Enabled
                                                     Closed = ServerSays()
                                                     d.ConnectBTN.PerformClick()
                                                 End Sub, Function(d) d.UploadBTN.Enabled),
                      Dialog(Of RecordsToServer)(Sub(d)
                                                     ' Finds the Brands row by its leading text, since
                                                     ' the row order is not assumed.
                                                     Dim Row As Integer = d.TrackList.FindItemWithText("Brands").Index
                                                     DialogMenu(d, d.TrackList, Row, 0)
                                                     Shown = d.TimeList.Items.Count
                                                     DialogMenu(d, d.TrackList, Row, 1)
                                                     d.UploadBTN.PerformClick()
                                                 End Sub, Function(d) d.UploadBTN.Enabled),
                      Dialog(Of AddTrackRecord)(Sub(a)
                                                    a.TrackNameTB.Text = "Silverstone"
                                                    a.OKBTN.PerformClick()
                                                End Sub), Yes)
            Assert.False(StillOffered)
            Assert.Equal("Closed", Closed)
            Assert.Equal(2, Shown)
            ' Both sides are sorted, so the order in which tracks are uploaded does not matter.
            ' Both Brands classes must arrive as Silverstone.
            Dim Expected = {"Silverstone.3.9,0,00:01:00.000,01-01-2020,GT2,car 1,", "Silverstone.3.9,0,00:01:02.000,01-01-2020,GT,car 2,"}.Concat(
                Enumerable.Range(1, 51).Select(Function(i) "Filler" & i & ".1,0,00:01:00.000,01-01-2020,GT,filler,")).OrderBy(Function(l) l).ToArray()
            Dim Until As Date = Date.Now.AddSeconds(5)
            Do While Not File.ReadAllLines(ServerFolder & "alice.csv").OrderBy(Function(l) l).SequenceEqual(Expected) And Date.Now < Until
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal(Expected, File.ReadAllLines(ServerFolder & "alice.csv").OrderBy(Function(l) l))
            ' Each upload ends its connection, and the server reports it.
            Assert.Equal("Closed", ServerSays())
            ' Closed while connected, the window ends its connection.
            Answering(AddressOf Editor.ToServerToolStripMenuItem.PerformClick,
                      Dialog(Of RecordsToServer)(Sub(d) LogIn(d.UsernameTB, d.PasswordTB, {}, d.ConnectBTN)),
                      Dialog(Of RecordsToServer)(Sub(d) d.Close(), Function(d) d.UploadBTN.Enabled))
            ' Closing the dialog while connected must close the connection too.
            Assert.Equal("Closed", ServerSays())
        End Using
    End Sub

    <Fact>
    Public Sub AServerThatHangsUpIsReportedAndLeftInBothDialogs()
        ' Takes Port in place of a server. It accepts each connection and closes it at once.
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, Port)
        Listener.Start()
        Dim HangUp As New Threading.Thread(Sub()
                                               Try
                                                   Do
                                                       ' The loop ends when Listener.Stop in the Finally
                                                       ' makes AcceptTcpClient throw, and that exception is
                                                       ' swallowed. The thread is a background thread, so
                                                       ' it cannot keep the process alive.
                                                       Listener.AcceptTcpClient().Close()
                                                   Loop
                                               Catch ex As Net.Sockets.SocketException
                                               End Try
                                           End Sub) With {.IsBackground = True}
        HangUp.Start()
        Try
            Using Editor = OpenEditor("Brands.3.9.txt", "0,00:01:02.000,01-01-2020,GT,car 5," & vbLf)
                ' In each dialog the hang-up must bring an error box, answered OK. The dialog must
                ' then be back at "Connect" before it is closed.
                Answering(AddressOf Editor.FromServerToolStripMenuItem1.PerformClick,
                          Dialog(Of RecordsFromServer)(Sub(d) LogIn(d.UsernameTB, d.PasswordTB, {}, d.ConnectBTN)), Failed,
                          Dialog(Of RecordsFromServer)(Sub(d) d.Close(), Function(d) d.ConnectBTN.Text = "Connect"))
                Answering(AddressOf Editor.ToServerToolStripMenuItem.PerformClick,
                          Dialog(Of RecordsToServer)(Sub(d) LogIn(d.UsernameTB, d.PasswordTB, {}, d.ConnectBTN)), Failed,
                          Dialog(Of RecordsToServer)(Sub(d) d.Close(), Function(d) d.ConnectBTN.Text = "Connect"))
            End Using
        Finally
            ' Stopping the listener also ends the HangUp thread.
            Listener.Stop()
        End Try
    End Sub
End Class
