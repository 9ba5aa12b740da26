' Loads the TruckersMP server list: GetAnswer requests the servers endpoint without parameters,
' deserializes the JSON into ServerAnswer, and each element of response becomes a Server whose
' lowercase fields mirror the reply's keys.
Imports ELROREX.CyroVan.API.Helpers
Imports NLog

Namespace TruckersMP

    Public Class ServerAnswer

        Public [error] As Boolean
        Public response As List(Of Objects.Server)

        Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger

        Public Shared Async Function GetAnswer() As Task(Of ServerAnswer)
            Try
                Dim ans As String = Await Funktionen.HttpClient.GetStringAsync(New Uri("https://api.truckersmp.com/v2/servers")).ConfigureAwait(False)
                ' Passes Nothing as the second argument of FromJSON, as the other TruckersMP
                ' answer classes do.
                Return JSONManagement.FromJSON(Of ServerAnswer)(ans, Nothing)
            Catch ex As Exception
                Log.Error(ex, "Error loading TMP Servers")
            End Try
            ' Reached only after a logged exception, so a network or parse failure surfaces as
            ' Nothing.
            Return Nothing
        End Function

    End Class

End Namespace

Namespace TruckersMP.Objects

    Public Class Server
        Public id As Integer
        Public game As String
        Public ip As String
        Public port As Integer
        Public name As String
        Public shortname As String
        Public idprefix As String
        Public online As Boolean
        Public players As Integer
        Public queue As Integer
        Public maxplayers As Integer
        Public displayorder As Integer
        Public speedlimiter As Integer
        Public collisions As Boolean
        Public carsforplayers As Boolean
        Public policecarsforplayers As Boolean
        Public afkenabled As Boolean
        ''' <summary>
        ''' Bracketed because Event is a Visual Basic keyword; the field name is still event.
        ''' </summary>
        Public [event] As Boolean
        Public specialEvent As Boolean
        Public promods As Boolean
        Public syncdelay As Integer
    End Class
End Namespace
