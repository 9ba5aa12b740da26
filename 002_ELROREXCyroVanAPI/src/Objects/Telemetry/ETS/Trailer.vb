' Plain data holder for one trailer's identity, licence plate, attachment flag, wear, cargo
' damage, hook and placement; it has no methods or validation.
Namespace Objects.Telemetry.ETS
Public Class Trailer
    Public Property id As String
    Public Property cargoAccessoryID As String
    Public Property name As String
    Public Property brandID As String
    Public Property brand As String
    Public Property attached As Boolean
    Public Property chainType As String
    Public Property bodyType As String
    Public Property licensePlate As String
    Public Property licensePlateCountry As String
    Public Property licensePlateCountryID As String
    Public Property wheelCount As Integer
    ''' <summary>
    ''' The wear and damage values are stored as raw Doubles, and no range is enforced here.
    ''' </summary>
    Public Property wearBody As Double
    Public Property wearChassis As Double
    Public Property wearWheels As Double
    Public Property cargoDamage As Double
    Public Property hook As Vektor
    Public Property placement As Placement
End Class
End Namespace
