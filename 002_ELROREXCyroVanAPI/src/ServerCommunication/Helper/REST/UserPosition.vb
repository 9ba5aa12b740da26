' Carries one user's position on the X/Z plane and speed, set only through the constructor;
' compiled only without _SERVER.
#If Not _SERVER Then
Imports UnitsNet

Namespace ServerCommunication.Helper.REST
    Public Class UserPosition
        Public Sub New()
        End Sub
        Public Sub New(user As String, x As Double, z As Double, Velocity As Double)
            _User = user
            _X = x
            _Z = z
            _VelocityKMH = Velocity
        End Sub
        Public ReadOnly Property User As String
        Public ReadOnly Property X As Double
        Public ReadOnly Property Z As Double
        Public ReadOnly Property VelocityKMH As Double
        ''' <summary>
        ''' Derived on each read through UnitsNet, e.g. 100 km/h gives about 62.14 mph.
        ''' </summary>
        Public ReadOnly Property VelocityMPH As Double
            Get
                Return Speed.FromKilometersPerHour(VelocityKMH).MilesPerHour
            End Get
        End Property

    End Class
End Namespace
#End If
