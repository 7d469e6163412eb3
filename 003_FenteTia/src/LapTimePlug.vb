''' <summary>
''' Picks the faster of two lap times written as hours:minutes:seconds.milliseconds and returns that
''' argument's original string unchanged. Each time is split on ":" and then its third part on ".",
''' giving four integers. These are compared field by field from hours down, and the first field
''' that differs decides. For example, "0:01:30.5" against "0:01:29.900" is settled by seconds (30
''' &gt; 29), so the second string is returned. A full tie returns TimeOne. A missing part or a
''' non-numeric part makes Convert.ToInt32 or the array index throw.
''' </summary>
Public Class LapTimePlug
    Function ReturnFaster(ByVal TimeOne As String, ByVal TimeTwo As String) As String

        Dim HoursOne, HoursTwo As Integer
        Dim MinsOne, MinsTwo As Integer
        Dim SecsOne, SecsTwo As Integer
        Dim MSecsOne, MSecsTwo As Integer
        Dim TimeParts() As String
        Dim MsParts() As String

        TimeParts = Split(TimeOne, ":")

        HoursOne = Convert.ToInt32(TimeParts(0))
        MinsOne = Convert.ToInt32(TimeParts(1))

        MsParts = Split(TimeParts(2), ".")

        SecsOne = Convert.ToInt32(MsParts(0))
        MSecsOne = Convert.ToInt32(MsParts(1))

        TimeParts = Split(TimeTwo, ":")

        HoursTwo = Convert.ToInt32(TimeParts(0))
        MinsTwo = Convert.ToInt32(TimeParts(1))

        MsParts = Split(TimeParts(2), ".")

        SecsTwo = Convert.ToInt32(MsParts(0))
        MSecsTwo = Convert.ToInt32(MsParts(1))

        If HoursOne <> HoursTwo Then Return If(HoursOne < HoursTwo, TimeOne, TimeTwo)
        If MinsOne <> MinsTwo Then Return If(MinsOne < MinsTwo, TimeOne, TimeTwo)
        If SecsOne <> SecsTwo Then Return If(SecsOne < SecsTwo, TimeOne, TimeTwo)

        If MSecsOne <= MSecsTwo Then
            Return TimeOne
        Else
            Return TimeTwo
        End If

    End Function
End Class
