' Delivery job details: income, deadline, source and destination as ID and name pairs, and the
' carried cargo, deserialized by Newtonsoft.Json.
Imports ELROREX.CyroVan.API.Helpers
Imports Newtonsoft.Json

Namespace Objects.Telemetry.ETS
Public Class Job
    Public Property income As Integer
    ''' <summary>
    ''' Deadline and remaining time use the custom UTC converters.
    ''' </summary>
    <JsonConverter(GetType(UTCDateConverter))>
    Public Property deadlineTime As Date
    <JsonConverter(GetType(UTCTimeSpanConverter))>
    Public Property remainingTime As TimeSpan

    Public Property sourceCityID As String
    Public Property sourceCity As String
    Public Property sourceCompanyID As String
    Public Property sourceCompany As String

    Public Property destinationCityID As String
    Public Property destinationCity As String
    Public Property destinationCompanyID As String
    Public Property destinationCompany As String

    Public Property cargo As Cargo
End Class
End Namespace
