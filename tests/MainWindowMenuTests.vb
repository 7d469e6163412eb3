Imports System.Reflection
Imports Display_Manager
Imports FenteTia

''' <summary>
''' The main window's manual controller, menus and dialogs, on a Form1 made directly (behind the
''' licence check). Modal windows are answered by a timer that finds them among the open forms.
''' </summary>
Public Class MainWindowMenuTests

    ''' <summary>
    ''' The same default settings instance the window reads and writes; tests that change it restore
    ''' the old values in their Finally.
    ''' </summary>
    Private Shared ReadOnly Saved As Display_Manager.My.MySettings = Display_Manager.My.MySettings.Default

    ''' <summary>
    ''' Clicks the item and hands the first open form that Match picks to Answer, which must close
    ''' it. Returns that form, or Nothing when none came or it had to be closed after 5 seconds.
    ''' </summary>
    Private Shared Function ClickAndAnswer(Item As ToolStripItem, Match As Func(Of Form, Boolean), Answer As Action(Of Form)) As Form
        Dim Found As Form = Nothing
        Dim Ticks As Integer = 0
        ' A WinForms timer ticks on the UI thread, so it keeps running while PerformClick is held
        ' inside the modal dialog's message loop.
        Using Answerer As New Timer With {.Interval = 50}
            AddHandler Answerer.Tick,
                Sub()
                    Ticks += 1
                    Dim Open As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso Not f.IsDisposed AndAlso Match(f))
                    ' 100 ticks of 50 ms make 5 seconds; after that the matching form is closed
                    ' and Nothing is returned.
                    If Ticks > 100 Then
                        Answerer.Stop()
                        Found = Nothing
                        If Open IsNot Nothing Then Open.Close()
                    ElseIf Open IsNot Nothing AndAlso Found Is Nothing Then
                        Found = Open
                        Answer(Open)
                    End If
                End Sub
            Answerer.Start()
            ' PerformClick returns only when the modal dialog it opened has closed.
            Item.PerformClick()
            ' Stopped at once, so no tick can answer a form that a later click opens.
            Answerer.Stop()
        End Using
        Return Found
    End Function

    Private Shared Function ShownForm1() As Form1
        Dim Window As New Form1
        Window.Show()
        ' DoEvents lets the window finish Load and Shown before a test uses it.
        Application.DoEvents()
        Return Window
    End Function

    Private Shared Sub CallPrivate(Target As Object, Name As String, ParamArray Args As Object())
        ' Reaches private instance methods by name; a wrong name leaves GetMethod with Nothing and
        ' the Invoke throws.
        Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, Args)
    End Sub

    Private Shared Sub PumpUntil(Condition As Func(Of Boolean))
        Dim Deadline As Date = Date.Now.AddSeconds(5)
        ' Pumps messages every 20 ms until the condition holds or 5 seconds pass; a timeout is not
        ' an error here, so the assertions after each call decide.
        Do Until Condition() OrElse Date.Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Runs the hand controller stand-in against this machine's loopback address.</summary>
    Private Shared Function StartHandController(Laps As Integer, Flag As String) As Process
        Dim Folder As String = Path.GetDirectoryName(GetType(MainWindowMenuTests).Assembly.Location)
        Do Until File.Exists(Path.Combine(Folder, "stubs/handcontroller/handcontroller.py"))
            ' The trailing "/" is trimmed so GetDirectoryName goes up one folder each time the
            ' script is not found.
            Folder = Path.GetDirectoryName(Folder.TrimEnd("/"c))
        Loop
        ' Sends every 0.2 s, 15 times; stdin is redirected so a test can write lines to the
        ' controller later.
        Dim Info As New ProcessStartInfo("python3", $"stubs/handcontroller/handcontroller.py 127.0.0.1 --laps {Laps} --flag {Flag} --every 0.2 --count 15") With {
            .WorkingDirectory = Folder, .UseShellExecute = False, .RedirectStandardInput = True}
        Return Process.Start(Info)
    End Function

    ''' <summary>Chooses the controller at 127.0.0.1 with the list's "Select Controller".</summary>
    Private Shared Sub SelectLoopbackController(Window As Form1)
        ' Adds the loopback row, focuses it and runs SelectController, as the list's "Select
        ' Controller" would.
        Dim Row As ListViewItem = Window.Displays.Items.Add("127.0.0.1")
        Row.SubItems.Add("ManualController")
        Window.Displays.FocusedItem = Row
        CallPrivate(Window, "SelectController")
    End Sub

    <Fact>
    Public Sub HandControllerLapsAndFlagReachTheManualControllerGroupAndTheDisplays()
        Dim Window As Form1 = ShownForm1()
        Dim Controller As Process = StartHandController(12, "Green")
        Try
            ' Not chosen yet: its packets are not taken.
            Threading.Thread.Sleep(500)
            Application.DoEvents()
            Assert.Equal("Laps: --", Window.MCLaps.Text)
            SelectLoopbackController(Window)
            PumpUntil(Function() Window.MCLaps.Text = "Laps: 12" AndAlso Window.MCConnected.Text = "Connected")
            Assert.Equal("Laps: 12", Window.MCLaps.Text)
            Assert.Equal("Green", Window.MCFlag.Text)
            Assert.Equal("Connected", Window.MCConnected.Text)
            Assert.Equal("IP Addr: 127.0.0.1", Window.MCIPAddr.Text)
            Assert.Equal(Saved.MCColour, Window.GroupBox4.BackColor)
            ' The private MCLapsIn field keeps the received laps as text.
            Assert.Equal("12", GetType(Form1).GetField("MCLapsIn", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Window))
            ' With the Manual source chosen, its laps and flag go out to the displays.
            Dim Log As String = Environment.GetEnvironmentVariable("DEVICES_LOG")
            ' Only log text written after this mark is read, so output from earlier tests cannot
            ' satisfy the check.
            Dim Mark As Long = New FileInfo(Log).Length
            Window.SetManualBTN.PerformClick()
            Dim Received As Func(Of String) = Function() File.ReadAllText(Log).Substring(CInt(Mark))
            ' Waits until the devices have logged a RaceData message carrying 12 laps and the
            ' Green flag.
            PumpUntil(Function() Received().Contains("got: $RaceData|12||||Green|"))
            Assert.Contains("got: $RaceData|12||||Green|", Received())
        Finally
            Controller.Kill()
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ManualControllerShowsDisconnectedWhenQuietAndAfterDC()
        Dim Window As Form1 = ShownForm1()
        Dim Controller As Process = StartHandController(3, "Red")
        Try
            SelectLoopbackController(Window)
            PumpUntil(Function() Window.MCConnected.Text = "Connected")
            Controller.Kill()
            Controller.WaitForExit()
            Application.DoEvents()
            ' Ten quiet seconds of SecondTick.
            For Second As Integer = 1 To 10
                CallPrivate(Window, "MCDCCountdown")
            Next
            Assert.Equal("Disconnected", Window.MCConnected.Text)
            Assert.Equal("Manual Controller: Disconnected", Window.MCToolStrip.Text)
            ' Heard again, it reconnects; DC drops it and its packets are no longer taken.
            Controller = StartHandController(4, "Red")
            PumpUntil(Function() Window.MCLaps.Text = "Laps: 4" AndAlso Window.MCConnected.Text = "Connected")
            Assert.Equal("Connected", Window.MCConnected.Text)
            Window.MCDCBTN.PerformClick()
            ' A line written to the controller's input after DC; the laps label must still read 4
            ' afterwards.
            Controller.StandardInput.WriteLine("7")
            Controller.StandardInput.Flush()
            ' 600 ms covers three of the controller's 0.2 s send intervals.
            Threading.Thread.Sleep(600)
            Application.DoEvents()
            Assert.Equal("Disconnected", Window.MCConnected.Text)
            Assert.Equal("Laps: 4", Window.MCLaps.Text)
        Finally
            ' The first controller was already killed, so only one still running is killed.
            If Not Controller.HasExited Then Controller.Kill()
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DisplaySettingsSavedPutTheNewSetCountsIntoTheWindow()
        Dim Window As Form1 = ShownForm1()
        ' The count is saved first, because the dialog writes it into the shared settings.
        Dim OldCount As Integer = Saved.Set1BTNCount
        Try
            Dim Dialog As Form = ClickAndAnswer(Window.DisplaySettingsToolStripMenuItem, Function(f) TypeOf f Is Display_Settings,
                Sub(f)
                    ' Fills Set 1 with 15 and saves, so after the dialog closes the window's
                    ' button must read "Set 15".
                    CType(f, Display_Settings).SetBTN1.Text = "15"
                    CType(f, Display_Settings).SaveAndExitBTN.PerformClick()
                End Sub)
            Assert.NotNull(Dialog)
            Assert.Equal("Set 15", Window.Set1BTN.Text)
        Finally
            Saved.Set1BTNCount = OldCount
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SettingsSavedAtExitReadBackUnchanged()
        Dim OldCount As Integer = Saved.Set1BTNCount
        Try
            ' Raised by one so the read-back covers a changed value, not only values already on
            ' disk.
            Saved.Set1BTNCount = OldCount + 1
            ' Snapshot of every setting by name, taken before saving.
            Dim Before As Dictionary(Of String, Object) = Saved.Properties.Cast(Of Configuration.SettingsProperty)().ToDictionary(Function(p) p.Name, Function(p) Saved(p.Name))
            ' As SaveMySettingsOnExit saves them when the program closes; the next start reads them anew.
            Saved.Save()
            ' A new MySettings instance loads from the saved configuration rather than sharing
            ' Default's values in memory.
            Dim NextStart As New Display_Manager.My.MySettings
            For Each Setting In Before
                Assert.Equal(Setting.Value, NextStart(Setting.Key))
            Next
        Finally
            Saved.Set1BTNCount = OldCount
        End Try
    End Sub

    <Fact>
    Public Sub EventBuilderClosesFromItsExitItem()
        Dim Window As Form1 = ShownForm1()
        Try
            ' Passes only if EventBuilder opened and its Exit item closed it before the 5-second
            ' limit.
            Assert.NotNull(ClickAndAnswer(Window.EventBuilderToolStripMenuItem, Function(f) TypeOf f Is EventBuilder,
                Sub(f) CType(f, EventBuilder).ExitToolStripMenuItem.PerformClick()))
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RecordEditorOpensTrackRecords()
        Dim Window As Form1 = ShownForm1()
        Try
            Assert.NotNull(ClickAndAnswer(Window.TrackRecordsToolStripMenuItem, Function(f) TypeOf f Is TrackRecords, Sub(f) f.Close()))
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RegistrationClosedWithoutAValidKeyLeavesTheFeaturesOff()
        Dim Window As Form1 = ShownForm1()
        Try
            Dim Serial As String = Nothing
            ' The serial shown in RegInput is captured before the dialog is closed without
            ' entering a key.
            Assert.NotNull(ClickAndAnswer(Window.RegisterNowToolStripMenuItem, Function(f) TypeOf f Is RegInput,
                Sub(f)
                    Serial = CType(f, RegInput).SerialNumberTB.Text
                    f.Close()
                End Sub))
            Assert.NotEmpty(Serial)
            ' Every entry of MyFunctionsEnabled must still be False.
            Assert.All(Window.MyFunctionsEnabled, Sub(Enabled) Assert.False(Enabled))
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub InfomationAbortSetsAbortProgramAndClosesTheWindow()
        Dim Window As Form1 = ShownForm1()
        ' A fresh RegPlug for the product gives the Infomation dialog a registration to show.
        Window.Registration = New RegPlug("DisplayManager")
        Try
            ' Closed as it is, nothing happens to the window.
            Assert.NotNull(ClickAndAnswer(Window.InfomationToolStripMenuItem, Function(f) TypeOf f Is Infomation, Sub(f) f.Close()))
            Assert.False(Window.AbortProgram)
            Assert.False(Window.IsDisposed)
            ' A deleted temporary licence returns Abort.
            Assert.NotNull(ClickAndAnswer(Window.InfomationToolStripMenuItem, Function(f) TypeOf f Is Infomation,
                Sub(f)
                    ' Abort put into returnstring makes the window set AbortProgram and close
                    ' itself, which disposes it.
                    CType(f, Infomation).returnstring = DialogResult.Abort
                    f.Close()
                End Sub))
            Assert.True(Window.AbortProgram)
            Assert.True(Window.IsDisposed)
        Finally
            ' The Abort case has already closed the window, so Close runs only if it is still
            ' open.
            If Not Window.IsDisposed Then Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub HelpMenuItemsAskBeforeOpeningTheirPages()
        Dim Window As Form1 = ShownForm1()
        Try
            ' Each pair is a Help menu item and the title of the question it asks; answering No
            ' closes it without going further.
            For Each Pair In {(Window.ViewHelpToolStripMenuItem, "Help"), (Window.RequestFeatureToolStripMenuItem, "Improve"),
                              (Window.RegistrationKeyRequestToolStripMenuItem, "Registration"), (Window.ReportAnIssueToolStripMenuItem, "Report Bug?")}
                Dim Title As String = Pair.Item2
                ' Title is copied inside the loop, so the lambda matches this pair's title.
                Assert.NotNull(ClickAndAnswer(Pair.Item1, Function(f) f.Text = Title, Sub(f) f.DialogResult = DialogResult.No))
            Next
        Finally
            Window.Close()
        End Try
    End Sub

    ''' <summary>The command lines of the processes started from Folder, by process id.</summary>
    Private Shared Function Updaters(Folder As String) As Dictionary(Of Integer, String)
        Dim Found As New Dictionary(Of Integer, String)
        ' Scans every /proc entry; entries without a readable cmdline or with a name that is not a
        ' number throw and are skipped.
        For Each Proc As String In Directory.GetDirectories("/proc")
            Try
                Dim CommandLine As String = File.ReadAllText(Proc & "/cmdline")
                ' The Folder path is searched within the whole NUL-separated command line.
                If CommandLine.Contains(Folder) Then Found.Add(Integer.Parse(Path.GetFileName(Proc)), CommandLine)
            Catch ex As Exception
            End Try
        Next
        Return Found
    End Function

    <Fact>
    Public Sub CheckForUpdatesStartsTheUpdaterFromTheLicenceFolder()
        Dim Window As Form1 = ShownForm1()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        ' A listener on a free loopback port receives the updater's first request in place of a
        ' web server.
        Dim Server As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Directory.CreateDirectory(Folder)
        Server.Start()
        Try
            ' The licence folder as the splash leaves it: the updater, the zip library and update.ini,
            ' here pointed at a server of the test's own.
            Dim Built As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
            For Each Name As String In {"AutoUpdater.exe", "Ionic.Utils.Zip.dll"}
                File.Copy(Path.Combine(Built, Name), Path.Combine(Folder, Name))
            Next
            Dim Ini As New INI(Path.Combine(Folder, "update.ini"))
            Ini.WriteString("Updates", "AppDir", Built)
            Ini.WriteString("Updates", "Process", "DisplayManager")
            ' BaseWebAddress points at the listener, so the updater's first request comes here.
            Ini.WriteString("Updates", "BaseWebAddress", "http://127.0.0.1:" & CType(Server.LocalEndpoint, Net.IPEndPoint).Port & "/")
            Window.Registration = New RegPlug("DisplayManager")
            ' Pointing the registration's folder at this folder makes the menu item start the
            ' updater copied into it.
            Window.Registration._FileLocation = Folder
            Window.CheckForUpdatesToolStripMenuItem.PerformClick()
            ' The updater's window, made and loaded, asks for the versions of the product it read there.
            Dim Asked As Threading.Tasks.Task(Of Net.Sockets.TcpClient) = Server.AcceptTcpClientAsync()
            ' Waits up to 20 seconds for the updater to connect; its first request line must ask
            ' for the product's versions.txt.
            Assert.True(Asked.Wait(20000))
            Using Reader As New StreamReader(Asked.Result.GetStream())
                Assert.Equal("GET /DisplayManager/versions.txt HTTP/1.1", Reader.ReadLine())
            End Using
            ' mono looks for the updater's DLLs (Ionic.Utils.Zip.dll, for an install) in the folder of
            ' the path it was started by, up to its last "/".
            Dim Started As String = Updaters(Folder).Values.Single().Split(Chr(0)).Single(Function(a) a.EndsWith("AutoUpdater.exe"))
            ' The part before the last "/" must be the licence folder itself.
            Assert.Equal(Folder, Started.Substring(0, Started.LastIndexOf("/"c)))
        Finally
            Server.Stop()
            ' Kills every process still running with Folder in its command line, so the folder can
            ' then be deleted.
            For Each Id As Integer In Updaters(Folder).Keys
                Process.GetProcessById(Id).Kill()
            Next
            Window.Close()
            Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ClearServerDefaultsClearsTheStoredRecordsServerLogin()
        Dim Window As Form1 = ShownForm1()
        Try
            Saved.ServerRecordsUsername = Encryption.Encrypt("alice", "")
            Saved.ServerRecordsPassword = Encryption.Encrypt("secret", "")
            ' After Clear Defaults, both stored values decrypt to empty text.
            Window.ClearDefaultsToolStripMenuItem.PerformClick()
            Assert.Equal("", Encryption.Decrypt(Saved.ServerRecordsUsername, ""))
            Assert.Equal("", Encryption.Decrypt(Saved.ServerRecordsPassword, ""))
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MinimiseToTaskbarIsSwitchedOnAndTheTrayIconBringsTheWindowBack()
        Dim Window As Form1 = ShownForm1()
        Try
            Window.MinimiseToTaskbarToolStripMenuItem.PerformClick()
            ' The click switches the option on.
            Assert.True(Window.MinimiseToTaskbarToolStripMenuItem.Checked)
            ' Under Xvfb with no window manager a window cannot be minimised, so it is hidden
            ' here as Resize hides it.
            Window.Hide()
            ' The handler is called directly with the tray icon as sender, as a double-click
            ' would; it must show the window in its Normal state.
            CallPrivate(Window, "NotifyIcon1_DoubleClick", Window.NotifyIcon1, EventArgs.Empty)
            Application.DoEvents()
            Assert.True(Window.Visible)
            Assert.Equal(FormWindowState.Normal, Window.WindowState)
        Finally
            Window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub KeyAuthReadsTheSerialOfTheProgramsDrive()
        ' Hex of a 32-bit serial; a drive that is not ready would give -1, sixteen F's.
        Assert.Matches("^[0-9A-F]{1,8}$", KeyAuth.GetEncryptionKey())
    End Sub

    <Fact>
    Public Sub SelectNetworkListsThisMachinesInterfaces()
        Using Window As New SelectNetwork
            Window.Show()
            Assert.Contains("lo", Window.ListView1.Items.Cast(Of ListViewItem)().Select(Function(Row) Row.Text))
            ' Loopback's IPv4 address and mask under their headers.
            Dim Lo As ListViewItem = Window.ListView1.Items.Cast(Of ListViewItem)().First(Function(Row) Row.Text = "lo")
            ' The third and fourth columns hold the IPv4 address and the mask.
            Assert.Equal({"127.0.0.1", "255.0.0.0"}, {Lo.SubItems(2).Text, Lo.SubItems(3).Text})
        End Using
    End Sub

    <Fact>
    Public Sub SplashScreenOldShowsTheStoredKeysHolder()
        Using Window As New SplashScreenOld
            Window.Show()
            ' No valid key is stored here, so the holder reads Invalid.
            Assert.Equal("Registered to: Invalid", Window.RegToL.Text)
            ' Not network deployed: the running program's (here the runner's) major version and its minor in two digits.
            Dim Version As Version = Assembly.GetEntryAssembly().GetName().Version
            ' The minor part always has two digits: a version 3.7 shows as "Version: 3.07".
            Assert.Equal("Version: " & Version.Major & "." & Version.Minor.ToString("00"), Window.Version.Text)
        End Using
    End Sub
End Class
