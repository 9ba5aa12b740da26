' Ferry event holding the amount paid and the source and target names and IDs.
Namespace Objects.Telemetry.ETS
Public Class PlayerUseFerryEvent
    Inherits GameEventObject

    Public Property payAmount As Long
    Public Property sourceName As String
    Public Property targetName As String
    Public Property sourceID As String
    Public Property targetID As String
End Class
End Namespace
