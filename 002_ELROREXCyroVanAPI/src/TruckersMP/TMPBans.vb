' Loads the TruckersMP ban list for one player id: GetAnswer appends the id to the bans endpoint,
' deserializes the reply into BanAnswer, and each list entry becomes a Ban.
Imports ELROREX.CyroVan.API.Helpers
Imports NLog

Namespace TruckersMP
    Public Class BanAnswer

        Public [error] As Boolean
        Public response As List(Of Objects.Ban)

        Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger

        Public Shared Async Function GetAnswer(id As String) As Task(Of BanAnswer)
            Try
                Dim ans As String = Await Funktionen.HttpClient.GetStringAsync(New Uri("https://api.truckersmp.com/v2/bans/" & id)).ConfigureAwait(False)
                Return JSONManagement.FromJSON(Of BanAnswer)(ans, Nothing)
            Catch ex As Exception
                Log.Error(ex, "Error loading TMP Bans")
            End Try
            ' Reached only after a logged exception, so callers get Nothing rather than an
            ' exception.
            Return Nothing
        End Function

    End Class
End Namespace

Namespace TruckersMP.Objects
    Public Class Ban

        ''' <summary>
        ''' Nullable, so a ban without an expiration deserializes as Nothing.
        ''' </summary>
        Public expiration As DateTime?
        Public timeAdded As DateTime
        Public active As Boolean
        Public reason As String
        Public adminName As String
        Public adminID As Integer

    End Class
End Namespace
