Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Net.NetworkInformation
Imports FenteTia

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A device's answer to Ping starts with this, its fields split by "|": type (TowerDisplay,
    ''' LightControl, ManualController, or a race display's display type from SoftwareList), version,
    ''' battery %, capabilities, timeouts, bright, MAC, battery type (0-3), swap, Aux 1-4 and extras.
    ''' The race-data frame the output thread sends starts with RaceDataHeader: laps, three fields,
    ''' flag and the tower positions, or "Blank". Both are described once more at the top of
    ''' stubs/devices/devices.py.
    ''' </summary>
    Private Const DeviceAnswerHeader As String = "$Device"
    Private Const RaceDataHeader As String = "$RaceData"
    ''' <summary>
    ''' A device whose last answer is this many ticks of TickCount (seconds) old is dropped.
    ''' </summary>
    Private Const DisplayTimeout As Integer = 10
    ''' <summary>
    ''' InternalFlag indexes these names: 0 no flag, 1 green, 2 yellow, 3 red.
    ''' </summary>
    Private ReadOnly InternalFlagNames As String() = {"", "Green", "Yellow", "Red"}

    Public Sub New()
        InitializeComponent()
        KeyName = "DisplayManager"
        ' The records server: an empty setting leaves the default server.
        ServerAddress = My.Settings.ServerAddress
        If ServerAddress = "" Then ServerAddress = DefaultSettings.GetPrimaryServerIP()
        ServerPort = My.Settings.ServerPort
        ' One records folder, read and written by the records editor, its import and server
        ' dialogs and ProcessRecords alike.
        Filelocation = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\FenteTia\" & KeyName & "\Records\"
        RecordsFilelocation = Filelocation
        If Not IO.Directory.Exists(Filelocation) Then IO.Directory.CreateDirectory(Filelocation)
        MyFunctions = {"Race Displays", "Manual Controller", "Secondary Timing", "Track Records", "Records Server",
            "Test Messages", "Tower Editor", "Light Control", "Event Builder", "Club Transponders", "Auto Time Trial",
            "Tower Qualifying", "Display Settings", "Device Reset", "Broadcast Address", "Tower Positions"}
        ' All off until Load reads the licence's features.
        MyFunctionsEnabled = CommonUses.FunctionNumberToBool(0)
        Dim Software As New SoftwareList
        DisplayTypes = Software.GetDisplayTypes()
        AuxOutputs = Software.GetDisplayAUXTypes()
        minVersionRequired = Software.GetMinDisplayVersion()
        PrimaryArray = {"", "", "", "", ""}
        SecondaryArray = {"", "", "", "", ""}
        PrimaryDriverDetails = New Dictionary(Of String, String)
        SecondaryDriverDetails = New Dictionary(Of Integer, String)
        PrimaryRacers = New Dictionary(Of String, String)
        SecondaryRacers = New Dictionary(Of String, String)
    End Sub

    ''' <summary>
    ''' Sets a label's text from any thread; off the UI thread the change is passed to the
    ''' control's own thread.
    ''' </summary>
    Private Sub UpdateText(ByVal Target As Control, ByVal Text As String)
        If Target.InvokeRequired Then
            Target.BeginInvoke(New Action(Of Control, String)(AddressOf UpdateText), Target, Text)
        Else
            Target.Text = Text
        End If
    End Sub

    ''' <summary>
    ''' Sets a picture box's image from any thread, in the same way as UpdateText.
    ''' </summary>
    Private Sub UpdateImage(ByVal Target As PictureBox, ByVal Picture As Image)
        If Target.InvokeRequired Then
            Target.BeginInvoke(New Action(Of PictureBox, Image)(AddressOf UpdateImage), Target, Picture)
        Else
            Target.Image = Picture
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The licence's features switch the functions on; without a licence they all stay off.
        If Not IsNothing(Registration) Then
            MyFunctionsEnabled = CommonUses.FunctionNumberToBool(Registration._LoadedRegKey.Features)
        End If
        SendTestMessageToolStripMenuItem.Enabled = MyFunctionsEnabled(5)
        LoadSettings()
        VersionLabel.Text = "Version: " & GetType(Form1).Assembly.GetName().Version.ToString

        ' The columns Form1.FeedMessagesAndDeviceMenus.vb's editors read by index; column 9 holds
        ' the TickCount of the last answer, which DisplayRefresher reads.
        Displays.View = View.Details
        For Each Header As String In {"IP", "Type", "Version", "Battery", "Capabilities", "Timeouts", "Bright", "MAC", "Battery Type", "Seen", "Swap", "Aux 1", "Aux 2", "Aux 3", "Aux 4", "Extras"}
            Displays.Columns.Add(Header)
        Next

        udpClient2 = New UdpClient()
        udpClient2.EnableBroadcast = True
        WorkOutBroadcastAddress()
        Try
            RemoteIpEndPoint = New IPEndPoint(IPAddress.Any, 0)
            receivingUdpClient = New UdpClient(RcvPort)
            DisplayThreadRun = True
            ThreadReceive = New Thread(AddressOf DisplayReceive)
            ThreadReceive.IsBackground = True
            ThreadReceive.Start()
            DisplayInToolStrip.Text = "DisplayIn: Running"
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        DisplayOutThreadRun = True
        DisplayOutThread = New Thread(AddressOf DisplayOut)
        DisplayOutThread.IsBackground = True
        DisplayOutThread.Start()
        DisplayOutToolStrip.Text = "DisplayOut: Running"

        ToDisplay = 2
        ShowOutput()
        SecondTick.Start()
        TickCounterTimer.Start()
        DisplayRefresher.Start()
        TimerToolStrip.Text = "Timer1: Running"
        Ping()
    End Sub

    ''' <summary>
    ''' Puts the saved display settings into the window: battery names, colours, thresholds, the Set
    ''' buttons' counts and the number of tower positions.
    ''' </summary>
    Private Sub LoadSettings()
        BatteryType1 = My.Settings.BatteryType1
        BatteryType2 = My.Settings.BatteryType2
        BatteryType3 = My.Settings.BatteryType3
        BatteryType4 = My.Settings.BatteryType4
        BlankColour = My.Settings.BlankDisplayColour
        ManualControlColour = My.Settings.MCColour
        BatteryLowColour = My.Settings.BatteryLowColour
        BatteryMedColour = My.Settings.BatteryMedColour
        BatteryHighColour = My.Settings.BatteryHighColour
        BrightColour = My.Settings.BrightColour
        BatteryLowThres = My.Settings.BatteryLow
        BatteryHighThres = My.Settings.BatteryHigh
        BTN1Count = My.Settings.Set1BTNCount
        BTN2Count = My.Settings.Set2BTNCount
        BTN3Count = My.Settings.Set3BTNCount
        Set1BTN.Text = "Set " & BTN1Count
        Set2BTN.Text = "Set " & BTN2Count
        Set3BTN.Text = "Set " & BTN3Count
        NumberofRacers = My.Settings.Racers
        BlankTowerArray = Enumerable.Repeat("", NumberofRacers).ToArray()
    End Sub

    ''' <summary>
    ''' Stops every thread and closes every socket, so the program ends.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        SecondTick.Stop()
        TickCounterTimer.Stop()
        DisplayRefresher.Stop()
        DisplayThreadRun = False
        DisplayOutThreadRun = False
        PrimaryThreadRun = False
        SecondaryThreadRun = False
        For Each Client As IDisposable In New IDisposable() {receivingUdpClient, udpClient2, MCreceivingUdpClient, MCClient, PrimarytcpClient, SecondarytcpClient}
            If Not IsNothing(Client) Then Client.Dispose()
        Next
        For Each Worker As Thread In {ThreadReceive, DisplayOutThread, MCThreadReceive, PrimaryThread, SecondaryThread}
            If Not IsNothing(Worker) Then Worker.Join(1000)
        Next
    End Sub

    ''' <summary>
    ''' Finds this machine's IPv4 address (a 192.168.10 address first) and the broadcast address of
    ''' its network; with none, the limited broadcast address.
    ''' </summary>
    Private Sub WorkOutBroadcastAddress()
        MyIP = Nothing
        BroadcastAddress = "255.255.255.255"
        For Each Adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            If Adapter.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
                For Each Address As UnicastIPAddressInformation In Adapter.GetIPProperties().UnicastAddresses
                    If Address.Address.AddressFamily = AddressFamily.InterNetwork AndAlso (IsNothing(MyIP) OrElse Address.Address.ToString.StartsWith("192.168.10.")) Then
                        MyIP = Address.Address
                        Dim Bytes As Byte() = MyIP.GetAddressBytes()
                        Dim Mask As Byte() = Address.IPv4Mask.GetAddressBytes()
                        For i As Integer = 0 To 3
                            Bytes(i) = Bytes(i) Or (Not Mask(i))
                        Next
                        BroadcastAddress = New IPAddress(Bytes).ToString
                    End If
                Next
            End If
        Next
        IPAddrToolStrip.Text = "BC IP: " & BroadcastAddress
    End Sub

    ''' <summary>
    ''' The display receive thread: each device's answer to Ping updates its row of Displays.
    ''' </summary>
    Private Sub DisplayReceive()
        While DisplayThreadRun
            Try
                Dim Message As String = System.Text.Encoding.ASCII.GetString(receivingUdpClient.Receive(RemoteIpEndPoint))
                If Message.StartsWith(DeviceAnswerHeader & "|") Then
                    UpdateDisplayList(RemoteIpEndPoint.Address.ToString, Split(Message, "|"))
                End If
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Adds the device's row, or updates it in place when the device answers again. Details holds the
    ''' answer's fields with the header at index 0.
    ''' </summary>
    Private Sub UpdateDisplayList(ByVal IP As String, ByVal Details As String())
        If Displays.InvokeRequired Then
            Displays.BeginInvoke(New Action(Of String, String())(AddressOf UpdateDisplayList), IP, Details)
            Return
        End If
        If Details.Length < 15 Then Return
        Dim Row As ListViewItem
        If Displays.Items.ContainsKey(IP) Then
            Row = Displays.Items(IP)
        Else
            Row = New ListViewItem(IP)
            Row.Name = IP
            Row.UseItemStyleForSubItems = False
            For i As Integer = 1 To 15
                Row.SubItems.Add("")
            Next
            Displays.Items.Add(Row)
        End If
        For i As Integer = 1 To 7
            Row.SubItems(i).Text = Details(i)
        Next
        Dim BatteryNames As String() = {BatteryType1, BatteryType2, BatteryType3, BatteryType4}
        Row.SubItems(8).Text = BatteryNames(Math.Min(Math.Max(CInt(Val(Details(8))), 0), 3))
        Row.SubItems(9).Text = TickCount.ToString
        For i As Integer = 10 To 15
            Row.SubItems(i).Text = Details(i - 1)
        Next
        ColourRow(Row)

        Dim DeviceVersion As Version = Nothing
        If Not VersionWarningUsed AndAlso Version.TryParse(Details(2), DeviceVersion) AndAlso DeviceVersion < Version.Parse(minVersionRequired) Then
            VersionWarningUsed = True
            MessageBox.Show("The device at " & IP & " runs version " & Details(2) & ". Version " & minVersionRequired & " or later is needed for all of its functions.", "Device Version")
        End If
    End Sub

    ''' <summary>
    ''' The battery column takes the low, medium or high colour by the thresholds, the bright column
    ''' the bright colour, and the IP the blank colour while the displays are blanked.
    ''' </summary>
    Private Sub ColourRow(ByVal Row As ListViewItem)
        BatteryLevel = CInt(Val(Row.SubItems(3).Text))
        If BatteryLevel < BatteryLowThres Then
            Row.SubItems(3).BackColor = BatteryLowColour
        ElseIf BatteryLevel > BatteryHighThres Then
            Row.SubItems(3).BackColor = BatteryHighColour
        Else
            Row.SubItems(3).BackColor = BatteryMedColour
        End If
        Row.SubItems(6).BackColor = If(Row.SubItems(6).Text = "Yes", BrightColour, Displays.BackColor)
        Row.SubItems(0).BackColor = If(IsBlank, BlankColour, Displays.BackColor)
    End Sub

    ''' <summary>
    ''' Every device answers a Ping; towers listen for it on TowerPort.
    ''' </summary>
    Private Sub Ping()
        SendShortMessage(BroadcastAddress, "Ping", SndPort)
        SendShortMessage(BroadcastAddress, "Ping", TowerPort)
    End Sub

    Private Sub PingBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PingBTN.Click, PingToolStripMenuItem.Click
        Ping()
    End Sub

    Private Sub AllBrightBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AllBrightBTN.Click
        SendShortMessage(BroadcastAddress, "Bright", SndPort)
    End Sub

    Private Sub AllDullBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AllDullBTN.Click
        SendShortMessage(BroadcastAddress, "Dull", SndPort)
    End Sub

    Private Sub SendTestMessageToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SendTestMessageToolStripMenuItem.Click
        SendTestMessage()
    End Sub

    Private Sub ForceBroadcastToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ForceBroadcastToolStripMenuItem.Click
        Dim Address As IPAddress = Nothing
        ' Cancel returns an empty string, which fails TryParse and keeps the address.
        If IPAddress.TryParse(InputBox("Enter the broadcast address to send to.", "Force Broadcast Address", BroadcastAddress), Address) Then
            BroadcastAddress = Address.ToString
            IPAddrToolStrip.Text = "BC IP: " & BroadcastAddress
        End If
    End Sub

    Private Sub ClearBroadcastAddressToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearBroadcastAddressToolStripMenuItem.Click
        WorkOutBroadcastAddress()
    End Sub

    ''' <summary>
    ''' The display output thread: whenever DataChanged is raised, sends the chosen source's race-data
    ''' frame to the broadcast address, on its own socket.
    ''' </summary>
    Private Sub DisplayOut()
        Using OutClient As New UdpClient()
            OutClient.EnableBroadcast = True
            While DisplayOutThreadRun
                If DataChanged Then
                    DataChanged = False
                    Dim Frame As Byte() = System.Text.Encoding.ASCII.GetBytes(RaceDataFrame())
                    Try
                        OutClient.Send(Frame, Frame.Length, BroadcastAddress, SndPort)
                    Catch ex As Exception
                        Console.WriteLine(ex.Message)
                    End Try
                End If
                Thread.Sleep(20)
            End While
        End Using
    End Sub

    ''' <summary>
    ''' ToDisplay chooses the source: 0 Primary, 1 Secondary, 2 Internal, 3 Manual. Internal and Manual
    ''' send blank tower positions.
    ''' </summary>
    Private Function RaceDataFrame() As String
        If IsBlank Then Return RaceDataHeader & "|Blank"
        Dim Data As String()
        Dim Tower As String() = BlankTowerArray
        Select Case ToDisplay
            Case 0, 1
                ' Prefer: the preferred side is followed while it is connected; Tower Qual sends the
                ' qualifying order.
                Dim Side As Integer = ToDisplay
                If PrimarySetPrefered And PrimaryConnected Then Side = 0
                If SecondarySetPrefered And SecondaryConnected Then Side = 1
                Data = If(Side = 0, PrimaryArray, SecondaryArray)
                Dim Towers As String() = If(Side = 0, If(PrimaryQualCheck.Checked, PrimaryTowerArrayQual, PrimaryTowerArray), If(SecondaryQualCheck.Checked, SecondaryTowerArrayQual, SecondaryTowerArray))
                If Not IsNothing(Towers) Then Tower = Towers
            Case 2
                Data = {InternalLaps.ToString, "", "", "", InternalFlagNames(InternalFlag)}
            Case Else
                Data = {MCLapsIn, "", "", "", MCFlagIn}
        End Select
        ' The feed's flags are six characters wide ("Green ", "Red   "), so they are trimmed.
        Return RaceDataHeader & "|" & Data(0) & "|" & Data(1) & "|" & Data(2) & "|" & Data(3) & "|" & Trim(Data(4)) & "|" & String.Join(",", Tower)
    End Function

    Private Sub SetOutputBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SetPrimaryBTN.Click, SetSecondaryBTN.Click, SetInternalBTN.Click, SetManualBTN.Click
        ToDisplay = Array.IndexOf({SetPrimaryBTN, SetSecondaryBTN, SetInternalBTN, SetManualBTN}, sender)
        ShowOutput()
        DataChanged = True
    End Sub

    ''' <summary>
    ''' The chosen source's button turns green and the output label names it.
    ''' </summary>
    Private Sub ShowOutput()
        Dim Buttons As Button() = {SetPrimaryBTN, SetSecondaryBTN, SetInternalBTN, SetManualBTN}
        For i As Integer = 0 To 3
            Buttons(i).BackColor = If(i = ToDisplay, Color.LimeGreen, Color.Transparent)
        Next
        MCOutput.Text = "Output: " & Buttons(ToDisplay).Text
    End Sub

    Private Sub InternalLapsBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Plus1BTN.Click, Minus1BTN.Click, Plus10BTN.Click, Minus10BTN.Click, Set1BTN.Click, Set2BTN.Click, Set3BTN.Click
        If sender Is Plus1BTN Then
            InternalLaps += 1
        ElseIf sender Is Minus1BTN Then
            InternalLaps -= 1
        ElseIf sender Is Plus10BTN Then
            InternalLaps += 10
        ElseIf sender Is Minus10BTN Then
            InternalLaps -= 10
        ElseIf sender Is Set1BTN Then
            InternalLaps = BTN1Count
        ElseIf sender Is Set2BTN Then
            InternalLaps = BTN2Count
        Else
            InternalLaps = BTN3Count
        End If
        ' Laps never go below 0.
        If InternalLaps < 0 Then InternalLaps = 0
        InternalLapsLabel.Text = InternalLaps.ToString
        DataChanged = True
    End Sub

    Private Sub InternalFlagBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NoFlagBTN.Click, GreenFlagBTN.Click, YellowFlagBTN.Click, RedFlagBTN.Click
        InternalFlag = Array.IndexOf({NoFlagBTN, GreenFlagBTN, YellowFlagBTN, RedFlagBTN}, sender)
        DataChanged = True
    End Sub

    Private Sub BlankBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BlankBTN.Click, UnBlankBTN.Click
        IsBlank = sender Is BlankBTN
        For Each Row As ListViewItem In Displays.Items
            ColourRow(Row)
        Next
        DataChanged = True
    End Sub

    ''' <summary>
    ''' Each second: the PrimaryDC, SecondaryDC and MCDCTimer countdowns run down to 0 and the status
    ''' strip shows the display threads.
    ''' </summary>
    Private Sub SecondTick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles SecondTick.Tick
        If PrimaryDC > 0 Then PrimaryDC -= 1
        If SecondaryDC > 0 Then SecondaryDC -= 1
        MCDCCountdown()
        DisplayInToolStrip.Text = "DisplayIn: " & If(Not IsNothing(ThreadReceive) AndAlso ThreadReceive.IsAlive, "Running", "Stopped")
        DisplayOutToolStrip.Text = "DisplayOut: " & If(Not IsNothing(DisplayOutThread) AndAlso DisplayOutThread.IsAlive, "Running", "Stopped")
        TimerToolStrip.Text = "Timer1: " & Now.ToLongTimeString
    End Sub

    Private Sub TickCounterTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TickCounterTimer.Tick
        TickCount += 1
    End Sub

    ''' <summary>
    ''' Drops the devices that have not answered for DisplayTimeout ticks, then asks every device again.
    ''' </summary>
    Private Sub DisplayRefresher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles DisplayRefresher.Tick
        For Each Row As ListViewItem In Displays.Items.Cast(Of ListViewItem).ToList()
            If TickCount - CInt(Val(Row.SubItems(9).Text)) >= DisplayTimeout Then Row.Remove()
        Next
        Ping()
    End Sub
End Class
