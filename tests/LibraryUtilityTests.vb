Imports System.Net
Imports System.Net.Sockets
Imports FenteTia

Public Class LibraryUtilityTests

    <Fact>
    Public Sub TimesArePaddedToTwoAndThreeDigits()
        ' This is 9 h 5 min 7 s 45 ms, so the milliseconds pad to three digits ("045") and the
        ' other parts pad to two.
        Dim t As New Date(2026, 12, 15, 9, 5, 7, 45)
        Assert.Equal("05:07.045", OTSTime.DateToMMSS000(t))
        Assert.Equal("09:05:07.045", OTSTime.DateToHHMMSS000(t))
        ' 62005 ms is 1 min 2 s 5 ms, giving "01:02.005"; below, 754567 ms is 12 min 34 s 567 ms,
        ' giving "12:34.567".
        Assert.Equal("01:02.005", OTSTime.DatesToLaptime(t, t.AddMilliseconds(62005)))
        Assert.Equal("12:34.567", OTSTime.DatesToLaptime(t, t.AddMilliseconds(754567)))
    End Sub

    <Fact>
    Public Sub FasterLapIsDecidedByTheFirstPartThatDiffers()
        Dim laps As New LapTimePlug()
        ' The hours differ first (01 against 00), so the second time wins even though its minutes,
        ' seconds and milliseconds are all larger.
        Assert.Equal("00:59:59.999", laps.ReturnFaster("01:00:00.000", "00:59:59.999"))
        Assert.Equal("00:01:05.100", laps.ReturnFaster("00:01:05.100", "00:01:05.200"))
        ' For two equal times the result is that same text.
        Assert.Equal("00:01:05.100", laps.ReturnFaster("00:01:05.100", "00:01:05.100"))
        Assert.Equal("00:01:04.900", laps.ReturnFaster("00:01:05.100", "00:01:04.900"))
    End Sub

    <Fact>
    Public Sub OwnAddressIsRecognisedAndOthersAreNot()
        Dim mine As IPAddress = OTSNetwork.Network_MyIPv4()
        Assert.Equal(AddressFamily.InterNetwork, mine.AddressFamily)
        Assert.True(OTSNetwork.Network_IsThisMe(mine.ToString()))
        ' An address this machine does not hold and text that does not parse as an address both
        ' give False.
        Assert.False(OTSNetwork.Network_IsThisMe("192.0.2.1"))
        Assert.False(OTSNetwork.Network_IsThisMe("not an address"))
        ' A fifteen-character IPv4 address on a second interface of the test run's own network
        ' namespace (beside the devices' dm0), which mono lists after dm0's address.
        Assert.Contains(NetworkInformation.NetworkInterface.GetAllNetworkInterfaces(), Function(n) n.Name = "dm0")
        ' Runs the ip tool and waits for it to finish, so each step is done before the next
        ' starts; changing links needs network rights in this namespace.
        Dim ip As Action(Of String) = Sub(args) Process.Start("ip", args).WaitForExit()
        ' A veth pair is used, and ots0 gets the extra address; deleting ots0 in the Finally
        ' removes both ends.
        ip("link add ots0 type veth peer name ots1")
        Try
            ip("addr add 127.100.100.100/32 dev ots0")
            ip("link set ots0 up")
            ' The added interface's address is expected, not dm0's, so the chosen address is not
            ' simply the first one listed.
            Assert.Equal(IPAddress.Parse("127.100.100.100"), OTSNetwork.Network_MyIPv4())
        Finally
            ip("link del ots0")
        End Try
    End Sub

    <Fact>
    Public Sub ConnectionIsLiveWhileDataWaitsAndClosedOnceThePeerLeaves()
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint for the
        ' client.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Try
            Dim client As New TcpClient()
            client.Connect(IPAddress.Loopback, CType(listener.LocalEndpoint, IPEndPoint).Port)
            Using peer As TcpClient = listener.AcceptTcpClient()
                ' IsConnected runs on a task that is given 2 seconds, so if it blocked on an idle
                ' socket the test fails instead of hanging.
                Dim idle As Threading.Tasks.Task(Of Boolean) = Threading.Tasks.Task.Run(Function() OTSNetwork.IsConnected(client))
                Assert.True(idle.Wait(2000) AndAlso idle.Result)
                peer.GetStream().WriteByte(1)
                ' With one unread byte waiting, the connection still counts as live.
                Assert.True(OTSNetwork.IsConnected(client))
                ' The byte is consumed so the next check sees only the peer's close, not pending
                ' data.
                client.GetStream().ReadByte()
            End Using
            ' Leaving the Using disposed the peer, so the client now reports the connection as
            ' closed.
            Assert.False(OTSNetwork.IsConnected(client))
            client.Close()
        Finally
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub FolderFilesAreListedAndRenamed()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        Try
            File.WriteAllText(Path.Combine(dir, "lap.b.txt"), "")
            ' The "sub" folder is not listed; the string form drops only the last extension of
            ' "lap.b.txt" and ends each name with CRLF.
            Assert.Equal("lap.b" & vbCrLf, OTSFileSystem.FileSystem_GetFileListAsString(dir))
            ' With True, the array form keeps the extension.
            Assert.Equal({"lap.b.txt"}, OTSFileSystem.FileSystem_GetFileListAsArray(dir, True))
            ' Prefix and suffix go around the name without its extension, so "lap.b.txt" becomes
            ' "R_lap.b_1.txt".
            Assert.True(OTSFileSystem.FileSystem_RenameFilesInFolder(dir, "R_", "_1"))
            Assert.True(File.Exists(Path.Combine(dir, "R_lap.b_1.txt")))
            ' With the last argument False, the result has no extension: "X" + "R_lap.b_1".
            Assert.True(OTSFileSystem.FileSystem_RenameFilesInFolder(dir, "X", "", False))
            Assert.True(File.Exists(Path.Combine(dir, "XR_lap.b_1")))
            ' A folder that does not exist gives Nothing from both list methods, not an empty
            ' result.
            Assert.Null(OTSFileSystem.FileSystem_GetFileListAsString(Path.Combine(dir, "missing")))
            Assert.Null(OTSFileSystem.FileSystem_GetFileListAsArray(Path.Combine(dir, "missing")))
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub CompetitorFileKeepsNumberedRowsWithATransponder()
        Dim file As String = Path.GetTempFileName()
        Dim savedIn As TextReader = Console.In
        ' Console input is replaced by an empty reader, so any prompt the reader raises gets
        ' end-of-input instead of waiting; the Finally restores it.
        Console.SetIn(New StringReader(""))
        Try
            ' Pads each row with tabs up to 16 fields; for example, "No<tab>Class" has 2 fields,
            ' gets 15 - 2 + 1 = 14 tabs, and ends with 16.
            Dim row As Func(Of String, String) = Function(s) s & New String(ControlChars.Tab, 15 - s.Split(ControlChars.Tab).Length + 1)
            ' After the header, only the first row has both a number and a transponder; the "8"
            ' row has no transponder and the last row has a transponder but no number.
            IO.File.WriteAllLines(file, {row("No" & vbTab & "Class"),
                                         row("""7""" & vbTab & "Open" & vbTab & "Ann" & vbTab & "Lee" & vbTab & vbTab & vbTab & "x" & vbTab & "1234" & vbTab & "NSW" & String.Concat(Enumerable.Repeat(vbTab, 6)) & vbTab & "ann@example.com"),
                                         row("8" & vbTab & "Open" & vbTab & "Bob"),
                                         row(vbTab & "Open" & vbTab & "Cy" & vbTab & vbTab & vbTab & vbTab & "99")})
            Dim comps As List(Of OTSOpenFile.CompetitorsList) = OTSOpenFile.ReadCompetitorsAsListOfCompetitorsList(file)
            Dim c As OTSOpenFile.CompetitorsList = Assert.Single(comps)
            Assert.Equal("7", c.Number)
            Assert.Equal("Lee", c.LastName)
            ' Empty fields come back as Nothing for text and 0 for a transponder, while the quotes
            ' around "7" are removed.
            Assert.Null(c.CarReg)
            Assert.Equal(0UI, c.TransponderID1)
            Assert.Equal(1234UI, c.TransponderID2)
            Assert.Equal("NSW", c.State)
            Assert.Equal("ann@example.com", c.Email)
            ' A row of only two fields makes the whole read fail, so nothing is returned rather
            ' than the rows read so far.
            IO.File.AppendAllText(file, "9" & vbTab & "short row" & vbCrLf)
            Assert.Null(OTSOpenFile.ReadCompetitorsAsListOfCompetitorsList(file))
            Assert.Null(OTSOpenFile.ReadCompetitorsAsListOfCompetitorsList(""))
        Finally
            Console.SetIn(savedIn)
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub DigitsAndFeatureBitsAreExtracted()
        ' ReturnDigits keeps the digits in their order and drops everything else; Nothing gives an
        ' empty string.
        Assert.Equal("0412345", CommonUses.ReturnDigits("04-12 345;"))
        Assert.Equal("", CommonUses.ReturnDigits(Nothing))
        ' 1 Or 4 Or 32768 sets bits 0, 2 and 15, so only those indexes of the 17-entry array are
        ' True.
        Dim flags() As Boolean = CommonUses.FunctionNumberToBool(1 Or 4 Or 32768)
        Assert.Equal(17, flags.Length)
        Assert.Equal({0, 2, 15}, Enumerable.Range(0, 17).Where(Function(i) flags(i)).ToArray())
    End Sub

    <Fact>
    Public Sub ResizerScalesControlsWithTheirParent()
        Using panel As New Panel() With {.Size = New Drawing.Size(200, 100)}
            Dim button As New Button() With {.Name = "go", .Left = 20, .Top = 10, .Width = 50, .Height = 20}
            Dim unnamed1 As New Button() With {.Left = 100, .Top = 50, .Width = 40, .Height = 20}
            Dim unnamed2 As New Button() With {.Left = 150, .Top = 60, .Width = 30, .Height = 10}
            panel.Controls.AddRange({button, unnamed1, unnamed2})
            Dim resizer As New CommonUses.Resizer()
            ' FindAllControls records each control's bounds against the panel's size at this
            ' moment, so it must run before the resize.
            resizer.FindAllControls(panel)
            panel.Size = New Drawing.Size(400, 200)
            ' The panel doubled in both directions, so every rectangle doubles: the button's (20,
            ' 10, 50, 20) becomes (40, 20, 100, 40).
            resizer.ResizeAllControls(panel)
            Assert.Equal(New Drawing.Rectangle(40, 20, 100, 40), button.Bounds)
            ' Both unnamed buttons are scaled from their own recorded bounds, so an empty Name
            ' does not merge them.
            Assert.Equal(New Drawing.Rectangle(200, 100, 80, 40), unnamed1.Bounds)
            Assert.Equal(New Drawing.Rectangle(300, 120, 60, 20), unnamed2.Bounds)
            ' The font scales with the controls: about twice the default size, checked to one
            ' decimal place.
            Assert.Equal(button.Font.Size, Control.DefaultFont.Size * 2, 1)
        End Using
    End Sub

    <Fact>
    Public Sub KillProcessEndsProcessesOfThatNameOnly()
        ' A random suffix gives a process name that no other process shares, so only the copy
        ' started here can be matched.
        Dim exe As String = Path.Combine(Path.GetTempPath(), "otskill" & Guid.NewGuid().ToString("N").Substring(0, 6))
        File.Copy("/bin/sleep", exe)
        Try
            Dim p As Process = Process.Start(exe, "30")
            CommonUses.KillProcess(Path.GetFileName(exe))
            ' Left alone, the copy would sleep 30 seconds, so exiting within 5 seconds shows that
            ' KillProcess ended it.
            Assert.True(p.WaitForExit(5000))
        Finally
            File.Delete(exe)
        End Try
    End Sub
End Class
