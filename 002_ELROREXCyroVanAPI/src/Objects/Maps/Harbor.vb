' Represents a named harbor at an X/Z position and offers the same distance, proximity and angle
' calculations as GasStation, but only from a telemetry Placement.
Namespace Objects.Maps

    Public Class Harbor
        Public ReadOnly Property ID As Integer

        Public ReadOnly Property X As Double
        Public ReadOnly Property Z As Double
        Public ReadOnly Property Name As String

        Friend Sub New(id As Integer, X As Double, Z As Double, name As String)
            _ID = id
            _X = X
            _Z = Z
            _Name = name
        End Sub

        Public Sub New()

        End Sub

        Public Function Near(ByVal loc As Telemetry.ETS.Placement) As Boolean
            ' True only when the distance is strictly below 500; a placement exactly 500 away does
            ' not count.
            Return DistanceTo(loc) < 500
        End Function
        Public Function DistanceTo(ByVal loc As Telemetry.ETS.Placement) As Double
            ' Euclidean distance in the X/Z plane; height plays no part.
            Return Math.Sqrt(Math.Pow(Math.Abs(loc.x - Me.X), 2) + Math.Pow(Math.Abs(loc.z - Me.Z), 2))
        End Function
        ''' <summary>
        ''' Falls das Target auf der Z-Achse steht, ist der Winkel 0 Grad
        ''' </summary>
        ''' <param name="t"></param>
        ''' <returns></returns>
        Public Function GetAngle(t As Telemetry.ETS.Placement) As Double

            ' The bearing in degrees plus heading×360, not normalised, so the result can fall
            ' outside 0–360.
            Return ((Math.Atan2((Me.X - t.x), (t.z - Me.Z)) * 180 / Math.PI) + (t.heading * 360))
        End Function
    End Class

End Namespace
