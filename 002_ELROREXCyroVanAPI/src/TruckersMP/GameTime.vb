' Fetches the current TruckersMP game clock and exposes it as a DateTime; GetAnswer deserializes
' the JSON reply into this class, whose lowercase fields match the reply's keys.
Imports ELROREX.CyroVan.API.Helpers
Imports NLog

Namespace TruckersMP

    Public Class GameTime

        Public [error] As Boolean
        Public game_time As Long

        Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger

        ReadOnly Property Time() As DateTime
            Get
                ' Counts game_time as minutes from 0001-01-01 00:00, so 1500 gives 0001-01-02
                ' 01:00.
                Return New DateTime(1, 1, 1, 0, 0, 0).AddMinutes(game_time)
            End Get
        End Property

        Public Shared Async Function GetAnswer() As Task(Of GameTime)
            Try
                Dim ans As String = Await Funktionen.HttpClient.GetStringAsync(New Uri("https://api.truckersmp.com/v2/game_time")).ConfigureAwait(False)
                Return JSONManagement.FromJSON(Of GameTime)(ans, Nothing)
            Catch ex As Exception
                Log.Error(ex, "Error loading TMP Gametime")
            End Try
            Return Nothing
        End Function

    End Class

End Namespace
