' Holds a 3D position and measures distance between two positions on the flat x-z plane only.
Namespace Objects.Telemetry.ETS
    Public Class Vektor

        Public Property x As Double
        Public Property y As Double
        Public Property z As Double

        ''' <param name="loc">anderes Vektor</param>
        Public Function DistTo(loc As Vektor) As Double
            ' Passes on only the other vector's x and z, so a height difference never changes the
            ' result.
            Return DistTo(loc.x, loc.z)
        End Function

        ''' <param name="locx">X koordinaten </param>
        ''' <param name="locz">Z koordinaten </param>
        Public Function DistTo(locx As Double, locz As Double) As Double
            ' Plain Pythagorean distance over x and z with y ignored: from (0, 0) to (3, 4) gives
            ' 5.
            Return Math.Sqrt(System.Math.Pow(Math.Abs(locx - x), 2) + System.Math.Pow(Math.Abs(locz - z), 2))
        End Function
    End Class
End Namespace
