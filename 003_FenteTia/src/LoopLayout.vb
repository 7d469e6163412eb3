''' <summary>
''' Empty class with no members; OTSEvent keeps one instance in Loops.
''' </summary>
Public Class LoopLayout

End Class
