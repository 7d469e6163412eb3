Imports FenteTia
Imports MylapsSDK
Imports MylapsSDK.MylapsSDKLibrary
Imports MylapsSDK.Objects
Imports MylapsSDK.OnboardFeed

Public Class X2Tests

    ''' <summary>
    ''' Polls the condition every 10 ms for up to three seconds and returns its final value, so
    ''' callers can assert on it; a condition that is already true returns at once without sleeping.
    ''' </summary>
    Private Shared Function WaitFor(ByVal Done As Func(Of Boolean)) As Boolean
        Dim Until As Date = Now.AddSeconds(3)
        While Not Done() AndAlso Now < Until
            Threading.Thread.Sleep(10)
        End While
        Return Done()
    End Function

    ''' <summary>
    ''' Each test builds a server on the loopback address with the single user race, password
    ''' control, which Connect and StatesOf log in with.
    ''' </summary>
    Private Shared Function NewServer() As X2Server
        Dim Server As New X2Server("127.0.0.1")
        Server.Users("race") = "control"
        Return Server
    End Function

    ''' <summary>Connects and waits for the loop's first pass, which sends the starting flag.</summary>
    Private Shared Sub Connect(ByVal X2 As X2Connection)
        Assert.True(X2.Connect("127.0.0.1", "race", "control"))
        ' The tests take OrbitsFlagOld catching up with OrbitsFlag as the sign that the loop has
        ' run once; without this wait, checks on first-pass effects, such as the pit lights going
        ' off, could run too early.
        Assert.True(WaitFor(Function() X2.OrbitsFlagOld = X2.OrbitsFlag))
    End Sub

    ''' <summary>Closes and lets the loop thread end before the next connection.</summary>
    Private Shared Sub Close(ByVal X2 As X2Connection)
        X2.Connect("0.0.0.0", "", "")
        Threading.Thread.Sleep(100)
    End Sub

    ''' <summary>
    ''' Collects each value passed to X2NotifyConnectionState during one attempt, waiting until
    ''' Count values arrive or three seconds pass; on a timeout the array is shorter than Count and
    ''' the caller's equality check fails.
    ''' </summary>
    Private Shared Function StatesOf(ByVal IP As String, ByVal Pass As String, ByVal Count As Integer) As Integer()
        Dim X2 As New X2Connection
        Dim States As New List(Of Integer)
        ' The handler is added before Connect so the earliest reports are caught.
        X2.X2NotifyConnectionState.Add(Sub(S) States.Add(S))
        X2.Connect(IP, "race", Pass)
        WaitFor(Function() States.Count >= Count)
        Close(X2)
        Return States.ToArray
    End Function

    <Fact>
    Public Sub ConnectingReportsTheStatesInOrder()
        NewServer()
        Assert.Equal({0, 0, 1}, StatesOf("127.0.0.1", "control", 3))
        Assert.Equal({0, 0, 4}, StatesOf("127.0.0.1", "wrong", 3))
        Assert.Equal({0, 3}, StatesOf("127.0.0.2", "control", 2))
    End Sub

    <Fact>
    Public Sub FlagsReachEachActiveTransponderUnlessDisabled()
        Dim Server As X2Server = NewServer()
        Server.RfTransponderContainer.Insert(New RfTransponder With {.ID = 101, .Status = RFTRANSPONDERSTATUS.RFTRANSPONDERSTATUS_ACTIVE})
        Server.RfTransponderContainer.Insert(New RfTransponder With {.ID = 102, .Status = RFTRANSPONDERSTATUS.RFTRANSPONDERSTATUS_ACTIVE})
        ' Transponder 103 has no active status, so the checks below expect flags for 101 and 102
        ' only.
        Server.RfTransponderContainer.Insert(New RfTransponder With {.ID = 103})
        Dim X2 As New X2Connection
        Dim Flags As New List(Of OnboardFeedFlag)
        ' Messages arrive from the loop thread, so the list is locked both here and in Sent, which
        ' copies the matches into an array inside the lock.
        X2.X2NotifyMessageReceived.Add(Sub(M)
                                           SyncLock Flags
                                               Flags.Add(CType(M, OnboardFeedFlag))
                                           End SyncLock
                                       End Sub)
        Dim Sent As Func(Of Flag, OnboardFeedFlag()) = Function(F)
                                                           SyncLock Flags
                                                               Return Flags.Where(Function(M) M.Flag = F).ToArray
                                                           End SyncLock
                                                       End Function
        ' Set before connecting; per the checks below, Purple messages carry the first value and
        ' Yellow messages carry the second after clamping.
        X2.SetBrightness(2, 10)
        Try
            Connect(X2)
            X2.SetFlag("Yellow")
            ' Exactly one message per active transponder; arrival order isn't fixed, so the IDs
            ' are sorted before comparing.
            Assert.True(WaitFor(Function() Sent(Flag.Yellow).Length = 2))
            Assert.Equal({101UI, 102UI}, Sent(Flag.Yellow).Select(Function(M) M.TransponderId).OrderBy(Function(I) I))
            ' The hazard brightness, clamped to 7.
            Assert.All(Sent(Flag.Yellow), Sub(M) Assert.Equal(CByte(7), M.Brightness))
            ' If no Purple messages were sent, Assert.All passes on the empty array, so this only
            ' checks the brightness of any that were.
            Assert.All(Sent(Flag.Purple), Sub(M) Assert.Equal(CByte(2), M.Brightness))

            ' Red disabled sends nothing; ForceSet sends it anyway, in the same or a later commit.
            X2.SetEnabled(True, True, True, False, True, True, False)
            X2.SetFlag("Red   ")
            X2.ForceSet = "Red   "
            ' Waiting for at least two and then asserting exactly two means the ForceSet alone
            ' accounts for the Red messages, one per active transponder; any Red from SetFlag
            ' would make a third.
            Assert.True(WaitFor(Function() Sent(Flag.Red).Length >= 2))
            Assert.Equal(2, Sent(Flag.Red).Length)
        Finally
            Close(X2)
        End Try
    End Sub

    <Fact>
    Public Sub PitExitLightsFollowPassingsAndManualInput()
        Dim Server As X2Server = NewServer()
        Server.LoopContainer.Insert(New [Loop] With {.ID = 5})
        ' The light starts High so that finding it Low after Connect shows the first pass switched
        ' it off.
        Dim Light As New IOTerminal With {.ID = 2, .IsOnline = True, .OutputState = IO_OUTPUT_STATE.High}
        Dim Manual As New IOTerminal With {.ID = 3, .IsOnline = True}
        Server.IOTerminalContainer.Insert(Light)
        Server.IOTerminalContainer.Insert(Manual)
        Dim X2 As New X2Connection
        ' Per the checks below, light 0 drives terminal 2 on a passing at loop 5, and light 1,
        ' with True as its last value, is a manual light on terminal 3.
        X2.SetLight(0, True, 1, 5, 2, False)
        X2.SetLight(1, True, 0, 0, 3, True)
        Try
            Connect(X2)
            ' The first pass switches every light off.
            Assert.Equal(IO_OUTPUT_STATE.Low, Light.OutputState)
            ' Taken just before the passing, so the elapsed time below measures how long the light
            ' stayed on.
            Dim Fed As Date = Now
            Server.Feed(MTAEVENTDATA.PASSING, MDP_NOTIFY_TYPE.CDP, New List(Of Passing) From {New Passing With {.LoopID = 5}})
            Assert.True(WaitFor(Function() Light.OutputState = IO_OUTPUT_STATE.High))
            ' Terminal 3 is untouched, as the passing at loop 5 concerns only light 0.
            Assert.Equal(IO_OUTPUT_STATE.Low, Manual.OutputState)
            Assert.True(WaitFor(Function() Light.OutputState = IO_OUTPUT_STATE.Low))
            ' The light went back to Low no sooner than one second after the passing.
            Assert.True((Now - Fed).TotalSeconds >= 1)

            ' Channel 0 of a manual light's terminal follows the input level.
            Dim Edge = Function(Rising As Boolean) New List(Of IOEvent) From {New IOEvent With {.IOTerminalID = 3, .Channel = 0, .IsInputChange = True, .IsEdgeRising = Rising}}
            ' A rising edge must drive terminal 3 High and the falling edge after it Low.
            Server.Feed(MTAEVENTDATA.IOEVENT, MDP_NOTIFY_TYPE.CDP, Edge(True))
            Assert.True(WaitFor(Function() Manual.OutputState = IO_OUTPUT_STATE.High))
            Server.Feed(MTAEVENTDATA.IOEVENT, MDP_NOTIFY_TYPE.CDP, Edge(False))
            Assert.True(WaitFor(Function() Manual.OutputState = IO_OUTPUT_STATE.Low))
        Finally
            Close(X2)
        End Try
    End Sub

    <Fact>
    Public Sub DeviceLoopAndIOChangesReachTheServer()
        Dim Server As X2Server = NewServer()
        Server.DeviceContainer.Insert(New Device With {.ID = 1, .Name = "Decoder"})
        Server.LoopContainer.Insert(New [Loop] With {.ID = 5, .Name = "Finish"})
        Server.IOTerminalContainer.Insert(New IOTerminal With {.ID = 2})
        Server.SystemSetupContainer.Insert(New SystemSetup)
        Dim X2 As New X2Connection
        Try
            Connect(X2)
            ' The device inserted on the server is visible through the connection once Connect has
            ' returned.
            Assert.Equal("Decoder", X2.GetDeviceList.Single.Name)
            X2.LoopAdd("Pit In", "pit lane", 7, 8)
            X2.LoopRemove(5)
            X2.IOAdd("Start light", "grid")
            X2.IORemove(2)
            X2.SetSport(4)
            ' The changes land asynchronously, so both lists are polled until each holds only the
            ' new entry; the new IO terminal's ID 3 is not passed to IOAdd.
            Assert.True(WaitFor(Function() X2.GetLoopList.Single.ID = 7 AndAlso X2.GetIOList.Single.ID = 3))
            Assert.Equal({"Pit In", "pit lane"}, {X2.GetLoopList(0).Name, X2.GetLoopList(0).Description})
            Assert.Equal(8UI, X2.GetLoopList(0).TwoWayID)
            Assert.Equal("Start light", X2.GetIOList(0).Name)
            Assert.Equal(CByte(4), X2.GetSport)

            ' Sends the device back with the new loop and IO terminal; the server's record then
            ' carries LoopID 7 and IOTerminalID 3.
            X2.DeviceUpdate(X2.GetDeviceList(0), X2.GetLoopList(0), X2.GetIOList(0))
            Assert.True(WaitFor(Function() Server.DeviceContainer.Find(1).IOTerminalID = 3))
            Assert.Equal(7UI, Server.DeviceContainer.Find(1).LoopID)
        Finally
            Close(X2)
        End Try
    End Sub

    <Fact>
    Public Sub CompetitorsAreFoundByEitherKnownTransponder()
        Dim Server As X2Server = NewServer()
        Server.TransponderContainer.Insert(New Transponder With {.ID = 11, .Label = "T11"})
        Server.TransponderContainer.Insert(New Transponder With {.ID = 12, .Label = "T12"})
        ' Competitor 1 holds both known transponders; competitor 2's only transponder, 13, has no
        ' Transponder record on the server.
        Server.CompetitorContainer.Insert(New Competitor With {.ID = 1, .FirstName = "Ann", .LastName = "Lee", .Number = "7", .MainTransponder = 11, .BackupTransponder = 12})
        Server.CompetitorContainer.Insert(New Competitor With {.ID = 2, .FirstName = "Bo", .Number = "9", .MainTransponder = 13})
        Dim X2 As New X2Connection
        Try
            Connect(X2)
            ' The name joins FirstName and LastName with a space, and the number is found through
            ' the backup transponder 12 as well as the main one.
            Assert.Equal("Ann Lee", X2.GetCompetitorsName(11))
            Assert.Equal("7", X2.GetCompetitorsNumber(12))
            ' Transponder 13 is not one the server holds.
            Assert.Null(X2.GetCompetitorsName(13))
            Assert.Null(X2.GetCompetitorsNumber(13))
        Finally
            Close(X2)
        End Try
    End Sub

    <Fact>
    Public Sub HomeIsTheFirstLiveGpsFix()
        Dim Server As X2Server = NewServer()
        Dim X2 As New X2Connection
        Dim Fixes As Integer = 0
        X2.X2NotifyRfTransponderGpsInfo.Add(Sub(L) Fixes += 1)
        Dim Fix = Function(Lat As Double, Lng As Double) New List(Of RfTransponderGpsInfo) From {New RfTransponderGpsInfo With {.Latitude = Lat, .Longitude = Lng}}
        Try
            Connect(X2)
            ' A CDP_SIM fix is not taken as home, so Lat stays 0.0; the first CDP fix becomes home
            ' and the second does not replace it.
            Server.Feed(MTAEVENTDATA.RFTRANSPONDERGPSINFO, MDP_NOTIFY_TYPE.CDP_SIM, Fix(1, 1))
            Assert.Equal(0.0, X2.ReadHomeGPS.Lat)
            Server.Feed(MTAEVENTDATA.RFTRANSPONDERGPSINFO, MDP_NOTIFY_TYPE.CDP, Fix(52.5, -1.25))
            Server.Feed(MTAEVENTDATA.RFTRANSPONDERGPSINFO, MDP_NOTIFY_TYPE.CDP, Fix(53, 2))
            Assert.Equal({52.5, -1.25}, {X2.ReadHomeGPS.Lat, X2.ReadHomeGPS.Lng})
            ' Two calls means the handler saw both live fixes but not the simulated one.
            Assert.Equal(2, Fixes)
        Finally
            Close(X2)
        End Try
    End Sub

    <Fact>
    Public Sub OnboardFeedMessagesGoOutAtTheNextCommit()
        Dim Server As X2Server = NewServer()
        Dim X2 As New X2Connection
        Dim Messages As New List(Of CANMessage)
        X2.X2NotifyCANMessage.Add(Sub(L)
                                      SyncLock Messages
                                          Messages.AddRange(L)
                                      End SyncLock
                                  End Sub)
        Try
            Connect(X2)
            Dim Sender As New OnboardFeedMessageSender
            ' All three messages are built from the shared LocalEventData, and each send reports
            ' True.
            Assert.True(Sender.SendLapTime(X2Connection.LocalEventData))
            Assert.True(Sender.SendResultGap(X2Connection.LocalEventData))
            Assert.True(Sender.SendOnboardFeedPersonal(X2Connection.LocalEventData))
            ' The handler receives them in sending order: lap time, gap, personal.
            Assert.True(WaitFor(Function() Messages.Count = 3))
            Dim Lap = Assert.IsType(Of OnboardFeedLapTime)(Messages(0))
            Assert.Equal(7554280UI, Lap.TransponderId)
            Assert.InRange(Lap.LapTime, TimeSpan.FromMinutes(1), TimeSpan.FromMinutes(3))
            Assert.Equal(RemainingUnits.TIME, Lap.RemainingUnit)
            ' The same value appears as RemainingTime here, GapFrontTime and LastTimeDiff below.
            Assert.Equal(60000000L, Lap.RemainingTime)
            Dim Gap = Assert.IsType(Of OnboardFeedGap)(Messages(1))
            Assert.Equal(60000000L, Gap.GapFrontTime)
            Assert.InRange(Gap.NumberBehind, 1, 19)
            Dim Personal = Assert.IsType(Of OnboardFeedPersonal)(Messages(2))
            Assert.Equal(60000000L, Personal.LastTimeDiff)
            ' The server also received all three messages, not only the local handlers.
            Assert.Equal(3, Server.CANMessages.Count)
        Finally
            Close(X2)
        End Try
    End Sub
End Class
