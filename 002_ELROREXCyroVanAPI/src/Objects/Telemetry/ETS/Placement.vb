' Position and orientation, with x and z inherited from Vektor, that can give the bearing to
' another point in degrees.
Namespace Objects.Telemetry.ETS
Public Class Placement
    Inherits Vektor

    Public Overloads Function GetAngle(ByVal t As Placement) As Double
        Return GetAngle(t.x, t.z)
    End Function

    Public Overloads Function GetAngle(ByVal locx As Double, ByVal locz As Double) As Double
        ' In degrees; heading is taken as a fraction of a full turn. Example: from (0, 0) with
        ' heading 0 to (1, -1) gives Atan2(1, 1) = 45. The sum is not wrapped into a fixed range.
        Return (Math.Atan2(locx - Me.x, Me.z - locz) * 180 / Math.PI) + (Me.heading * 360)
    End Function

    Public Property heading As Double
    Public Property pitch As Double
    Public Property roll As Double
End Class
End Namespace
