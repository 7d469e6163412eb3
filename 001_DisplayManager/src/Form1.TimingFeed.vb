Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports FenteTia

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The timing server's RMonitor port, the same one OrbitsConnection uses.
    ''' </summary>
    Private Const OrbitsPort As Integer = 50000

    ''' <summary>
    ''' Read from the Club Transponders menu. Stays Nothing until a club file is read.
    ''' </summary>
    Private ClubTransponders As List(Of OTSOpenFile.CompetitorsList)

    Private Sub PrimaryButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrimaryButton.Click
        If PrimaryButton.Text = "Connect" Then
            ResetSide(0)
            PrimaryThreadRun = True
            PrimaryThreadErrorCount = 0
            PrimaryThread = New Thread(AddressOf FeedThread)
            PrimaryThread.IsBackground = True
            PrimaryThread.Start(New Object() {0, PrimaryIP.Text})
            PrimaryButton.Text = "Disconnect"
        Else
            ' Closing the client wakes the reader, which then sees the cleared flag and stops.
            PrimaryThreadRun = False
            If PrimarytcpClient IsNot Nothing Then PrimarytcpClient.Close()
            PrimaryButton.Text = "Connect"
        End If
    End Sub

    Private ReadOnly CheckLock As New Object

    Private Sub SecondaryButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SecondaryButton.Click
        If SecondaryButton.Text = "Connect" Then
            ' FStringMessageManager reads PrimaryThread.IsAlive for every secondary packet.
            If PrimaryThread Is Nothing Then PrimaryThread = New Thread(AddressOf FeedThread)
            ResetSide(1)
            SecondaryThreadRun = True
            SecondaryThreadErrorCount = 0
            SecondaryThread = New Thread(AddressOf FeedThread)
            SecondaryThread.IsBackground = True
            SecondaryThread.Start(New Object() {1, SecondaryIP.Text})
            SecondaryButton.Text = "Disconnect"
        Else
            SecondaryThreadRun = False
            If SecondarytcpClient IsNot Nothing Then SecondarytcpClient.Close()
            SecondaryButton.Text = "Connect"
        End If
    End Sub

    ''' <summary>
    ''' The reader for one side: Args holds StringIn (0 primary, 1 secondary) and the server IP.
    ''' It connects, hands every CRLF line starting with "$" to RecordManager, counts down the
    ''' side's DC each second, and with Reconnect ticked tries again two seconds after a drop or a
    ''' refusal. Nothing is thrown; each state is shown on the status bar.
    ''' </summary>
    Private Sub FeedThread(ByVal Args As Object)
        Dim StringIn As Integer = Args(0)
        Dim Strip As ToolStripStatusLabel = If(StringIn = 0, PrimaryToolStrip, SecondaryToolStrip)
        Dim Orbits As ToolStripStatusLabel = If(StringIn = 0, OrbitsPri, OrbitsSec)
        Dim Image As PictureBox = If(StringIn = 0, PrimaryImage, SecondaryImage)
        Dim Side As String = If(StringIn = 0, "Primary", "Secondary")
        Dim Buffer As [Byte]() = New [Byte](5000) {}
        ' The outer Try keeps a form closing under this thread from raising here.
        Try
            UpdateStripText(Strip, Side & ": Running")
            While FeedRun(StringIn)
                Dim Client As New TcpClient()
                If StringIn = 0 Then PrimarytcpClient = Client Else SecondarytcpClient = Client
                Dim State As String = "Refused"
                Try
                    UpdateStripText(Orbits, "Orbits" & Side.Substring(0, 3) & ": Connecting")
                    Client.Connect(Args(1), OrbitsPort)
                    Dim Stream As NetworkStream = Client.GetStream()
                    If StringIn = 0 Then
                        PrimaryNetworkStream = Stream
                        PrimaryConnected = True
                        PrimaryDC = 5
                    Else
                        SecondaryNetworkStream = Stream
                        SecondaryConnected = True
                        SecondaryDC = 5
                    End If
                    State = "Dropped"
                    Dim Live As Boolean = False
                    Dim Data As String = ""
                    While FeedRun(StringIn)
                        ' The feed is live while the DC countdown, restarted at 5 by each changed
                        ' $F record, has not run out.
                        If Live <> (If(StringIn = 0, PrimaryDC, SecondaryDC) > 0) Then
                            Live = Not Live
                            UpdateStripText(Orbits, "Orbits" & Side.Substring(0, 3) & If(Live, ": Connected", ": No Data"))
                            UpdateImage(Image, If(Live, My.Resources.greenflag, My.Resources.yellowflag))
                        End If
                        If Client.Client.Poll(200000, SelectMode.SelectRead) Then
                            Dim i As Integer = Stream.Read(Buffer, 0, Buffer.Length)
                            If i = 0 Then Exit While
                            Data &= System.Text.Encoding.ASCII.GetString(Buffer, 0, i)
                            Dim Lines As String() = Split(Data, vbCrLf)
                            ' The last piece has no CRLF yet and waits for the next read.
                            Data = Lines(Lines.Length - 1)
                            For n As Integer = 0 To Lines.Length - 2
                                If InStr(Lines(n), "$") = 1 Then
                                    Try
                                        RecordManager(Lines(n), StringIn)
                                    Catch ex As Exception
                                        Console.WriteLine(ex.Message)
                                        If StringIn = 0 Then PrimaryThreadErrorCount += 1 Else SecondaryThreadErrorCount += 1
                                        UpdateStripText(Strip, Side & ": Running, errors " & If(StringIn = 0, PrimaryThreadErrorCount, SecondaryThreadErrorCount))
                                    End Try
                                End If
                            Next
                        End If
                    End While
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
                Client.Close()
                ' A reader the side has already replaced leaves the side to the new one.
                If Thread.CurrentThread IsNot If(StringIn = 0, PrimaryThread, SecondaryThread) Then Return
                If StringIn = 0 Then
                    PrimaryConnected = False
                    PrimaryNetworkStream = Nothing
                    PrimaryDC = 0
                Else
                    SecondaryConnected = False
                    SecondaryNetworkStream = Nothing
                    SecondaryDC = 0
                End If
                If Not FeedRun(StringIn) Then State = "Disconnected"
                UpdateStripText(Orbits, "Orbits" & Side.Substring(0, 3) & ": " & State)
                UpdateImage(Image, My.Resources.redflag)
                If FeedRun(StringIn) And If(StringIn = 0, PrimaryReconnect.Checked, SecondaryReconnect.Checked) Then
                    Thread.Sleep(2000)
                ElseIf FeedRun(StringIn) Then
                    ' No reconnect: the side stops as if Disconnect had been clicked.
                    If StringIn = 0 Then PrimaryThreadRun = False Else SecondaryThreadRun = False
                    UpdateText(If(StringIn = 0, PrimaryButton, SecondaryButton), "Connect")
                End If
            End While
            UpdateStripText(Strip, Side & ": Stopped")
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' False once the side is stopped, or for a reader the side has already replaced.
    ''' </summary>
    Private Function FeedRun(ByVal StringIn As Integer) As Boolean
        Return If(StringIn = 0, PrimaryThreadRun And Thread.CurrentThread Is PrimaryThread, SecondaryThreadRun And Thread.CurrentThread Is SecondaryThread)
    End Function

    ''' <summary>
    ''' Hands one RMonitor record on by its letter. Quoted fields lose their quotes here, so a field
    ''' holding a comma splits in two.
    ''' </summary>
    Private Sub RecordManager(ByVal Message As String, ByVal StringIn As Integer)
        Dim Fields As String() = Split(Message.Replace(Chr(34), ""), ",")
        Dim Racers As Dictionary(Of String, String) = If(StringIn = 0, PrimaryRacers, SecondaryRacers)
        Select Case Fields(0)
            Case "$E"
                EStringMessageManager(Message, StringIn)
            Case "$F"
                FStringMessageManager(Message, StringIn)
                ' Auto TT: a session without a lap count (9999) is a time trial, so the towers
                ' take qualifying order.
                If StringIn = 0 And PrimaryAutoTT.Checked Then UpdateCheck(PrimaryQualCheck, Fields(1) = "9999")
                If StringIn = 1 And SecondaryAutoTT.Checked Then UpdateCheck(SecondaryQualCheck, Fields(1) = "9999")
            Case "$B"
                UpdateText(If(StringIn = 0, PrimaryRace, SecondaryRace), Fields(2))
            Case "$C"
                ' The class list holds "Number,Name," pairs.
                Dim List As String = If(StringIn = 0, PrimaryClassList, SecondaryClassList)
                If InStr("," & List, "," & Fields(1) & "," & Fields(2) & ",") = 0 Then List &= Fields(1) & "," & Fields(2) & ","
                Dim Names As String = ""
                Dim Pairs As String() = Split(List, ",")
                For n As Integer = 1 To Pairs.Length - 2 Step 2
                    Names &= If(Names = "", "", ", ") & Pairs(n)
                Next
                If StringIn = 0 Then PrimaryClassList = List Else SecondaryClassList = List
                UpdateText(If(StringIn = 0, PrimaryClass, SecondaryClass), Names)
            Case "$A", "$COMP"
                ' $A,RegNo,Number,Transponder,First,Last,Nation,Class and
                ' $COMP,RegNo,Number,Class,First,Last,Nation,Extra. Racers keep "Number,Class,
                ' Transponder," by RegNo; driver names go by car number.
                Dim Transponder As String = ""
                Dim CarClass As String = Fields(7)
                If Fields(0) = "$COMP" Then
                    CarClass = Fields(3)
                    If Racers.ContainsKey(Fields(1)) Then Transponder = Split(Racers(Fields(1)), ",")(2)
                Else
                    Transponder = Fields(3)
                End If
                Racers(Fields(1)) = Fields(2) & "," & CarClass & "," & Transponder & ","
                If StringIn = 0 Then
                    PrimaryDriverDetails(Fields(2)) = Fields(4) & " " & Fields(5)
                ElseIf IsNumeric(Fields(2)) Then
                    SecondaryDriverDetails(CInt(Fields(2))) = Fields(4) & " " & Fields(5)
                End If
            Case "$G", "$H"
                ' $G,Position,RegNo,Laps,TotalTime and $H,Position,RegNo,BestLap,BestLapTime. The
                ' tower arrays hold the car numbers in position order.
                Dim Position As Integer = CInt(Fields(1)) - 1
                Dim Number As String = CarDetails(Fields(2), StringIn)(0)
                If Number = "" Then Number = Fields(2)
                Dim Entry As String = Fields(2) & "," & Fields(3) & "," & Fields(4)
                If Fields(0) = "$G" And StringIn = 0 Then
                    SetPosition(PrimaryArrayRace, Position, Entry)
                    SetPosition(PrimaryTowerArray, Position, Number)
                ElseIf Fields(0) = "$G" Then
                    SetPosition(SecondaryArrayRace, Position, Entry)
                    SetPosition(SecondaryTowerArray, Position, Number)
                ElseIf StringIn = 0 Then
                    SetPosition(PrimaryArrayQual, Position, Entry)
                    SetPosition(PrimaryTowerArrayQual, Position, Number)
                    If Position = 0 Then PrimaryTopSpeed = TopSpeed(PrimaryLength, Fields(4))
                Else
                    SetPosition(SecondaryArrayQual, Position, Entry)
                    SetPosition(SecondaryTowerArrayQual, Position, Number)
                    If Position = 0 Then SecondaryTopSpeed = TopSpeed(SecondaryLength, Fields(4))
                End If
            Case "$J"
                ' $J,RegNo,LapTime,TotalTime. A car of a named class has its lap checked against
                ' the track records, on a thread of its own so that a New Record prompt doesn't
                ' stall this reader. One check runs at a time.
                Dim Car As String() = CarDetails(Fields(1), StringIn)
                ' Both readers come here, so the check thread and its fields are taken under a lock.
                SyncLock CheckLock
                    If Car(1) <> "" And (CheckThread Is Nothing OrElse Not CheckThread.IsAlive) Then
                        CheckStringIn = StringIn
                        CheckLapTime = Fields(2)
                        CheckClassList = Car(1)
                        CheckCar = Car(0)
                        CheckLaps = If(StringIn = 0, PrimaryArray(0), SecondaryArray(0))
                        CheckThread = New Thread(AddressOf CheckRecord)
                        CheckThread.IsBackground = True
                        CheckThread.Start()
                    End If
                End SyncLock
            Case "$I"
                ResetSide(StringIn)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the car number and class name for a RegNo. A car the feed gave no number or class
    ''' takes them from the club transponder list, by its transponder (or its RegNo when the feed
    ''' sent no competitor record for it).
    ''' </summary>
    Private Function CarDetails(ByVal RegNo As String, ByVal StringIn As Integer) As String()
        Dim Racer As String = ",,,"
        If StringIn = 0 Then PrimaryRacers.TryGetValue(RegNo, Racer) Else SecondaryRacers.TryGetValue(RegNo, Racer)
        Dim Details As String() = Split(Racer, ",")
        Dim Pairs As String() = Split(If(StringIn = 0, PrimaryClassList, SecondaryClassList), ",")
        Dim CarClass As String = ""
        For n As Integer = 0 To Pairs.Length - 2 Step 2
            If Pairs(n) = Details(1) Then CarClass = Pairs(n + 1)
        Next
        Dim Transponder As String = If(Details(2) = "", RegNo, Details(2))
        If (Details(0) = "" Or CarClass = "") And ClubTransponders IsNot Nothing Then
            For Each Comp As OTSOpenFile.CompetitorsList In ClubTransponders
                If CStr(Comp.TransponderID1) = Transponder Or CStr(Comp.TransponderID2) = Transponder Then
                    If Details(0) = "" Then Details(0) = Comp.Number
                    If CarClass = "" Then CarClass = Comp.CarClass
                End If
            Next
        End If
        Return {Details(0), CarClass}
    End Function

    Private Sub SetPosition(ByRef List As String(), ByVal Position As Integer, ByVal Value As String)
        If List Is Nothing Then List = {}
        If List.Length <= Position Then ReDim Preserve List(Position)
        List(Position) = Value
    End Sub

    ''' <summary>
    ''' Km/h over one lap of the track; an empty string when either is unknown.
    ''' </summary>
    Private Function TopSpeed(ByVal Length As Decimal, ByVal LapTime As String) As String
        Dim Lap As TimeSpan
        If Length = 0 Or Not TimeSpan.TryParse(LapTime, Globalization.CultureInfo.InvariantCulture, Lap) OrElse Lap.TotalHours = 0 Then Return ""
        Return Format(Length / Lap.TotalHours, "0.0")
    End Function

    Private Sub CheckRecord()
        Try
            ProcessRecords.CheckFastTime(CheckStringIn, Val(CheckLaps), CheckLapTime, CheckClassList, CheckCar)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Forgets one side's race ($I, or a new connection), and its track records. It runs on the
    ''' form's thread before the reader goes on, so that the $E records that follow name the
    ''' track again.
    ''' </summary>
    Private Sub ResetSide(ByVal StringIn As Integer)
        If InvokeRequired Then
            Invoke(New Action(Of Integer)(AddressOf ResetSide), StringIn)
            Return
        End If
        If StringIn = 0 Then
            PrimaryRacers.Clear()
            PrimaryDriverDetails.Clear()
            PrimaryClassList = ""
            PrimaryArrayRace = {}
            PrimaryArrayQual = {}
            PrimaryTowerArray = {}
            PrimaryTowerArrayQual = {}
            PrimaryTopSpeed = ""
            PrimaryLength = 0
            UpdateText(PrimaryTrack, "Track Name")
            UpdateText(PrimaryTrackLength, "Length")
        Else
            SecondaryRacers.Clear()
            SecondaryDriverDetails.Clear()
            SecondaryClassList = ""
            SecondaryArrayRace = {}
            SecondaryArrayQual = {}
            SecondaryTowerArray = {}
            SecondaryTowerArrayQual = {}
            SecondaryTopSpeed = ""
            SecondaryLength = 0
            UpdateText(SecondaryTrack, "Track Name")
            UpdateText(SecondaryTrackLength, "Length")
        End If
        ProcessRecords.LoadTrackRecordClear(StringIn)
    End Sub

    ''' <summary>
    ''' Sets a status bar label's text from any thread, through the status bar's own thread.
    ''' </summary>
    Private Sub UpdateStripText(ByVal Target As ToolStripItem, ByVal Text As String)
        If StatusStrip1.InvokeRequired Then
            StatusStrip1.BeginInvoke(New Action(Of ToolStripItem, String)(AddressOf UpdateStripText), Target, Text)
        Else
            Target.Text = Text
        End If
    End Sub

    Private Sub UpdateCheck(ByVal Target As CheckBox, ByVal Value As Boolean)
        If Target.InvokeRequired Then
            Target.BeginInvoke(New Action(Of CheckBox, Boolean)(AddressOf UpdateCheck), Target, Value)
        ElseIf Target.Checked <> Value Then
            Target.Checked = Value
        End If
    End Sub

    ''' <summary>
    ''' With Auto TT on, the feed chooses Tower Qual, so it can't be ticked by hand.
    ''' </summary>
    Private Sub PrimaryAutoTT_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PrimaryAutoTT.CheckedChanged
        PrimaryQualCheck.Enabled = Not PrimaryAutoTT.Checked
    End Sub

    Private Sub SecondaryAutoTT_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SecondaryAutoTT.CheckedChanged
        SecondaryQualCheck.Enabled = Not SecondaryAutoTT.Checked
    End Sub

    ''' <summary>
    ''' Only one side can be preferred; the output follows it while both are connected.
    ''' </summary>
    Private Sub PrimaryPrefer_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PrimaryPrefer.CheckedChanged
        PrimarySetPrefered = PrimaryPrefer.Checked
        If PrimaryPrefer.Checked Then SecondaryPrefer.Checked = False
    End Sub

    Private Sub SecondaryPrefer_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SecondaryPrefer.CheckedChanged
        SecondarySetPrefered = SecondaryPrefer.Checked
        If SecondaryPrefer.Checked Then PrimaryPrefer.Checked = False
    End Sub

    Private Sub DisableNewRecordsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DisableNewRecordsToolStripMenuItem.Click
        DisableNewRecordsToolStripMenuItem.Checked = Not DisableNewRecordsToolStripMenuItem.Checked
        ProcessRecords.TimeUpdateEnable = Not DisableNewRecordsToolStripMenuItem.Checked
    End Sub

    Private Sub EnableAutoUpdateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EnableAutoUpdateToolStripMenuItem.Click
        EnableAutoUpdateToolStripMenuItem.Checked = Not EnableAutoUpdateToolStripMenuItem.Checked
        ProcessRecords.AutoTimeUpdateEnable = EnableAutoUpdateToolStripMenuItem.Checked
    End Sub

    Private Sub ClubTranspondersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClubTranspondersToolStripMenuItem.Click
        Dim ClubFile As String = OTSOpenFile.OpenTextFile("Club Transponders")
        If ClubFile IsNot Nothing Then ClubTransponders = OTSOpenFile.ReadCompetitorsAsListOfCompetitorsList(ClubFile)
    End Sub

    Private Sub FeedClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        PrimaryThreadRun = False
        SecondaryThreadRun = False
        If PrimarytcpClient IsNot Nothing Then PrimarytcpClient.Close()
        If SecondarytcpClient IsNot Nothing Then SecondarytcpClient.Close()
    End Sub
End Class
