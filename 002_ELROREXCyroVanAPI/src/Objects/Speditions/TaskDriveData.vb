' Holds one telemetry sample of a drive: time, speed, speed limit, cruise-control setting, X/Z map
' position, server string and an optional odometer. It also measures the flat distance from that
' sample to another map point.
Imports ELROREX.CyroVan.API.Objects.Maps

Namespace Objects.Speditions

Public Class TaskDriveData

#Region "Public Properties"

    Public ReadOnly Property ID As Long
    Public ReadOnly Property Timestamp As DateTime
    Public ReadOnly Property Velocity As Short
    Public ReadOnly Property SpeedLimit As Short
    Public ReadOnly Property CruiseControl As Short
    Public ReadOnly Property X_Coord As Double
    Public ReadOnly Property Z_Coord As Double
    Public ReadOnly Property MPServer As String
    Public ReadOnly Property Odometer As Double?

#End Region

#Region "Constructors"

    Public Sub New(ID As Long, Timestamp As DateTime, Velocity As Short, SpeedLimit As Short, CruiseControl As Short, X_Coord As Double, Z_Coord As Double, MPServer As String, odometer As Double?)
        Me._ID = ID
        Me._Timestamp = Timestamp
        Me._Velocity = Velocity
        Me._SpeedLimit = SpeedLimit
        Me._CruiseControl = CruiseControl
        Me._X_Coord = X_Coord
        Me._Z_Coord = Z_Coord
        Me._MPServer = MPServer
        Me._Odometer = odometer
    End Sub

    Public Sub New()
    End Sub

#End Region

#Region "Functions"

    Public Function Near(LX As Double, LZ As Double) As Boolean
        ' Strict 500-unit radius on the X/Z plane: a point exactly 500 away counts as not near.
        Return Me.DistanceTo(LX, LZ) < 500
    End Function

    Public Function DistanceTo(LX As Double, LZ As Double) As Double
        ' Euclidean distance ignoring height; from (0,0) to (300,400) it is 500.
        Return Math.Sqrt(Math.Pow(Math.Abs(LX - Me.X_Coord), 2) + Math.Pow(Math.Abs(LZ - Me.Z_Coord), 2))
    End Function

#End Region

End Class
End Namespace
