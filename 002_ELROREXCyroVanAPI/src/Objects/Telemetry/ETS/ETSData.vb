' Groups one telemetry snapshot: game, truck, trailers, job and events, all as plain settable
' properties.
Namespace Objects.Telemetry.ETS

    Public Class ETSData
        Public Property game As Game
        Public Property truck As Truck
        Public Property trailers As List(Of Trailer)
        Public Property job As Job
        Public Property events As TelemetryEvents

    End Class

End Namespace
