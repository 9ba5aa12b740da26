' Tollgate event holding the amount paid.
Namespace Objects.Telemetry.ETS
Public Class PlayerTollgatePaidEvent
    Inherits GameEventObject

    Public Property payAmount As Long
End Class
End Namespace
