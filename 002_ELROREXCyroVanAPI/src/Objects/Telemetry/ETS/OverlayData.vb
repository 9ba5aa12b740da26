' Overlay payload whose image bytes are stored as a Base64 string, with lowercase JSON names.
Imports Newtonsoft.Json

Namespace Objects.Telemetry.ETS
Public Class OverlayData
    <JsonProperty("enabled")> Public ReadOnly Property Enabled As Boolean = False
    <JsonProperty("x")> Public ReadOnly Property X As Integer = 0
    <JsonProperty("y")> Public ReadOnly Property Y As Integer = 0
    <JsonProperty("image")> Public ReadOnly Property Image As String = ""

    ''' <summary>
    ''' Leaves the defaults in place: disabled, at (0, 0), with an empty image.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal image As Byte())
        _Enabled = True
        _X = x
        _Y = y
        ' A null array throws ArgumentNullException, so no overlay is built without image bytes.
        _Image = Convert.ToBase64String(image)
    End Sub

End Class
End Namespace
