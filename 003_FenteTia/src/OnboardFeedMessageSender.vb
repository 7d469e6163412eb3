' Builds onboard feed lap time, gap and personal messages filled with random values and inserts
' them into an event's CAN message container. It also prints received messages of those three
' kinds to the console. Every outgoing message carries the same transponder id and draws its
' values from one shared Random instance. The help text lists the single-letter commands that
' select each send.
Imports MylapsSDK.OnboardFeed
Imports MylapsSDK.Objects

Class OnboardFeedMessageSender

    ''' <summary>
    ''' Fixed transponder id copied into every message this class builds.
    ''' </summary>
    Dim TransponderId As Integer = 7554280
    ''' <summary>
    ''' A single Random instance is kept for the object's lifetime, so successive sends draw fresh
    ''' values.
    ''' </summary>
    Dim Random As New System.Random

    Public Function SendLapTime(eventData As EventData) As Boolean

        Dim onboardFeedLapTime As New OnboardFeedLapTime
        onboardFeedLapTime.TransponderId = TransponderId
        ' Random.Next excludes its upper bound, so lap and position range from 1 to 19.
        onboardFeedLapTime.CurrentLap = Random.Next(1, 20)
        onboardFeedLapTime.LapTime = GetNewTimeSpan()
        onboardFeedLapTime.CurrentPosition = Random.Next(1, 20)
        ' Yields 0, 1 or 2.
        onboardFeedLapTime.PositionIndicator = Random.Next(0, 3)
        ' Read as microseconds, as PrintOnboardFeedLapTime does: 60,000,000 × 10 ticks =
        ' 600,000,000 ticks = 60 seconds.
        onboardFeedLapTime.RemainingTime = 60 * 1000 * 1000
        onboardFeedLapTime.RemainingUnit = RemainingUnits.TIME
        Console.WriteLine("Sending OnboardFeed LapTime")

        ' The message is queued on the supplied event data; the function reports True without
        ' checking the insert.
        eventData.CANMessageContainer.Insert(onboardFeedLapTime)

        Return True

    End Function

    Private Function GetNewTimeSpan() As System.TimeSpan

        ' Arguments are days, hours, minutes, seconds and milliseconds, with exclusive upper
        ' bounds. The result therefore falls between 1:00.000 and 2:58.998, for example 1 min, 58
        ' s, 998 ms.
        Return New System.TimeSpan(0, 0, Random.Next(1, 3), Random.Next(0, 59), Random.Next(0, 999))

    End Function

    Public Function SendResultGap(eventData As EventData) As Boolean

        Dim onboardFeedGap As New OnboardFeedGap

        onboardFeedGap.TransponderId = TransponderId
        ' Gives 0 or 1 as the sign value.
        onboardFeedGap.DiffSign = Random.Next(0, 2)
        ' Same one-minute constant in microseconds as the lap time's remaining time.
        onboardFeedGap.DiffTime = 60 * 1000 * 1000
        onboardFeedGap.GapBehindLaps = Random.Next(1, 20)
        onboardFeedGap.GapBehindSign = Random.Next(0, 2)
        onboardFeedGap.GapFrontSign = Random.Next(0, 2)
        onboardFeedGap.GapFrontTime = 60 * 1000 * 1000
        onboardFeedGap.NumberBehind = Random.Next(1, 20)
        Console.WriteLine("Sending OnboardFeed Gap")

        eventData.CANMessageContainer.Insert(onboardFeedGap)

        Return True

    End Function

    Public Function SendOnboardFeedPersonal(eventData As EventData) As Boolean

        Dim onboardFeedPersonal As New OnboardFeedPersonal
        onboardFeedPersonal.TransponderId = TransponderId
        ' Both personal differences use the same constant, and each gets an independent random
        ' sign.
        onboardFeedPersonal.DiffPersonalBest = 60 * 1000 * 1000
        onboardFeedPersonal.DiffPersonalBestSign = Random.Next(0, 2)
        onboardFeedPersonal.LastTimeDiff = 60 * 1000 * 1000
        onboardFeedPersonal.LastTimeDiffSign = Random.Next(0, 2)
        Console.WriteLine("Sending OnboardFeed Personal")

        eventData.CANMessageContainer.Insert(onboardFeedPersonal)

        Return True
    End Function


    Public Sub PrintHelp()

        Console.WriteLine("The following commands are available:")
        Console.WriteLine("------------------------------------------------------------------------")
        Console.WriteLine("h: Print this help message")
        Console.WriteLine("t: Send lap time")
        Console.WriteLine("g: Send result gap")
        Console.WriteLine("p: Send result personal")
        Console.WriteLine("x: Exit this program")
        Console.WriteLine("------------------------------------------------------------------------")

    End Sub


    Public Sub PrintOnboardFeedLapTime(onboardFeedLapTime As OnboardFeedLapTime)

        Console.WriteLine("Transponder " & onboardFeedLapTime.TransponderId)
        Console.WriteLine("CurrentLap " & onboardFeedLapTime.CurrentLap)
        Console.WriteLine("LapTime " & onboardFeedLapTime.LapTime.ToString)
        Console.WriteLine("Position " & onboardFeedLapTime.CurrentPosition)
        Console.WriteLine("Position ind " & onboardFeedLapTime.PositionIndicator)
        ' Only the field matching RemainingUnit is printed; any other unit prints nothing.
        If (onboardFeedLapTime.RemainingUnit = RemainingUnits.LAPS) Then
            Console.WriteLine("Remaining laps " & onboardFeedLapTime.RemainingLaps)
        ElseIf (onboardFeedLapTime.RemainingUnit = RemainingUnits.TIME) Then
            ' TimeSpan counts 100 ns ticks, so multiplying microseconds by 10 converts them to
            ' ticks.
            Console.WriteLine("Remaining Time " & New TimeSpan(onboardFeedLapTime.RemainingTime * 10).ToString())
        End If

    End Sub


    Public Sub PrintOnboardFeedGap(onboardFeedResultGap As OnboardFeedGap)

        Console.WriteLine("Transponder " & onboardFeedResultGap.TransponderId)

        Console.WriteLine("Diff:")
        PrintDifforGap(onboardFeedResultGap.DiffSign, onboardFeedResultGap.DiffLaps, onboardFeedResultGap.DiffTime)

        Console.WriteLine("GapBehind:")
        PrintDifforGap(onboardFeedResultGap.GapBehindSign, onboardFeedResultGap.GapBehindLaps, onboardFeedResultGap.GapBehindTime)

        Console.WriteLine("GapToFront:")
        PrintDifforGap(onboardFeedResultGap.GapFrontSign, onboardFeedResultGap.GapFrontLaps, onboardFeedResultGap.GapFrontTime)

        Console.WriteLine("Nr behind " & onboardFeedResultGap.NumberBehind)

    End Sub

    ''' <summary>
    ''' Laps take priority over time, and a field equal to its type's MaxValue is skipped. If both
    ''' are MaxValue, nothing is printed.
    ''' </summary>
    Public Sub PrintDifforGap(DiffGapSign As Sign, Laps As UInt16, Time As Int64)
        If (Laps <> System.UInt16.MaxValue) Then
            Console.WriteLine(vbTab & DiffGapSign)
            Console.WriteLine(vbTab & Laps & " Laps")
        ElseIf (Time <> System.Int64.MaxValue) Then
            Console.WriteLine(vbTab & DiffGapSign)
            ' Time is printed as the raw number, not converted to a TimeSpan.
            Console.WriteLine(vbTab & Time)
        End If
    End Sub

    Public Sub PrintOnboardFeedPersonal(onboardFeedResultPersonal As OnboardFeedPersonal)

        Console.WriteLine("Transponder " & onboardFeedResultPersonal.TransponderId)
        Console.WriteLine("DiffPersonalBest " & onboardFeedResultPersonal.DiffPersonalBest)
        Console.WriteLine("DiffPersonalBest sign " & onboardFeedResultPersonal.DiffPersonalBestSign)
        Console.WriteLine("LastTimeDiff " & onboardFeedResultPersonal.LastTimeDiff)
        Console.WriteLine("LastTimeDiff sign" & onboardFeedResultPersonal.LastTimeDiffSign)

    End Sub

End Class
