
' Holds the latest event of each of six telemetry event kinds as independent settable properties;
' nothing here links or updates them.
Namespace Objects.Telemetry.ETS
Public Class TelemetryEvents
    Public Property lastJobCancelled As JobCancelledEvent
    Public Property lastJobDelivered As JobDeliveredEvent
    Public Property lastPlayerFined As PlayerFinedEvent
    Public Property lastPlayerTeleported As PlayerTeleportedEvent
    Public Property lastPlayerTollgatePaid As PlayerTollgatePaidEvent
    Public Property lastPlayerUseFerry As PlayerUseFerryEvent
End Class
End Namespace
