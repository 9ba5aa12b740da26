' Abstract base for telemetry events, giving each event a guid and a timestamp converted through
' UTCDateConverter.
Imports ELROREX.CyroVan.API.Helpers
Imports Newtonsoft.Json

Namespace Objects.Telemetry.ETS

    Public MustInherit Class EventObject

        Public Property guid As String
        <Newtonsoft.Json.JsonConverter(GetType(UTCDateConverter))>
        Public Property timestamp As DateTime

    End Class

End Namespace
