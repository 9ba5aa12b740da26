' Abstract base that adds the truck's position to every game event.
Namespace Objects.Telemetry.ETS
Public MustInherit Class GameEventObject
    Inherits EventObject

    Public Property truckPlacement As Placement
End Class
End Namespace
