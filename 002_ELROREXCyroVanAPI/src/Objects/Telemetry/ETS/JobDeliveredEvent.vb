' Job delivery event with revenue, experience, cargo damage, distance, time taken and assist
' flags.
Namespace Objects.Telemetry.ETS
Public Class JobDeliveredEvent
    Inherits GameEventObject

    Public Property revenue As Long
    Public Property earnedXP As Integer
    Public Property cargoDamage As Double
    Public Property distanceKM As Double
    Public Property deliveryTime As Long
    Public Property autoParkUsed As Boolean
    Public Property autoLoadUsed As Boolean
End Class
End Namespace
