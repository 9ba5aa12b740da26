' Teleport event with the old and new placements and the distance between them.
Namespace Objects.Telemetry.ETS
Public Class PlayerTeleportedEvent
    Inherits EventObject

    Public Property distance As Double
    Public Property oldPlacement As Placement
    Public Property newPlacement As Placement
End Class
End Namespace
