' Stand-in for the X2 SDK's onboard feed messages: the CAN messages that carry a flag, lap time,
' gap or personal result to a car's transponder display.
Imports MylapsSDK.Objects

Namespace OnboardFeed
    Public Enum Flag
        Purple
        Green
        Yellow
        Red
        Finish
        White
        PracticeSetup
    End Enum
    Public Enum FlagBrightness
        Normal
        Hazard
    End Enum
    Public Enum RemainingUnits
        LAPS
        TIME
    End Enum
    Public Enum Sign
        Plus
        Minus
    End Enum

    Public Class OnboardFeedFlag
        Inherits CANMessage
        Public TransponderId As UInt32
        Public Flag As Flag
        Public MessageSequenceNumber As Byte
        Public Personal As Byte
        Public Sector As Byte
        Public Brightness As Byte
        Public Timeout As Byte
    End Class

    ''' <summary>
    ''' Times are in microseconds. A lap or time field left at MaxValue is absent.
    ''' </summary>
    Public Class OnboardFeedLapTime
        Inherits CANMessage
        Public TransponderId As UInt32
        Public CurrentLap As UInt16
        Public LapTime As TimeSpan
        Public CurrentPosition As UInt16
        Public PositionIndicator As Byte
        Public RemainingUnit As RemainingUnits
        Public RemainingLaps As UInt16 = UInt16.MaxValue
        Public RemainingTime As Int64 = Int64.MaxValue
    End Class

    Public Class OnboardFeedGap
        Inherits CANMessage
        Public TransponderId As UInt32
        Public DiffSign As Sign
        Public DiffLaps As UInt16 = UInt16.MaxValue
        Public DiffTime As Int64 = Int64.MaxValue
        Public GapBehindSign As Sign
        Public GapBehindLaps As UInt16 = UInt16.MaxValue
        Public GapBehindTime As Int64 = Int64.MaxValue
        Public GapFrontSign As Sign
        Public GapFrontLaps As UInt16 = UInt16.MaxValue
        Public GapFrontTime As Int64 = Int64.MaxValue
        Public NumberBehind As UInt16
    End Class

    Public Class OnboardFeedPersonal
        Inherits CANMessage
        Public TransponderId As UInt32
        Public DiffPersonalBest As Int64 = Int64.MaxValue
        Public DiffPersonalBestSign As Sign
        Public LastTimeDiff As Int64 = Int64.MaxValue
        Public LastTimeDiffSign As Sign
    End Class
End Namespace
