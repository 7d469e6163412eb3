' Stand-in for GMap.NET's PointLatLng (no package of that name is served): the one structure
' X2Connection returns for its home position.
Namespace Global.GMap.NET
    Public Structure PointLatLng
        Public Lat As Double
        Public Lng As Double
        Public Sub New(ByVal Lat As Double, ByVal Lng As Double)
            Me.Lat = Lat
            Me.Lng = Lng
        End Sub
    End Structure
End Namespace
