' Looks up location and network details for an IP address from the ip-api.com JSON service and
' exposes them as read-only properties. The Friend constructor spaces all lookups apart through a
' shared timestamp and blocks on the HTTP call. It copies the fields only when the response
' reports success. Otherwise, like the public parameterless constructor, it leaves every property
' at its empty, zero or False default.
Imports ELROREX.CyroVan.API.Helpers
Imports System.Net.Http
Namespace Objects.Live
    Public Class IPLocation

        ''' <summary>
        ''' One HttpClient shared by all instances and reused across lookups instead of one being
        ''' created per request.
        ''' </summary>
        Private Shared ReadOnly HttpClient As New HttpClient
        ''' <summary>
        ''' The earliest time the next lookup may start. Because it is Shared, the spacing applies
        ''' to every IPLocation constructed in the process, not per instance.
        ''' </summary>
        Private Shared nextRequest As Date = DateTime.Now

        Public ReadOnly Property Continent As String = ""
        Public ReadOnly Property ContinentCode As String = ""
        Public ReadOnly Property Country As String = ""
        Public ReadOnly Property CountryCode As String = ""
        Public ReadOnly Property Region As String = ""
        Public ReadOnly Property RegionName As String = ""
        Public ReadOnly Property City As String = ""
        Public ReadOnly Property District As String = ""
        Public ReadOnly Property ZIPCode As String = ""
        Public ReadOnly Property Latitude As Double = 0
        Public ReadOnly Property Longitude As Double = 0
        Public ReadOnly Property Timezone As String = ""
        Public ReadOnly Property Offset As Integer = 0
        Public ReadOnly Property Currency As String = ""
        Public ReadOnly Property ISP As String = ""
        Public ReadOnly Property Organization As String = ""
        Public ReadOnly Property [AS] As String = ""
        Public ReadOnly Property ASName As String = ""

        Public ReadOnly Property IP As String = ""
        Public ReadOnly Property Mobile As Boolean = False
        Public ReadOnly Property Proxy As Boolean = False
        Public ReadOnly Property Hosting As Boolean = False

        Friend Sub New(ByVal IP As String)

            ' Polls every 200 ms until the previous lookup's slot has passed, then reserves the
            ' next slot 3 seconds ahead. Three lookups made back to back therefore start at about
            ' 0 s, 3 s and 6 s. The wait blocks the calling thread.
            Do While DateTime.Now <= nextRequest
                Threading.Thread.Sleep(200)
            Loop
            nextRequest = DateTime.Now.AddSeconds(3)

            ' .Result blocks until the response arrives. A failed request surfaces here as an
            ' exception rather than as a non-success status.
            Dim Response = (New JSONKeyValue((HttpClient.GetStringAsync($"http://ip-api.com/json/{IP}").Result)))

            If Response.GetValue(Of String)("status") = "success" Then

                _Continent = Response.GetValue(Of String)("continent")
                _ContinentCode = Response.GetValue(Of String)("continentCode")
                _Country = Response.GetValue(Of String)("country")
                _CountryCode = Response.GetValue(Of String)("countryCode")
                _Region = Response.GetValue(Of String)("region")
                _RegionName = Response.GetValue(Of String)("regionName")
                _City = Response.GetValue(Of String)("city")
                _District = Response.GetValue(Of String)("district")
                _ZIPCode = Response.GetValue(Of String)("zip")
                _Latitude = Response.GetValue(Of Double)("lat")
                _Longitude = Response.GetValue(Of Double)("lon")
                _Timezone = Response.GetValue(Of String)("timezone")
                _Offset = Response.GetValue(Of Integer)("offset")
                _Currency = Response.GetValue(Of String)("currency")
                _ISP = Response.GetValue(Of String)("isp")
                _Organization = Response.GetValue(Of String)("org")
                _AS = Response.GetValue(Of String)("as")
                _ASName = Response.GetValue(Of String)("asname")
                _Mobile = Response.GetValue(Of Boolean)("mobile")
                _Proxy = Response.GetValue(Of Boolean)("proxy")
                _Hosting = Response.GetValue(Of Boolean)("hosting")
                ' IP is filled from the query field that the service echoes back, not from the
                ' constructor argument, so it stays "" when the lookup does not succeed.
                _IP = Response.GetValue(Of String)("query")

            End If
        End Sub

        Public Sub New()
        End Sub
    End Class
End Namespace
