' Represents a reported fuel price at an X/Z position, along with the reporting user and the time
' it was reported. DistanceTo and Near measure flat distance in the X/Z plane, either from a
' telemetry Placement or from raw coordinates. GetAngle gives a bearing combined with the
' placement's heading.
Namespace Objects.Maps

    Public Class GasStation


        Public ReadOnly Property ID As Integer
        Public ReadOnly Property LiterPrize As Double
        Public ReadOnly Property LastReported As Date
        Public ReadOnly Property Currency As String
        Public ReadOnly Property X As Double
        Public ReadOnly Property Z As Double
        Public ReadOnly Property ReportedBy As Users.User

        Public Function Near(loc As Telemetry.ETS.Placement) As Boolean
            ' Uses a strict comparison, so exactly 500 units away is not near.
            Return DistanceTo(loc) < 500
        End Function
        Public Function DistanceTo(loc As Telemetry.ETS.Placement) As Double
            Return DistanceTo(loc.x, loc.z)
        End Function

        Public Function Near(x As Double, z As Double) As Boolean
            Return DistanceTo(x, z) < 500
        End Function
        Public Function DistanceTo(x As Double, z As Double) As Double
            ' Flat Euclidean distance that ignores height. For a station at (0,0) and a position
            ' at (300,400), the result is 500.
            Return Math.Sqrt(Math.Pow(Math.Abs(x - Me.X), 2) + Math.Pow(Math.Abs(z - Me.Z), 2))
        End Function

        ''' <summary>
        ''' Falls das Target auf der Z-Achse steht, ist der Winkel 0 Grad
        ''' </summary>
        ''' <param name="t"></param>
        ''' <returns></returns>
        Public Function GetAngle(t As Telemetry.ETS.Placement) As Double

            ' Atan2 yields degrees from -180 to 180, and heading×360 is then added without
            ' wrapping. For a station 10 units further along X at equal Z, Atan2(10,0) gives 90,
            ' and a heading of 0.25 raises that to 180.
            Return ((Math.Atan2((Me.X - t.x), (t.z - Me.Z)) * 180 / Math.PI) + (t.heading * 360))
        End Function

        Friend Sub New()

        End Sub
        Friend Sub New(id As Integer, literprize As Double, lastreported As Date, currency As String, X As Double, Z As Double, ReportedBy As Users.User)
            _ID = id
            _LiterPrize = literprize
            _LastReported = lastreported
            _Currency = currency
            _X = X
            _Z = Z
            _ReportedBy = ReportedBy
        End Sub
    End Class
End Namespace
