' Plain data model for one game telemetry snapshot, read and written through Newtonsoft.Json. It
' holds connection and install details, telemetry plugin versions, pause and multiplayer flags,
' in-game clock values, profile and file lists, and render and overlay state. It has no behaviour
' of its own, so every value is whatever the serializer or the caller set.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Helpers
Imports Newtonsoft.Json

Namespace Objects.Telemetry.ETS
Public Class Game

    ''' <summary>
    ''' A compile-time constant that belongs to the type, not to any instance, so it is never read
    ''' from or written to JSON.
    ''' </summary>
    Public Const LatestVersion As String = "rev21"

    Public Property connected As Boolean
    Public Property gameName As String
    Public Property gameID As String
    Public Property gameVersion As String
    Public Property gamePath As String

    Public Property telemetryOperatingSystem As TelemetryOperatingSystem
    Public Property telemetryVersion As Integer
    Public Property telemetryPluginVersion As String

    Public Property paused As Boolean
    Public Property tmpMultiplayer As Boolean
    ''' <summary>
    ''' Date and TimeSpan fields go through the custom UTC converters instead of the serializer's
    ''' default date handling.
    ''' </summary>
    <JsonConverter(GetType(UTCDateConverter))>
    Public Property gameTime As Date
    Public Property scale As Double
    <JsonConverter(GetType(UTCTimeSpanConverter))>
    Public Property nextRestStopTime As TimeSpan

    Public Property scsMultiplayer As Boolean
    <JsonConverter(GetType(UTCTimeSpanConverter))>
    Public Property scsMultiplayerTimeOffset As TimeSpan
    Public Property documentsPath As String
    Public Property lastProfile As String
    Public Property profiles As List(Of String)
    Public Property openScsFiles As List(Of String)

    Public Property dataAvailable As Boolean
    Public Property renderer As String
    Public Property renderWidth As UInteger
    Public Property renderHeight As UInteger
    Public Property overlayState As TelemetryOverlayState
End Class
End Namespace
