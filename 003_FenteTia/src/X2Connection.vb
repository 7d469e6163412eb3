' Wraps a MYLAPS SDK connection and sends on-board flags to RF transponders. Connect checks the
' address, stores the credentials and starts a background thread on RunLoop; CloseX2 clears the
' running flags and drops the subscriptions. SDK notification handlers pass each batch to lists of
' subscriber delegates, and some batches also update the four pit-exit light timers in EndTime.
' UI-facing setters store flag, lap, brightness, sport and light settings under locks so another
' thread can read them. The add, remove and update methods only append requests to lock-guarded
' lists and never call the SDK themselves.
Imports MylapsSDK
Imports MylapsSDK.Objects
Imports MylapsSDK.Containers
Imports MylapsSDK.MylapsSDKLibrary
Imports MylapsSDK.OnboardFeed
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports GMap.NET

Partial Public Class X2Connection
    Private MeRunning As Boolean = True
    Private X2Thread As Thread
    ''' <summary>
    ''' Set true by Connect and false by CloseX2. SendAllFlags, ForceAllFlags and ForceAFlag do
    ''' nothing while it is false.
    ''' </summary>
    Private X2ThreadRunning As Boolean = False
    Private _trace As Boolean
    Private _mta As Objects.MTA
    Private _sdk As SDK
    ''' <summary>
    ''' Shared, so every X2Connection instance sees the same event-data object. CloseX2 unsubscribes
    ''' its event feeds through this field, not through an instance member.
    ''' </summary>
    Public Shared LocalEventData As Objects.EventData
    Private _ServerIP As String
    Private _ServerUser As String
    Private _ServerPass As String
    Private _AppName As String
    Private _Connected As Boolean = False
    Private BrightnessNormal As Integer = 0
    Private BrightnessHazard As Integer = 0
    ''' <summary>
    ''' ReadHomeGPS returns the stored coordinates only after this becomes true. Until then callers
    ''' get the default point.
    ''' </summary>
    Private GPSHomeUpdated As Boolean = False
    Public HomeLat As Double = 0.0
    Public HomeLong As Double = 0.0
    ''' <summary>
    ''' Guards HomeLat and HomeLong so the two halves of a coordinate are read together in
    ''' ReadHomeGPS.
    ''' </summary>
    Private GPSLock As New Object
    ''' <summary>
    ''' Each X2Notify… property below follows the same pattern. Subscribers add delegates to the
    ''' list, and the matching Notify handler invokes them in list order on the SDK's callback
    ''' thread. An exception thrown by one delegate skips the rest of the list. Assigning the
    ''' property replaces the whole list, not one entry.
    ''' </summary>
    Private _X2LogErrors As New List(Of Action(Of Exception, EventLogEntryType))
    Public Property X2LogErrors As List(Of Action(Of Exception, EventLogEntryType))
        Get
            Return _X2LogErrors
        End Get
        Set(ByVal value As List(Of Action(Of Exception, EventLogEntryType)))
            _X2LogErrors = value
        End Set
    End Property
    Private _X2NotifyMessageReceived As New List(Of Action(Of CANMessage))
    Public Property X2NotifyMessageReceived As List(Of Action(Of CANMessage))
        Get
            Return _X2NotifyMessageReceived
        End Get
        Set(ByVal value As List(Of Action(Of CANMessage)))
            _X2NotifyMessageReceived = value
        End Set
    End Property
    Private _X2NotifyPassingTrigger As New List(Of Action(Of List(Of PassingTrigger)))
    Public Property X2NotifyPassingTrigger As List(Of Action(Of List(Of PassingTrigger)))
        Get
            Return _X2NotifyPassingTrigger
        End Get
        Set(ByVal value As List(Of Action(Of List(Of PassingTrigger))))
            _X2NotifyPassingTrigger = value
        End Set
    End Property
    Private _X2NotifyCANMessage As New List(Of Action(Of List(Of CANMessage)))
    Public Property X2NotifyCANMessage As List(Of Action(Of List(Of CANMessage)))
        Get
            Return _X2NotifyCANMessage
        End Get
        Set(ByVal value As List(Of Action(Of List(Of CANMessage))))
            _X2NotifyCANMessage = value
        End Set
    End Property
    Private _X2NotifyRfTransponderSpeedInfo As New List(Of Action(Of List(Of RfTransponderSpeedInfo)))
    Public Property X2NotifyRfTransponderSpeedInfo As List(Of Action(Of List(Of RfTransponderSpeedInfo)))
        Get
            Return _X2NotifyRfTransponderSpeedInfo
        End Get
        Set(ByVal value As List(Of Action(Of List(Of RfTransponderSpeedInfo))))
            _X2NotifyRfTransponderSpeedInfo = value
        End Set
    End Property
    Private _X2NotifyRfTransponderGpsInfo As New List(Of Action(Of List(Of RfTransponderGpsInfo)))
    Public Property X2NotifyRfTransponderGpsInfo As List(Of Action(Of List(Of RfTransponderGpsInfo)))
        Get
            Return _X2NotifyRfTransponderGpsInfo
        End Get
        Set(ByVal value As List(Of Action(Of List(Of RfTransponderGpsInfo))))
            _X2NotifyRfTransponderGpsInfo = value
        End Set
    End Property
    Private _X2NotifyLoopTrigger As New List(Of Action(Of LoopTrigger))
    Public Property X2NotifyLoopTrigger As List(Of Action(Of LoopTrigger))
        Get
            Return _X2NotifyLoopTrigger
        End Get
        Set(ByVal value As List(Of Action(Of LoopTrigger)))
            _X2NotifyLoopTrigger = value
        End Set
    End Property
    Private _X2NotifyDriverInfo As New List(Of Action(Of List(Of DriverInfo)))
    Public Property X2NotifyDriverInfo As List(Of Action(Of List(Of DriverInfo)))
        Get
            Return _X2NotifyDriverInfo
        End Get
        Set(ByVal value As List(Of Action(Of List(Of DriverInfo))))
            _X2NotifyDriverInfo = value
        End Set
    End Property
    Private _X2NotifyTransponderStatus As New List(Of Action(Of TransponderStatus))
    Public Property X2NotifyTransponderStatus As List(Of Action(Of TransponderStatus))
        Get
            Return _X2NotifyTransponderStatus
        End Get
        Set(ByVal value As List(Of Action(Of TransponderStatus)))
            _X2NotifyTransponderStatus = value
        End Set
    End Property
    Private _X2NotifyLoop As New List(Of Action(Of List(Of [Loop])))
    Public Property X2NotifyLoop As List(Of Action(Of List(Of [Loop])))
        Get
            Return _X2NotifyLoop
        End Get
        Set(ByVal value As List(Of Action(Of List(Of [Loop]))))
            _X2NotifyLoop = value
        End Set
    End Property
    Private _X2NotifyIOTerminal As New List(Of Action(Of List(Of IOTerminal)))
    Public Property X2NotifyIOTerminal As List(Of Action(Of List(Of IOTerminal)))
        Get
            Return _X2NotifyIOTerminal
        End Get
        Set(ByVal value As List(Of Action(Of List(Of IOTerminal))))
            _X2NotifyIOTerminal = value
        End Set
    End Property
    Private _X2NotifyIOEvent As New List(Of Action(Of List(Of IOEvent)))
    Public Property X2NotifyIOEvent As List(Of Action(Of List(Of IOEvent)))
        Get
            Return _X2NotifyIOEvent
        End Get
        Set(ByVal value As List(Of Action(Of List(Of IOEvent))))
            _X2NotifyIOEvent = value
        End Set
    End Property
    Private _X2NotifyIOStatus As New List(Of Action(Of IOStatus))
    Public Property X2NotifyIOStatus As List(Of Action(Of IOStatus))
        Get
            Return _X2NotifyIOStatus
        End Get
        Set(ByVal value As List(Of Action(Of IOStatus)))
            _X2NotifyIOStatus = value
        End Set
    End Property
    Private _X2NotifyPassing As New List(Of Action(Of List(Of Passing)))
    Public Property X2NotifyPassing As List(Of Action(Of List(Of Passing)))
        Get
            Return _X2NotifyPassing
        End Get
        Set(ByVal value As List(Of Action(Of List(Of Passing))))
            _X2NotifyPassing = value
        End Set
    End Property
    Private _X2NotifyConnection As New List(Of Action(Of Boolean))
    Public Property X2NotifyConnection As List(Of Action(Of Boolean))
        Get
            Return _X2NotifyConnection
        End Get
        Set(ByVal value As List(Of Action(Of Boolean)))
            _X2NotifyConnection = value
        End Set
    End Property
    Private _X2NotifyConnectionState As New List(Of Action(Of Integer))
    Public Property X2NotifyConnectionState As List(Of Action(Of Integer))
        Get
            Return _X2NotifyConnectionState
        End Get
        Set(ByVal value As List(Of Action(Of Integer)))
            _X2NotifyConnectionState = value
        End Set
    End Property
    Private _X2NotifyDevice As New List(Of Action(Of List(Of Device)))
    Public Property X2NotifyDevice As List(Of Action(Of List(Of Device)))
        Get
            Return _X2NotifyDevice
        End Get
        Set(ByVal value As List(Of Action(Of List(Of Device))))
            _X2NotifyDevice = value
        End Set
    End Property
    Private _X2NotifySystem As New List(Of Action(Of List(Of SystemSetup)))
    Public Property X2NotifySystem As List(Of Action(Of List(Of SystemSetup)))
        Get
            Return _X2NotifySystem
        End Get
        Set(ByVal value As List(Of Action(Of List(Of SystemSetup))))
            _X2NotifySystem = value
        End Set
    End Property

    ''' <summary>
    ''' Guards all of the per-light arrays below (EndTime, PitExit, PitExitDelay, PitExitLoop,
    ''' PitExitIO, PitExitManual). SetLight, TestLight, ManualLight and NotifyPassing write them
    ''' under this lock.
    ''' </summary>
    Private PitExitLock As New Object
    Private OutputLastSet() As Boolean = {True, True, True, True}
    Private OutputLastRecieved() As Boolean = {True, True, True, True}
    ''' <summary>
    ''' A VB array bound is the upper index, so each of these arrays has four slots, 0 to 3, one per
    ''' light. The loops in NotifyPassing and NotifyIOEvent walk exactly 0 To 3, and a LightNo
    ''' outside that range throws IndexOutOfRangeException.
    ''' </summary>
    Private EndTime(3) As Date
    Private PitExit(3) As Boolean
    Private PitExitDelay(3) As Integer
    Private PitExitLoop(3) As Integer
    Private PitExitIO(3) As Integer
    Private PitExitManual(3) As Boolean
    ''' <summary>
    ''' Per-flag enable switches set by SetEnabled. SendAllFlags consults them, and
    ''' SingleCarFlagQueue uses WhiteCK and FinishCK. ForceAllFlags and ForceAFlag ignore them.
    ''' </summary>
    Private PurpleCK As Boolean = True
    Private GreenCK As Boolean = True
    Private YellowCK As Boolean = True
    Private RedCK As Boolean = True
    Private WhiteCK As Boolean = True
    Private FinishCK As Boolean = True
    Private BlueCK As Boolean = False
    Private WhiteFlagLaps As Integer = 2
    Private OTLBSingleCar As Boolean = False
    ''' <summary>
    ''' Public lock that SetFlag, SetLaps and SetSingleCar take before writing the Orbits values and
    ''' the single-car settings.
    ''' </summary>
    Public OrbitsFlagLock As New Object
    Public OrbitsFlag As String = "u"
    Public OrbitsFlagOld As String = "a"
    Public OrbitsLaps As String = "0"
    Public OrbitsLapsOld As String = "9"
    ''' <summary>
    ''' Cycles 0 to 7 inside SendFlag. Each message carries the value held before the increment.
    ''' </summary>
    Private _messageSequenceNumber As Byte
    Public CurrentBrightness As FlagBrightness
    Private _currentFlag As Flag
    Public ForceSet As String = ""
    Private WhiteFlagList As New List(Of RfTransponder)
    Private FinishFlagList As New List(Of RfTransponder)

    ''' <summary>
    ''' Bundles a device with an optional loop and IO terminal for DeviceUpdateList. The
    ''' DeviceUpdate overloads pass Nothing for whichever part is omitted.
    ''' </summary>
    Private Class SetupDevice
        Public _Device As Device
        Public _Loop As [Loop]
        Public _IOTerminal As IOTerminal
        Public Sub New(_D As Device, _L As [Loop], _I As IOTerminal)
            _Device = _D
            _Loop = _L
            _IOTerminal = _I
        End Sub
    End Class
    ''' <summary>
    ''' Starts at 255. SetSport overwrites it under SetSportNumberSyncLock. GetSport does not read
    ''' it and asks the SDK instead.
    ''' </summary>
    Private SetSportNumber As Byte = 255
    Private SetSportNumberOld As Byte = 255
    Private SetSportNumberSyncLock As New Object
    ''' <summary>
    ''' UInt32.MaxValue marks "no ID given". LoopAdd's optional ID parameters default to the same
    ''' value, so an omitted ID keeps this sentinel.
    ''' </summary>
    Private Class TempLoop
        Public ID As UInt32 = UInt32.MaxValue
        Public Name As String = ""
        Public Description As String = ""
        Public TwoWayID As UInt32 = UInt32.MaxValue
    End Class
    Private Class TempIOTerminal
        Public ID As UInt32 = UInt32.MaxValue
        Public Name As String = ""
        Public Description As String = ""
    End Class
    ''' <summary>
    ''' Request queues filled by DeviceUpdate, IOAdd/IORemove and LoopAdd/LoopRemove. Each list pair
    ''' has its own lock object, and any reader must take that same lock.
    ''' </summary>
    Private DeviceUpdateList As New List(Of SetupDevice)
    Private DeviceUpdateListSyncLock As New Object
    Private IOAddList As New List(Of TempIOTerminal)
    Private IORemoveList As New List(Of TempIOTerminal)
    Private IOListSyncLock As New Object
    Private LoopAddList As New List(Of TempLoop)
    Private LoopRemoveList As New List(Of TempLoop)
    Private LoopListSyncLock As New Object
    ''' <summary>
    ''' Only records the application name. No connection is made until Connect is called.
    ''' </summary>
    Sub New(Optional ByVal App As String = "FenteTia")
        _AppName = App
    End Sub
    ''' <summary>
    ''' Reflects the optimistic flag set by Connect right after the worker thread starts and cleared
    ''' by CloseX2. It does not confirm that the server accepted the login.
    ''' </summary>
    Public Function IsConnected() As Boolean
        Return _Connected
    End Function
    Public Function Connect(ByVal IP As String, ByVal User As String, ByVal Pass As String) As Boolean
        Dim addr As System.Net.IPAddress = Nothing
        If Not (System.Net.IPAddress.TryParse(IP, addr)) Then
            Throw New ArgumentException("Server IP is Invalid")
        End If

        If IP = "0.0.0.0" Then
            CloseX2()
        Else
            Try
                If _Connected = False Then
                    _ServerIP = IP
                    _ServerUser = User
                    _ServerPass = Pass

                    ' The running flag is raised before the thread starts, so the thread sees it
                    ' as true from its first check.
                    X2ThreadRunning = True
                    X2Thread = New Thread(AddressOf RunLoop)
                    X2Thread.IsBackground = True
                    X2Thread.Start()
                    _Connected = True
                    Return True
                End If
            Catch ex As Exception
                ' Thread creation failures go to the error subscribers, and the method falls
                ' through to return False.
                SendError(ex, EventLogEntryType.Error)
            End Try
        End If
        Return False
    End Function
    ''' <summary>
    ''' Called from Connect and from several failure states in NotifyConnectionState. The running
    ''' flags are cleared first, so flag senders stop even if unsubscribing throws. Unsubscribing is
    ''' skipped when no MTA object was ever created.
    ''' </summary>
    Private Sub CloseX2()
        X2ThreadRunning = False
        _Connected = False
        If _mta IsNot Nothing Then
            _mta.UnsubscribeFromObjectData(MTAOBJECTDATA.CONNECTIONSTATE)
            _mta.UnsubscribeFromObjectData(MTAOBJECTDATA.CONNECTION)
            LocalEventData.UnsubscribeFromEventData(MTAEVENTDATA.CANMESSAGE)
            LocalEventData.UnsubscribeFromEventData(MTAEVENTDATA.RFTRANSPONDERSPEEDINFO)
            LocalEventData.UnsubscribeFromEventData(MTAEVENTDATA.RFTRANSPONDERGPSINFO)
            LocalEventData.UnsubscribeFromEventData(MTAEVENTDATA.IOEVENT)
        End If
        X2ThreadRunning = False
    End Sub
    ''' <summary>
    ''' Returns Nothing when no home fix has been recorded. Returning Nothing from this function
    ''' gives PointLatLng's default value, not a null reference.
    ''' </summary>
    Public Function ReadHomeGPS() As PointLatLng
        Dim Lat As Double = 0.0
        Dim Lon As Double = 0.0
        Try
            If GPSHomeUpdated Then
                SyncLock (GPSLock)
                    Lat = HomeLat
                    Lon = HomeLong
                End SyncLock
                Return New PointLatLng(Lat, Lon)
            End If
        Catch ex As Exception
            SendError(ex, EventLogEntryType.Error)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Stores one light's pit-exit configuration: whether it is enabled, its delay in seconds, the
    ''' loop ID that starts it, the IO terminal ID, and whether manual IO control applies.
    ''' </summary>
    Public Sub SetLight(ByVal LightNo As Integer, ByVal _PitExit As Boolean, ByVal _PitExitDelay As Integer, ByVal _PitExitLoop As Integer, ByVal _PitExitIO As Integer, ByVal _PitExitManual As Boolean)
        SyncLock (PitExitLock)
            PitExit(LightNo) = _PitExit
            PitExitDelay(LightNo) = _PitExitDelay
            PitExitLoop(LightNo) = _PitExitLoop
            PitExitIO(LightNo) = _PitExitIO
            PitExitManual(LightNo) = _PitExitManual
        End SyncLock
    End Sub
    ''' <summary>
    ''' Starts the light's timer as if a passing had just occurred. For example, a delay of 5 at
    ''' 12:00:00 sets EndTime to 12:00:05.
    ''' </summary>
    Public Sub TestLight(ByVal LightNo As Integer)
        SyncLock (PitExitLock)
            Console.WriteLine(LightNo)
            EndTime(LightNo) = Now.AddSeconds(PitExitDelay(LightNo))
        End SyncLock
    End Sub
    ''' <summary>
    ''' Only input-change events are acted on. Channel 0 follows the input: a rising edge pushes
    ''' EndTime 60 seconds ahead and a falling edge sets it 60 seconds in the past. Channel 1 only
    ''' extends on a rising edge. Channel 2 only moves the time back on a rising edge. For example,
    ''' a rising edge on channel 0 at 12:00:00 gives 12:01:00. Called from NotifyIOEvent.
    ''' </summary>
    Public Sub ManualLight(ByVal LightNo As Integer, ByVal IOE As IOEvent)
        SyncLock (PitExitLock)
            Console.WriteLine(LightNo)
            If IOE.IsInputChange Then
                If IOE.GetChannel = 0 Then
                    If IOE.IsEdgeRising Then
                        EndTime(LightNo) = Now.AddSeconds(60)
                    Else
                        EndTime(LightNo) = Now.AddSeconds(-60)
                    End If
                ElseIf IOE.GetChannel = 1 Then
                    If IOE.IsEdgeRising Then
                        EndTime(LightNo) = Now.AddSeconds(60)
                    End If
                ElseIf IOE.GetChannel = 2 Then
                    If IOE.IsEdgeRising Then
                        EndTime(LightNo) = Now.AddSeconds(-60)
                    End If
                End If
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Stored unclamped. SendFlag limits the value it sends to 0–7 and uses the hazard value for
    ''' Yellow and Red.
    ''' </summary>
    Public Sub SetBrightness(ByVal Normal As Integer, ByVal Hazard As Integer)
        BrightnessNormal = Normal
        BrightnessHazard = Hazard
    End Sub
    Public Sub SetEnabled(ByVal _Purple As Boolean, ByVal _Green As Boolean, ByVal _Yellow As Boolean, ByVal _Red As Boolean, ByVal _White As Boolean, ByVal _Finish As Boolean, ByVal _Blue As Boolean)
        PurpleCK = _Purple
        GreenCK = _Green
        YellowCK = _Yellow
        RedCK = _Red
        WhiteCK = _White
        FinishCK = _Finish
        BlueCK = _Blue
    End Sub
    ''' <summary>
    ''' Only stores the requested flag text under the lock. This method sends nothing.
    ''' </summary>
    Public Sub SetFlag(ByVal FlagIn As String)
        SyncLock (OrbitsFlagLock)
            OrbitsFlag = FlagIn
        End SyncLock
    End Sub
    ''' <summary>
    ''' Read by SingleCarFlagQueue. Laps is compared there as text against the lap string it
    ''' receives.
    ''' </summary>
    Public Sub SetSingleCar(ByVal Enabled As Boolean, ByVal Laps As Integer)
        SyncLock (OrbitsFlagLock)
            OTLBSingleCar = Enabled
            WhiteFlagLaps = Laps
        End SyncLock
    End Sub
    Public Sub SetLaps(ByVal LapsIn As String)
        SyncLock (OrbitsFlagLock)
            OrbitsLaps = LapsIn
        End SyncLock
    End Sub
    ''' <summary>
    ''' Flag names are six-character padded strings, such as "Green " and "Red   ". An unpadded
    ''' "Green" matches nothing and falls to the default branch, which sends Purple. A disabled flag
    ''' returns without sending. This method queues messages but does not call CommitChanges.
    ''' </summary>
    Private Sub SendAllFlags(ByVal FlagOut As String)
        If X2ThreadRunning Then
            Dim SelectedFlag As Flag = OnboardFeed.Flag.Purple
            If FlagOut = "Purple" Then
                If PurpleCK = False Then Exit Sub
                SelectedFlag = OnboardFeed.Flag.Purple
            ElseIf FlagOut = "Green " Then
                If GreenCK = False Then Exit Sub
                SelectedFlag = OnboardFeed.Flag.Green
            ElseIf FlagOut = "Yellow" Then
                If YellowCK = False Then Exit Sub
                SelectedFlag = OnboardFeed.Flag.Yellow
            ElseIf FlagOut = "Red   " Then
                If RedCK = False Then Exit Sub
                SelectedFlag = OnboardFeed.Flag.Red
            ElseIf FlagOut = "Finish" Then
                If FinishCK = False Then Exit Sub
                SelectedFlag = OnboardFeed.Flag.Finish
            Else
                If PurpleCK = False Then Exit Sub
                SelectedFlag = OnboardFeed.Flag.Purple
            End If
            Try
                Dim Counter As Int32 = 0
                Dim Transponders As Int32 = 0
                For Each Transponder As RfTransponder In _mta.RfTransponderContainer.All
                    ' The ID test is always satisfied because of "Or True", so active status is
                    ' the only filter. Every active transponder receives the flag.
                    If (Transponder.ID = UInt32.MaxValue Or True) And Transponder.GetStatus() = RFTRANSPONDERSTATUS.RFTRANSPONDERSTATUS_ACTIVE Then
                        Call SendFlag(LocalEventData, Transponder, SelectedFlag)
                        Counter += 1
                    End If
                    Transponders += 1
                Next
            Catch ex As Exception
                SendError(ex, EventLogEntryType.Error)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Like SendAllFlags, but it ignores the enable switches, also accepts "White ", and sends
    ''' nothing for an unknown name instead of defaulting to Purple. This method does not call
    ''' CommitChanges.
    ''' </summary>
    Private Sub ForceAllFlags(ByVal FlagOut As String)
        If X2ThreadRunning Then
            Dim SelectedFlag As Flag = OnboardFeed.Flag.Purple
            If FlagOut = "Purple" Then
                SelectedFlag = OnboardFeed.Flag.Purple
            ElseIf FlagOut = "Green " Then
                SelectedFlag = OnboardFeed.Flag.Green
            ElseIf FlagOut = "Yellow" Then
                SelectedFlag = OnboardFeed.Flag.Yellow
            ElseIf FlagOut = "Red   " Then
                SelectedFlag = OnboardFeed.Flag.Red
            ElseIf FlagOut = "Finish" Then
                SelectedFlag = OnboardFeed.Flag.Finish
            ElseIf FlagOut = "White " Then
                SelectedFlag = OnboardFeed.Flag.White
            Else
                Exit Sub
            End If
            Try
                Dim Counter As Int32 = 0
                Dim Transponders As Int32 = 0
                For Each Transponder As RfTransponder In _mta.RfTransponderContainer.All
                    If Transponder.GetStatus() = RFTRANSPONDERSTATUS.RFTRANSPONDERSTATUS_ACTIVE Then
                        Call SendFlag(LocalEventData, Transponder, SelectedFlag)
                        Counter += 1
                    End If
                    Transponders += 1
                Next
            Catch ex As Exception
                SendError(ex, EventLogEntryType.Error)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sends to a single transponder and commits the event data immediately, unlike the two
    ''' broadcast methods.
    ''' </summary>
    Private Sub ForceAFlag(ByVal FlagOut As String, ByVal Trans As RfTransponder)
        If X2ThreadRunning Then
            Dim SelectedFlag As Flag = OnboardFeed.Flag.Purple
            If FlagOut = "Purple" Then
                SelectedFlag = OnboardFeed.Flag.Purple
            ElseIf FlagOut = "Green " Then
                SelectedFlag = OnboardFeed.Flag.Green
            ElseIf FlagOut = "Yellow" Then
                SelectedFlag = OnboardFeed.Flag.Yellow
            ElseIf FlagOut = "Red   " Then
                SelectedFlag = OnboardFeed.Flag.Red
            ElseIf FlagOut = "Finish" Then
                SelectedFlag = OnboardFeed.Flag.Finish
            ElseIf FlagOut = "White " Then
                SelectedFlag = OnboardFeed.Flag.White
            Else
                Exit Sub
            End If
            Try
                SendFlag(LocalEventData, Trans, SelectedFlag)
                LocalEventData.CommitChanges()
            Catch ex As Exception
                SendError(ex, EventLogEntryType.Error)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Builds one OnboardFeedFlag and inserts it into the given event data's CAN message container.
    ''' A Nothing transponder returns an empty string and leaves the sequence number unchanged.
    ''' Yellow and Red use the hazard brightness, and every other flag uses the normal brightness.
    ''' </summary>
    Public Function SendFlag(ByVal eventData As EventData, ByVal transponder As RfTransponder, ByVal flag As Flag) As String
        If transponder IsNot Nothing Then
            Dim onboardFeedFlag As New OnboardFeedFlag()
            Dim Brightness As Integer = BrightnessNormal
            If flag = Flag.Yellow Or flag = Flag.Red Then
                Brightness = BrightnessHazard
            End If
            ' Brightness is clamped to 0–7 before the conversion to Byte. For example, a hazard
            ' setting of 12 is sent as 7 and -3 is sent as 0.
            If Brightness > 7 Then
                Brightness = 7
            End If
            If Brightness < 0 Then
                Brightness = 0
            End If
            onboardFeedFlag.TransponderId = transponder.ID
            onboardFeedFlag.Flag = flag
            onboardFeedFlag.MessageSequenceNumber = _messageSequenceNumber

            If flag = Flag.PracticeSetup Then
                onboardFeedFlag.Personal = 1
            Else
                onboardFeedFlag.Personal = 0
            End If
            onboardFeedFlag.Sector = 0
            onboardFeedFlag.Brightness = CByte(Brightness)
            onboardFeedFlag.Timeout = 20
            ' Wraps the counter to 0 after 7. If it held 7, this message carries 7 and the counter
            ' becomes 0 for the next one.
            _messageSequenceNumber += CByte(1)
            If _messageSequenceNumber = CByte(8) Then _messageSequenceNumber = CByte(0)
            _currentFlag = flag
            Console.WriteLine("Sent {0} flag to {1} (seqnr: {2})", flag, transponder.ID, onboardFeedFlag.MessageSequenceNumber)
            eventData.CANMessageContainer.Insert(onboardFeedFlag)

            Return "Sent " & flag & " flag to " & transponder.ID & " (seqnr: " & onboardFeedFlag.MessageSequenceNumber & ")"
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Compares laps, transponder ID and flag as strings. And binds tighter than Or, so the finish
    ''' test reads ("0" laps with "Green ") or ("9999" laps with "Finish"). For example, with
    ''' WhiteFlagLaps 2, a _Laps of "2" queues the matching active transponder for white. Repeated
    ''' calls append it again, because duplicates are not checked.
    ''' </summary>
    Public Sub SingleCarFlagQueue(ByVal _Laps As String, ByVal Trans As String, ByVal flag As String)
        If OTLBSingleCar And WhiteCK And _Laps = WhiteFlagLaps.ToString Then
            For Each Transponder As RfTransponder In _mta.RfTransponderContainer.All
                If Transponder.GetStatus() = RFTRANSPONDERSTATUS.RFTRANSPONDERSTATUS_ACTIVE And Transponder.ID.ToString = Trans Then
                    WhiteFlagList.Add(Transponder)
                End If
            Next
        ElseIf OTLBSingleCar And FinishCK And (_Laps = "0" And flag = "Green " Or _Laps = "9999" And flag = "Finish") Then
            For Each Transponder As RfTransponder In _mta.RfTransponderContainer.All
                If Transponder.GetStatus() = RFTRANSPONDERSTATUS.RFTRANSPONDERSTATUS_ACTIVE And Transponder.ID.ToString = Trans Then
                    FinishFlagList.Add(Transponder)
                End If
            Next
        End If
    End Sub


#Region "EventProcessing"

    ''' <summary>
    ''' Most handlers below ignore CDP_SIM notifications and forward everything else to their
    ''' subscriber list unchanged.
    ''' </summary>
    Private Sub NotifySystemSetup(ByVal nType As MylapsSDKLibrary.MDP_NOTIFY_TYPE, ByVal systemSetups As List(Of SystemSetup), ByVal subject As Objects.MTA)
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifySystem
                _Action.Invoke(systemSetups)
            Next
        End If
    End Sub
    Private Sub NotifyDevice(ByVal nType As MylapsSDKLibrary.MDP_NOTIFY_TYPE, ByVal device As List(Of Device), ByVal mta As Objects.MTA)
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifyDevice
                _Action.Invoke(device)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other handlers, this one invokes each subscriber once per message, so a batch of
    ''' three messages calls each delegate three times.
    ''' </summary>
    Private Sub NotifyMessageReceived(ByVal notificationType As MDP_NOTIFY_TYPE, ByVal messages As List(Of CANMessage))
        If notificationType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifyMessageReceived
                For Each M As CANMessage In messages
                    _Action.Invoke(M)
                Next
            Next
        End If
    End Sub
    Private Sub NotifyPassingTrigger(ByVal nType As MDP_NOTIFY_TYPE, ByVal passingTriggerList As List(Of PassingTrigger), ByVal subject As EventData)
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifyPassingTrigger
                _Action.Invoke(passingTriggerList)
            Next
        End If
    End Sub

    Private Sub NotifyCANMessage(ByVal nType As MDP_NOTIFY_TYPE, ByVal canMessageList As List(Of CANMessage), ByVal subject As EventData)
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifyCANMessage
                _Action.Invoke(canMessageList)
            Next

        End If
    End Sub
    ''' <summary>
    ''' Speed and GPS info are forwarded only for the CDP notification type, which is narrower than
    ''' the "not CDP_SIM" test used elsewhere.
    ''' </summary>
    Private Sub NotifyRfTransponderSpeedInfo(ByVal nType As MDP_NOTIFY_TYPE, ByVal rfTransponderSpeedInfoList As List(Of RfTransponderSpeedInfo), ByVal eventData As EventData)
        If nType = MDP_NOTIFY_TYPE.CDP Then
            For Each _Action In X2NotifyRfTransponderSpeedInfo
                _Action.Invoke(rfTransponderSpeedInfoList)
            Next
        End If
    End Sub
    Private Sub NotifyRfTransponderGpsInfo(ByVal nType As MDP_NOTIFY_TYPE, ByVal rfTransponderGpsInfoList As List(Of RfTransponderGpsInfo), ByVal eventData As EventData)
        If nType = MDP_NOTIFY_TYPE.CDP Then
            For Each _Action In X2NotifyRfTransponderGpsInfo
                _Action.Invoke(rfTransponderGpsInfoList)
            Next
        End If
    End Sub
    Private Sub NotifyLoopTrigger(ByVal nType As MDP_NOTIFY_TYPE, ByVal loopTrigger As LoopTrigger, ByVal subject As EventData)
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifyLoopTrigger
                _Action.Invoke(loopTrigger)
            Next

        End If
    End Sub
    Private Sub NotifyDriverInfo(ByVal nType As MDP_NOTIFY_TYPE, ByVal driverInfoList As List(Of DriverInfo), ByVal eventData As EventData)
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifyDriverInfo
                _Action.Invoke(driverInfoList)
            Next
        End If
    End Sub
    Private Sub NotifyTransponderStatus(ByVal nType As MDP_NOTIFY_TYPE, ByVal transponderStatus As TransponderStatus, ByVal eventData As EventData)
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifyTransponderStatus
                _Action.Invoke(transponderStatus)
            Next
        End If
    End Sub
    Private Sub NotifyLoop(ByVal nType As MDP_NOTIFY_TYPE, ByVal loopList As List(Of [Loop]), ByVal subject As Objects.MTA)
        If (nType <> MDP_NOTIFY_TYPE.CDP_SIM) Then
            For Each _Action In X2NotifyLoop
                _Action.Invoke(loopList)
            Next

        Else
            Console.WriteLine("NotifyLoop [" & nType & "]")

        End If
    End Sub
    Private Sub NotifyIOTerminal(ByVal nType As MDP_NOTIFY_TYPE, ByVal ioterminalList As List(Of IOTerminal), ByVal MTA As Objects.MTA)
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifyIOTerminal
                _Action.Invoke(ioterminalList)
            Next
        End If
    End Sub
    ''' <summary>
    ''' After subscribers run, each IO event is matched against every light configured for manual
    ''' control on that terminal ID. One event can therefore drive several lights.
    ''' </summary>
    Private Sub NotifyIOEvent(ByVal nType As MDP_NOTIFY_TYPE, ByVal ioEventList As List(Of IOEvent), ByVal eventData As EventData)
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifyIOEvent
                _Action.Invoke(ioEventList)
            Next
            For Each ioe As IOEvent In ioEventList
                For i As Integer = 0 To 3
                    If PitExitManual(i) And (PitExitIO(i) = ioe.IOTerminalID) Then
                        ManualLight(i, ioe)
                    End If
                Next
            Next
        End If
    End Sub
    Private Sub NotifyIOStatus(ByVal nType As MDP_NOTIFY_TYPE, ByVal ioStatus As IOStatus, ByVal eventData As EventData)
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each _Action In X2NotifyIOStatus
                _Action.Invoke(ioStatus)
            Next

        End If
    End Sub

    ''' <summary>
    ''' A mask of &amp;HFF selects all eight outputs. Only the online terminal whose ID matches is
    ''' changed, and other IDs are left untouched.
    ''' </summary>
    Private Sub SendAllOutputs(ByVal mta As Objects.MTA, ByVal ID As Integer, ByVal OutputOn As Boolean)
        Dim AllOutputs As Byte = &HFF
        For Each IOT As IOTerminal In mta.IOTerminalContainer.All
            If IOT.IsOnline = True And IOT.ID = ID Then
                If OutputOn Then
                    mta.IOTerminalContainer.SetIOTerminalOutputState(IOT, AllOutputs, IO_OUTPUT_STATE.High)
                Else
                    mta.IOTerminalContainer.SetIOTerminalOutputState(IOT, AllOutputs, IO_OUTPUT_STATE.Low)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Subscribers receive the batch even for CDP_SIM notifications. Only the timer update is
    ''' skipped for simulated data.
    ''' </summary>
    Private Sub NotifyPassing(ByVal nType As MDP_NOTIFY_TYPE, ByVal passingList As List(Of Passing), ByVal subject As EventData)
        For Each _Action In X2NotifyPassing
            _Action.Invoke(passingList)
        Next
        If nType <> MDP_NOTIFY_TYPE.CDP_SIM Then
            For Each PL In passingList
                SyncLock (PitExitLock)
                    For i As Integer = 0 To 3
                        ' A passing on a light's configured loop restarts that light's timer. For
                        ' example, loop 12 with a delay of 8 at 10:00:00 gives 10:00:08. One
                        ' passing can restart several lights that share a loop.
                        If PL.LoopID = PitExitLoop(i) Then
                            EndTime(i) = Now.AddSeconds(PitExitDelay(i))
                        End If
                    Next
                End SyncLock
            Next
        End If
    End Sub

    Private Sub NotifyConnection(ByVal connected As Boolean, ByVal subject As Objects.MTA)
        For Each _Action In X2NotifyConnection
            _Action.Invoke(connected)
        Next
        If connected Then
            Console.WriteLine("Stream is connected")
        Else
            Console.WriteLine("Stream is disconnected")
        End If
    End Sub
    ''' <summary>
    ''' Maps SDK states to the integer sent to subscribers: 0 while connecting or authenticating, 1
    ''' when authenticated, 2 when lost or reconnecting, 3 when establishing failed or on logoff,
    ''' and 4 when authentication failed. Every failure, loss, reconnect or logoff state calls
    ''' CloseX2, so a later Connect is needed to resume.
    ''' </summary>
    Private Sub NotifyConnectionState(ByVal state As CONNECTIONSTATE, ByVal subject As Objects.MTA)
        Dim ConnectionStateInt As Integer = 0
        Dim Mesg As String = ""
        Select Case state
            Case CONNECTIONSTATE.CONNECTIONSTATE_ESTABLISHING
                Mesg = "Trying to connect to the server"
                ConnectionStateInt = 0
            Case CONNECTIONSTATE.CONNECTIONSTATE_ESTABLISH_FAILED
                Mesg = "The connection failed to establish (end-point)"
                ConnectionStateInt = 3
                Call CloseX2()
            Case CONNECTIONSTATE.CONNECTIONSTATE_ESTABLISHED
                Mesg = "The connection is opened, trying to authenticate the user"
                ConnectionStateInt = 0
            Case CONNECTIONSTATE.CONNECTIONSTATE_AUTHENTICATE_FAILED
                Mesg = "Failed to authenticate the user"
                ConnectionStateInt = 4
                Call CloseX2()
            Case CONNECTIONSTATE.CONNECTIONSTATE_AUTHENTICATED
                Mesg = "The client receives streaming data"
                ConnectionStateInt = 1
            Case CONNECTIONSTATE.CONNECTIONSTATE_LOST
                Mesg = "The client stopped receiving streaming data"
                ConnectionStateInt = 2
                Call CloseX2()
            Case CONNECTIONSTATE.CONNECTIONSTATE_RECONNECTING
                Mesg = "Trying to reconnect to the server"
                ConnectionStateInt = 2
                Call CloseX2()
            Case CONNECTIONSTATE.CONNECTIONSTATE_LOGOFF
                Mesg = "The user explicitly killed the connection"
                ' MsgBox is modal, so this callback waits until the user closes the box.
                ' Subscribers are notified only after that.
                MsgBox(Mesg)
                ConnectionStateInt = 3
                Call CloseX2()
        End Select
        For Each _Action In X2NotifyConnectionState
            _Action.Invoke(ConnectionStateInt)
        Next
        Console.WriteLine(Mesg)
    End Sub

    ''' <summary>
    ''' Stores the requested sport number and always reports True.
    ''' </summary>
    Public Function SetSport(ByVal SportNumber As Byte) As Boolean
        SyncLock SetSportNumberSyncLock
            SetSportNumber = SportNumber
        End SyncLock
        Return True
    End Function

    ''' <summary>
    ''' These overloads have no return type, so they return Object. Each one queues a SetupDevice
    ''' under DeviceUpdateListSyncLock and returns False.
    ''' </summary>
    Public Function DeviceUpdate(ByVal _D As Device, ByVal _L As [Loop], ByVal _I As IOTerminal)
        Dim SD As New SetupDevice(_D, _L, _I)
        SyncLock (DeviceUpdateListSyncLock)
            DeviceUpdateList.Add(SD)
        End SyncLock
        Return False
    End Function
    Public Function DeviceUpdate(ByVal _D As Device, ByVal _L As [Loop])
        Dim SD As New SetupDevice(_D, _L, Nothing)
        SyncLock (DeviceUpdateListSyncLock)
            DeviceUpdateList.Add(SD)
        End SyncLock
        Return False
    End Function
    Public Function DeviceUpdate(ByVal _D As Device, ByVal _I As IOTerminal)
        Dim SD As New SetupDevice(_D, Nothing, _I)
        SyncLock (DeviceUpdateListSyncLock)
            DeviceUpdateList.Add(SD)
        End SyncLock
        Return False
    End Function
    Public Function DeviceUpdate(ByVal _D As Device)
        Dim SD As New SetupDevice(_D, Nothing, Nothing)
        SyncLock (DeviceUpdateListSyncLock)
            DeviceUpdateList.Add(SD)
        End SyncLock
        Return False
    End Function
    ''' <summary>
    ''' The queued entry keeps UInteger.MaxValue as its ID when the caller gives none.
    ''' </summary>
    Public Function IOAdd(ByVal Name As String, ByVal Description As String, Optional ByVal ID As UInt32 = UInteger.MaxValue) As Boolean
        SyncLock (IOListSyncLock)
            Dim _I As New TempIOTerminal
            With _I
                .ID = ID
                .Name = Name
                .Description = Description
            End With
            IOAddList.Add(_I)
        End SyncLock
        Return True
    End Function
    ''' <summary>
    ''' Only the ID is filled in. Name and Description keep their empty defaults.
    ''' </summary>
    Public Function IORemove(ByVal ID As UInt32) As Boolean
        SyncLock (IOListSyncLock)
            Dim _I As New TempIOTerminal
            With _I
                .ID = ID
            End With
            IORemoveList.Add(_I)
        End SyncLock
        Return True
    End Function
    Public Function LoopAdd(ByVal Name As String, ByVal Description As String, Optional ByVal ID As UInt32 = UInteger.MaxValue, Optional ByVal TwoWayID As UInt32 = UInteger.MaxValue) As Boolean
        SyncLock (LoopListSyncLock)
            Dim _I As New TempLoop
            With _I
                .ID = ID
                .Name = Name
                .Description = Description
                .TwoWayID = TwoWayID
            End With
            LoopAddList.Add(_I)
        End SyncLock
        Return True
    End Function
    Public Function LoopRemove(ByVal ID As UInt32) As Boolean
        SyncLock (LoopListSyncLock)
            Dim _I As New TempLoop
            With _I
                .ID = ID
            End With
            LoopRemoveList.Add(_I)
        End SyncLock
        Return True
    End Function
    ''' <summary>
    ''' Copies the SDK container into a new list. An empty result returns Nothing rather than an
    ''' empty list, so callers must test for Nothing. The same holds for GetLoopList and GetIOList.
    ''' All three need _mta to be set.
    ''' </summary>
    Public Function GetDeviceList() As List(Of Device)
        Dim TempList As New List(Of Objects.Device)
        For Each Dev In _mta.DeviceContainer.All
            TempList.Add(Dev)
        Next
        If TempList.Count > 0 Then
            Return TempList
        Else
            Return Nothing
        End If
    End Function
    Public Function GetLoopList() As List(Of [Loop])
        Dim TempList As New List(Of Objects.Loop)
        For Each Lp In _mta.LoopContainer.All
            TempList.Add(Lp)
        Next
        If TempList.Count > 0 Then
            Return TempList
        Else
            Return Nothing
        End If
    End Function
    Public Function GetIOList() As List(Of IOTerminal)
        Dim TempList As New List(Of Objects.IOTerminal)
        For Each IOT In _mta.IOTerminalContainer.All
            TempList.Add(IOT)
        Next
        If TempList.Count > 0 Then
            Return TempList
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Declared without a return type, so it returns Object. Competitors are matched by their main
    ''' or backup transponder ID. The first competitor found wins and returns "First Last". Nothing
    ''' is returned when no competitor matches.
    ''' </summary>
    Public Function GetCompetitorsName(ByVal Tno As UInt32)

        For Each Comp As Competitor In _mta.CompetitorContainer.All
            Dim T1 As Transponder = _mta.TransponderContainer.Find(Comp.MainTransponder)
            Dim T2 As Transponder = _mta.TransponderContainer.Find(Comp.BackupTransponder)
            Dim TString As String = String.Empty
            If T1 IsNot Nothing Then
                TString = " uses main transponder: " & T1.ID & " label: " & T1.Label
            End If
            If T2 IsNot Nothing Then
                TString = TString & " uses backup transponder: " & T2.ID & " label: " & T2.Label
            End If
            ' AndAlso guards each side against a missing transponder. Or still evaluates both
            ' sides, which is safe because each side carries its own guard.
            If (Not (T1 Is Nothing) AndAlso T1.ID = Tno) Or (Not (T2 Is Nothing) AndAlso T2.ID = Tno) Then
                Console.WriteLine("related Competitor info [ID: " & Comp.ID & ", Main Transponder: " & Comp.MainTransponder & ", FirstName: " & Comp.FirstName & ", LastName: " & Comp.LastName & ", Number: " & Comp.Number & "]" & TString)
                Return Comp.FirstName & " " & Comp.LastName
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same search as GetCompetitorsName, but returns the competitor's Number.
    ''' </summary>
    Public Function GetCompetitorsNumber(ByVal Tno As UInt32)

        For Each Comp As Competitor In _mta.CompetitorContainer.All
            Dim T1 As Transponder = _mta.TransponderContainer.Find(Comp.MainTransponder)
            Dim T2 As Transponder = _mta.TransponderContainer.Find(Comp.BackupTransponder)
            Dim TString As String = String.Empty
            If T1 IsNot Nothing Then
                TString = " uses main transponder: " & T1.ID & " label: " & T1.Label
            End If
            If T2 IsNot Nothing Then
                TString = TString & " uses backup transponder: " & T2.ID & " label: " & T2.Label
            End If
            If (Not (T1 Is Nothing) AndAlso T1.ID = Tno) Or (Not (T2 Is Nothing) AndAlso T2.ID = Tno) Then
                Console.WriteLine("related Competitor info [ID: " & Comp.ID & ", Main Transponder: " & Comp.MainTransponder & ", FirstName: " & Comp.FirstName & ", LastName: " & Comp.LastName & ", Number: " & Comp.Number & "]" & TString)
                Return Comp.Number
            End If
        Next
        Return Nothing
    End Function


#End Region
#Region "ErrorHandling"

    ''' <summary>
    ''' Forwards the exception to every error subscriber. When the list is empty, the error is not
    ''' reported anywhere.
    ''' </summary>
    Private Sub SendError(ByVal Ex As Exception, ByVal State As EventLogEntryType)
        For Each _Action In X2LogErrors
            _Action.Invoke(Ex, State)
        Next
    End Sub

#End Region
#Region "Sports"
    ''' <summary>
    ''' Adds ten fixed sport names in a fixed order and selects the first one.
    ''' </summary>
    Public Sub AddSportsToComboBox(ByRef CB As ComboBox)
        Dim Sports() As String = {"Car Racing", "Bike Racing", "Competition Karting", "Rental Karting", "Motorcross", "Stock Car Racing", "Ice Skating", "Inline Skating", "Cycling", "Running"}
        For Each sport As String In Sports
            CB.Items.Add(sport)
        Next
        CB.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Reads the sport from the SDK's current system setup, not from SetSportNumber. A missing
    ''' setup and a failed read both give 0, so callers cannot tell those cases from a sport of 0.
    ''' </summary>
    Public Function GetSport() As Byte
        SyncLock (SetSportNumberSyncLock)
            Try
                If _mta.SystemSetupContainer.CurrentSystemSetup IsNot Nothing Then
                    Return _mta.SystemSetupContainer.CurrentSystemSetup.GetSport
                End If
            Catch ex As Exception
                Return 0
            End Try

        End SyncLock
        Return 0
    End Function

#End Region

End Class
