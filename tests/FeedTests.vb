Imports System.Diagnostics
Imports System.Drawing
Imports Display_Manager
Imports FenteTia

''' <summary>
''' The timing feed (D5, D6, D18, L5) against the RMonitor stand-in in stubs/RMonitor, on loopback
''' addresses of the test run's own network namespace.
''' </summary>
Public Class FeedTests
    Implements IDisposable

    ''' <summary>
    ''' Servers, temp files and windows are collected so Dispose can stop, delete and close them
    ''' even when a test fails.
    ''' </summary>
    Private ReadOnly Servers As New List(Of Process)
    Private ReadOnly TempFiles As New List(Of String)
    Private ReadOnly Forms As New List(Of Form)

    ''' <summary>
    ''' A race script for the feed server. The last heartbeat, 1 Red, is what the window later shows
    ''' as "Laps: 1" with a red flag, and car 7's second pass is its best lap.
    ''' </summary>
    Private Const Race As String = "track Test Raceway 2.500" & vbLf & "run 12 Formula Ford Race 1" & vbLf &
        "class 1 Formula Ford" & vbLf & "class 2 Sports Sedans" & vbLf &
        "competitor 7 7 1234567 1 John Smith" & vbLf & "competitor 21 21 7654321 2 Amy Jones" & vbLf &
        "heartbeat 3 Green" & vbLf & "pass 7 00:01:31.250" & vbLf & "heartbeat 2 Yellow" & vbLf &
        "pass 21 00:01:35.100" & vbLf & "heartbeat 2 Yellow" & vbLf & "pass 7 00:01:29.800" & vbLf &
        "heartbeat 1 Red" & vbLf

    ''' <summary>
    ''' Writes the race to a file and serves it on TCP 50000 at the address.
    ''' </summary>
    Private Function StartServer(Address As String, RaceText As String) As Process
        Dim RaceFile As String = TempFile(RaceText)
        Dim Script As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(FeedTests).Assembly.Location), "..", "..", "..", "..", "stubs", "RMonitor", "rmonitor.py"))
        ' The arguments are the bind address, the race file and a fixed 0.05 passed to the script.
        Dim Info As New ProcessStartInfo("python3", """" & Script & """ " & Address & " """ & RaceFile & """ 0.05")
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Dim Server As Process = Process.Start(Info)
        Servers.Add(Server)
        ' Reading the first output line blocks until the server prints "listening", so clients
        ' never connect before it is bound. Any other first line fails the test.
        Assert.Equal("listening", Server.StandardOutput.ReadLine())
        Return Server
    End Function

    Private Function TempFile(Text As String) As String
        ' A GUID name keeps parallel runs and repeated calls from sharing a file.
        Dim Name As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        File.WriteAllText(Name, Text)
        TempFiles.Add(Name)
        Return Name
    End Function

    Private Function NewMainWindow() As Form1
        Dim Main As New Form1
        Forms.Add(Main)
        Main.Show()
        Return Main
    End Function

    ''' <summary>
    ''' Pumps the message loop until the condition holds or the seconds run out.
    ''' </summary>
    Private Shared Function Pump(Condition As Func(Of Boolean), Optional Seconds As Double = 10) As Boolean
        Dim Until As Date = Now.AddSeconds(Seconds)
        ' Unlike the display tests' wait, the condition is checked before the first pump. The
        ' messages are pumped once more after the loop, so queued updates land before the final
        ' check.
        While Not Condition() And Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Application.DoEvents()
        Return Condition()
    End Function

    Private Shared Function SameImage(One As Image, Other As Image) As Boolean
        ' Copying both images into bitmaps lets images of different formats be compared. Only the
        ' centre pixel is compared, which is enough to tell the flag images apart.
        Dim A As New Bitmap(One), B As New Bitmap(Other)
        Return A.GetPixel(A.Width \ 2, A.Height \ 2) = B.GetPixel(B.Width \ 2, B.Height \ 2)
    End Function

    ''' <summary>
    ''' The second race has no lap count in its heartbeats other than 9999 and is an open session,
    ''' so its side shows no laps and counts as a time trial.
    ''' </summary>
    Private Const SecondRace As String = "track Second Park 1.200" & vbLf & "run 3 Open Practice" & vbLf & "class 4 Karts" & vbLf &
        "competitor 5 5 222 4 Sam Lee" & vbLf & "heartbeat 9999 Green" & vbLf & "pass 5 00:00:52.100" & vbLf & "heartbeat 9999 Green" & vbLf

    <Fact>
    Public Sub BothSidesFollowTheirServersAndDisconnect()
        StartServer("127.0.0.1", Race)
        StartServer("127.0.0.2", SecondRace)
        Dim Main As Form1 = NewMainWindow()
        Main.PrimaryAutoTT.Checked = True
        Main.SecondaryAutoTT.Checked = True
        Main.PrimaryIP.Text = "127.0.0.1"
        Main.SecondaryIP.Text = "127.0.0.2"
        Main.PrimaryButton.PerformClick()
        Main.SecondaryButton.PerformClick()
        ' The failure message concatenates the primary side's labels and handle states, to show
        ' how far the connection got.
        Assert.True(Pump(Function() Main.PrimaryLaps.Text = "Laps: 1" And Main.SecondaryQualCheck.Checked), Main.PrimaryLaps.Text & Main.PrimaryToolStrip.Text & Main.OrbitsPri.Text & Main.PrimaryTrack.Text & Main.IsHandleCreated & Main.PrimaryLaps.IsHandleCreated & Main.SecondaryLaps.Text)

        Assert.Equal("Test Raceway", Main.PrimaryTrack.Text)
        Assert.Equal("2.500 Km", Main.PrimaryTrackLength.Text)
        Assert.Equal("Formula Ford Race 1", Main.PrimaryRace.Text)
        ' Classes are joined with ", " in the order the feed declared them.
        Assert.Equal("Formula Ford, Sports Sedans", Main.PrimaryClass.Text)
        ' The last heartbeat is Red, so the primary side ends with the red flag image.
        Assert.True(SameImage(Display_Manager.My.Resources.Resources.redflag, Main.PrimaryFlag.Image))
        Assert.Equal("Primary: Running", Main.PrimaryToolStrip.Text)
        Assert.Equal("OrbitsPri: Connected", Main.OrbitsPri.Text)
        Assert.Equal("Disconnect", Main.PrimaryButton.Text)
        ' A race with a lap count is not a time trial; an open session is.
        Assert.False(Main.PrimaryQualCheck.Checked)
        ' With a lap count, the time-trial box is also disabled, not just unchecked.
        Assert.False(Main.PrimaryQualCheck.Enabled)

        Assert.Equal("Second Park", Main.SecondaryTrack.Text)
        Assert.Equal("1.200 Km", Main.SecondaryTrackLength.Text)
        Assert.Equal("Open Practice", Main.SecondaryRace.Text)
        Assert.Equal("Karts", Main.SecondaryClass.Text)
        ' The second race gives no lap count, so laps show as "--".
        Assert.Equal("Laps: --", Main.SecondaryLaps.Text)
        Assert.True(SameImage(Display_Manager.My.Resources.Resources.greenflag, Main.SecondaryFlag.Image))
        Assert.Equal("OrbitsSec: Connected", Main.OrbitsSec.Text)

        ' A second click on Primary disconnects only that side; the secondary side stays
        ' connected.
        Main.PrimaryButton.PerformClick()
        Assert.True(Pump(Function() Main.PrimaryToolStrip.Text = "Primary: Stopped"))
        Assert.Equal("OrbitsPri: Disconnected", Main.OrbitsPri.Text)
        Assert.Equal("Connect", Main.PrimaryButton.Text)
        Assert.Equal("OrbitsSec: Connected", Main.OrbitsSec.Text)
    End Sub

    ''' <summary>What the device stand-in has printed (stubs/devices/run-with-devices.sh).</summary>
    Private Shared Function DisplaysReceived() As String
        Using Reader As New StreamReader(New FileStream(Environment.GetEnvironmentVariable("DEVICES_LOG"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return Reader.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub TheDisplaysFollowThePreferredConnectedSide()
        StartServer("127.0.0.1", Race)
        StartServer("127.0.0.2", SecondRace)
        Dim Main As Form1 = NewMainWindow()
        Main.PrimaryIP.Text = "127.0.0.1"
        Main.SecondaryIP.Text = "127.0.0.2"
        Main.PrimaryButton.PerformClick()
        Main.SecondaryButton.PerformClick()
        ' Both sides must be following their servers before the preference is changed.
        Assert.True(Pump(Function() Main.PrimaryLaps.Text = "Laps: 1" And Main.SecondaryLaps.Text = "Laps: --"))
        ' Primary is chosen as the display source before the preference is switched.
        Main.SetPrimaryBTN.PerformClick()
        Dim Mark As Integer = DisplaysReceived().Length
        ' Preferring Secondary makes the displays follow the second race, whose heartbeats carry
        ' 9999.
        Main.SecondaryPrefer.Checked = True
        Assert.True(Pump(Function() DisplaysReceived().Substring(Mark).Contains("got: $RaceData|9999|")))
        Mark = DisplaysReceived().Length
        ' Switching back makes the displays follow the first race again, with 1 lap.
        Main.PrimaryPrefer.Checked = True
        Assert.True(Pump(Function() DisplaysReceived().Substring(Mark).Contains("got: $RaceData|1|")))
    End Sub

    <Fact>
    Public Sub OrbitsConnectionReportsTheRaceAndStops()
        ' The first passing reaches the client in two pieces cut inside its $J record, the last one
        ' cut at the $J record's line end. A name may hold "COMP" as $COMP records do.
        StartServer("127.0.0.1", Race.Replace("Amy Jones", "Amy COMPTON").Replace("pass 7 00:01:31", "split 20" & vbLf & "pass 7 00:01:31").Replace("pass 7 00:01:29", "split 36" & vbLf & "pass 7 00:01:29"))
        ' Each record letter maps to its list. The callbacks run on the connection's reader
        ' thread, so every access to the lists takes the lock on Got.
        Dim Got As New Dictionary(Of String, List(Of String))
        Dim Orbits As New OrbitsConnection
        For Each Pair In {("F", Orbits.FNotify), ("A", Orbits.CompetitorsNotify), ("B", Orbits.RunNameNotify), ("C", Orbits.ClassNotify),
                          ("E", Orbits.SettingsNotify), ("G", Orbits.RaceNotify), ("H", Orbits.QualNotify), ("I", Orbits.IntNotify), ("J", Orbits.PassingNotify)}
            Dim Records As New List(Of String)
            Got(Pair.Item1) = Records
            ' Each lambda captures its own Records list, so every notifier fills only its letter's
            ' list.
            Pair.Item2.Add(Sub(Record)
                               SyncLock Got
                                   Records.Add(Record)
                               End SyncLock
                           End Sub)
        Next
        Dim States As New List(Of String)
        ' The five state values are joined with commas so whole transitions can be compared as
        ' strings.
        Orbits.ConnectionStateNotify.Add(Sub(State, Laps, Run, Status, Connected)
                                             SyncLock Got
                                                 States.Add(State & "," & Laps & "," & Run & "," & Status & "," & Connected)
                                             End SyncLock
                                         End Sub)

        Assert.True(Orbits.Connect("127.0.0.1"))
        Assert.True(Pump(Function()
                             SyncLock Got
                                 ' An F record starting "1," arrives with the last heartbeat, so
                                 ' waiting for it means the whole script has been read. On
                                 ' failure, the states seen so far are shown.
                                 Return Got("F").Any(Function(F) F.StartsWith("1,"))
                             End SyncLock
                         End Function), String.Join(";", States))
        Assert.True(Orbits.IsConnected())
        ' Contains is used because E and B records may arrive more than once.
        Assert.Contains("Test Raceway,2.500,", Got("E"))
        Assert.Contains("12,Formula Ford Race 1,", Got("B"))
        Assert.Equal({"1,Formula Ford,", "2,Sports Sedans,"}, Got("C"))
        Assert.Equal({"7,7,1234567,John,Smith,,", "21,21,7654321,Amy,COMPTON,,"}, Got("A"))
        Assert.Equal(1, Got("I").Count)
        ' J records give the car, the lap time and the running total. Car 7's second total is
        ' 01:31.250 + 01:29.800 = 03:01.050.
        Assert.Equal({"7,00:01:31.250,00:01:31.250,", "21,00:01:35.100,00:01:35.100,", "7,00:01:29.800,00:03:01.050,"}, Got("J"))
        ' The second-to-last G record has car 7 with 2 laps and that total of 03:01.050.
        Assert.Equal("1,7,2,00:03:01.050,", Got("G")(Got("G").Count - 2))
        ' The matching H record carries car 7's best lap, 01:29.800, which beats its 01:31.250.
        Assert.Equal("1,7,2,00:01:29.800,", Got("H")(Got("H").Count - 2))
        ' The last F record carries the flag padded with spaces.
        Assert.Contains("Red   ", Got("F").Last())
        ' The first state is reported before the connection is made: Red, not connected.
        Assert.Equal("Red,0,,0,False", States.First())
        Assert.Contains("Green,0,,1,True", States)
        Assert.Contains("Green,1,Formula Ford Race 1,1,True", States)

        Orbits.Connect("0.0.0.0")
        Assert.Equal("Red,0,--,2,False", States.Last())
        Assert.False(Orbits.IsConnected())
        ' Connecting again at once, while the reader is still ending, connects anew.
        Assert.True(Orbits.Connect("127.0.0.1"))
        ' The new connection must come up even though the previous reader may still be ending.
        Assert.True(Pump(Function() Orbits.IsConnected()))
        Orbits.Connect("0.0.0.0")
    End Sub

    <Fact>
    Public Sub RefusalAndDropAreShownAndReconnectConnectsAgain()
        Dim Main As Form1 = NewMainWindow()
        Main.PrimaryIP.Text = "127.0.0.1"
        Main.PrimaryButton.PerformClick()
        ' With no server listening, the connect is refused and the button returns to Connect by
        ' itself.
        Assert.True(Pump(Function() Main.PrimaryButton.Text = "Connect"))
        Assert.Equal("OrbitsPri: Refused", Main.OrbitsPri.Text)
        Assert.True(Pump(Function() Main.PrimaryToolStrip.Text = "Primary: Stopped"))

        ' With Reconnect checked, the window keeps retrying and shows Refused until a server
        ' starts.
        Main.PrimaryReconnect.Checked = True
        Main.PrimaryButton.PerformClick()
        Assert.True(Pump(Function() Main.OrbitsPri.Text = "OrbitsPri: Refused"))
        Dim Server As Process = StartServer("127.0.0.1", Race)
        ' Once a server starts, a retry connects and the race arrives. On failure, the connection
        ' label is shown.
        Assert.True(Pump(Function() Main.PrimaryLaps.Text = "Laps: 1"), Main.OrbitsPri.Text)
        ' Killing the server drops the connection. The button stays on Disconnect because the
        ' window keeps trying to reconnect.
        Server.Kill()
        Assert.True(Pump(Function() Main.OrbitsPri.Text = "OrbitsPri: Dropped"))
        Assert.Equal("Disconnect", Main.PrimaryButton.Text)
        ' A new server with a different race proves the reconnect reads fresh data rather than the
        ' old race.
        StartServer("127.0.0.1", "run 13 Formula Ford Race 2" & vbLf & "heartbeat 5 Green" & vbLf)
        Assert.True(Pump(Function() Main.PrimaryRace.Text = "Formula Ford Race 2"), Main.OrbitsPri.Text)
        Assert.Equal("OrbitsPri: Connected", Main.OrbitsPri.Text)
    End Sub

    ''' <summary>
    ''' A track record file in the main window's records folder, named for a new track.
    ''' </summary>
    Private Function RecordFile(ByRef Track As String, Records As String) As String
        ' A GUID in the track name gives each test its own record file. ByRef hands the name back
        ' for use in the race script.
        Track = "Feed " & Guid.NewGuid().ToString("N")
        ' ProcessRecords takes the records folder once, when it is first used.
        Dim Folder As String = GetType(ProcessRecords).GetField("Filelocation", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Directory.CreateDirectory(Folder)
        ' The file name carries the track and its length, 2.500, matching the track line the race
        ' scripts send.
        Dim Name As String = Folder & Track & ".2.500.txt"
        File.WriteAllText(Name, Records)
        TempFiles.Add(Name)
        Return Name
    End Function

    <Fact>
    Public Sub FastLapIsSavedWithAutoUpdateAndNotWhileNewRecordsAreDisabled()
        Dim Main As Form1 = NewMainWindow()
        Dim Track As String = ""
        ' A blank line at the end of the file holds no record.
        Dim Records As String = RecordFile(Track, "0,00:01:30.000,01-01-2020,Formula Ford,3" & vbLf & "0,00:01:20.000,01-01-2020,Sports Sedans,4" & vbLf & vbLf)
        StartServer("127.0.0.1", Race.Replace("Test Raceway", Track))
        Main.EnableAutoUpdateToolStripMenuItem.PerformClick()
        Main.DisableNewRecordsToolStripMenuItem.PerformClick()
        Main.PrimaryIP.Text = "127.0.0.1"
        Main.PrimaryButton.PerformClick()
        Assert.True(Pump(Function() Main.PrimaryLaps.Text = "Laps: 1"))
        ' The condition never holds, so this just pumps for half a second while passes arrive with
        ' new records disabled. The file must then be unchanged.
        Pump(Function() False, 0.5)
        Assert.StartsWith("0,00:01:30.000,01-01-2020,", File.ReadAllText(Records))

        Main.DisableNewRecordsToolStripMenuItem.PerformClick()
        ' Disconnecting and connecting again replays the race with new records enabled.
        Main.PrimaryButton.PerformClick()
        Main.PrimaryButton.PerformClick()
        ' Car 7's 01:29.800 beats the file's Formula Ford time of 01:30.000, so the first line is
        ' replaced and ends with car 7.
        Assert.True(Pump(Function() File.ReadAllLines(Records)(0).StartsWith("0,00:01:29.800,")))
        Assert.EndsWith(",Formula Ford,7", File.ReadAllLines(Records)(0))
        ' The Sports Sedans record is a different class and stays untouched.
        Assert.Equal("0,00:01:20.000,01-01-2020,Sports Sedans,4", File.ReadAllLines(Records)(1))
    End Sub

    <Fact>
    Public Sub ClubTransponderGivesAnUnknownCarItsNumberAndClass()
        Dim Main As Form1 = NewMainWindow()
        Dim Track As String = ""
        Dim Records As String = RecordFile(Track, "0,00:01:30.000,01-01-2020,Formula Ford,3" & vbLf)
        Dim Club As String = TempFile("No" & vbTab & "Class" & vbLf & "99" & vbTab & "Formula Ford" & vbTab & "Kim" & vbTab & "Ray" &
                                      New String(vbTab, 3) & "5550001" & New String(vbTab, 9) & vbLf)
        ' Answers the open file dialog with the club file.
        Dim Answer As New Timer With {.Interval = 100}
        ' The handler acts on the first form other than the main window, which is the open file
        ' dialog.
        AddHandler Answer.Tick, Sub()
                                    For Each Open As Form In Application.OpenForms
                                        If Open IsNot Main Then
                                            ' The timer stops before anything else, so the dialog
                                            ' is filled in only once.
                                            Answer.Stop()
                                            Dim Stack As New Stack(Of Control)({Open})
                                            While Stack.Count > 0
                                                Dim C As Control = Stack.Pop()
                                                ' The empty combo box is taken as the file name
                                                ' field and is given the club file's path.
                                                If TypeOf C Is ComboBox AndAlso C.Text = "" Then C.Text = Club
                                                ' Open is clicked through BeginInvoke so the click
                                                ' runs after this tick handler has returned.
                                                If TypeOf C Is Button AndAlso C.Text.Replace("&", "") = "Open" Then Open.BeginInvoke(New Action(AddressOf CType(C, Button).PerformClick))
                                                For Each Child As Control In C.Controls
                                                    Stack.Push(Child)
                                                Next
                                            End While
                                        End If
                                    Next
                                End Sub
        Answer.Start()
        Main.ClubTranspondersToolStripMenuItem.PerformClick()
        ' The menu click returns only after the dialog closes, so the timer can be disposed here.
        Answer.Dispose()

        ' The feed names no competitor for transponder 5550001. The club file maps it to car 99 in
        ' Formula Ford, and its 01:28.700 beats the file's 01:30.000.
        StartServer("127.0.0.1", "track " & Track & " 2.500" & vbLf & "class 1 Formula Ford" & vbLf & "heartbeat 5 Green" & vbLf &
                    "pass 5550001 00:01:28.700" & vbLf & "heartbeat 4 Green" & vbLf)
        Main.EnableAutoUpdateToolStripMenuItem.PerformClick()
        Main.PrimaryIP.Text = "127.0.0.1"
        Main.PrimaryButton.PerformClick()
        Assert.True(Pump(Function() File.ReadAllLines(Records)(0).StartsWith("0,00:01:28.700,")))
        ' The new record takes the car number 99 from the club file.
        Assert.EndsWith(",Formula Ford,99", File.ReadAllLines(Records)(0))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The menu clicks change these static flags, which outlive this test instance. They are
        ' reset so the next test starts from the same state.
        ProcessRecords.TimeUpdateEnable = True
        ProcessRecords.AutoTimeUpdateEnable = False
        For Each Main As Form In Forms
            Main.Close()
            Main.Dispose()
        Next
        For Each Server As Process In Servers
            ' Only servers still running are killed. The wait lets each one exit before its race
            ' file is deleted.
            If Not Server.HasExited Then Server.Kill()
            Server.WaitForExit(2000)
        Next
        For Each Name As String In TempFiles
            File.Delete(Name)
        Next
    End Sub
End Class
