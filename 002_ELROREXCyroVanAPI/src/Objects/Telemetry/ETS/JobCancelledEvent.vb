' Event raised when a job is cancelled, carrying its penalty.
Namespace Objects.Telemetry.ETS
Public Class JobCancelledEvent
    Inherits GameEventObject

    Public Property cancelPenalty As Long

End Class
End Namespace
