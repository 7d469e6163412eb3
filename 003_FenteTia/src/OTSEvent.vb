''' <summary>
''' Holds new TrackLayout, LoopLayout and RaceRules instances in private fields.
''' </summary>
Public Class OTSEvent
    Dim Track As New TrackLayout
    Dim Loops As New LoopLayout
    Dim Rules As New RaceRules

End Class
