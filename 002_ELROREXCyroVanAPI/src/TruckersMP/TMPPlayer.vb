' Loads one TruckersMP player profile: GetAnswer appends the id to the player endpoint and
' deserializes the JSON reply into PlayerAnswer, whose response holds a Player filled from the
' reply's matching keys.
Imports ELROREX.CyroVan.API.Helpers
Imports NLog

Namespace TruckersMP

    Public Class PlayerAnswer

        Public [error] As Boolean
        Public response As Objects.Player

        Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger

        Public Shared Async Function GetAnswer(id As String) As Task(Of PlayerAnswer)
            Try
                Dim ans As String = Await Funktionen.HttpClient.GetStringAsync(New Uri("https://api.truckersmp.com/v2/player/" & id)).ConfigureAwait(False)
                Return JSONManagement.FromJSON(Of PlayerAnswer)(ans, Nothing)
            Catch ex As Exception
                Log.Error(ex, "Error loading TMP Players")
            End Try
            ' Reached only when the request or parsing threw; the exception is logged, not
            ' rethrown, so callers must test for Nothing.
            Return Nothing
        End Function

    End Class

End Namespace

Namespace TruckersMP.Objects

    Public Class Player
        Public id As Integer
        Public name As String
        Public avatar As String
        Public smallAvatar As String
        Public joinDate As DateTime
        Public steamID64 As Long
        Public steamID As String
        Public groupName As String
        Public groupColor As String
        Public groupID As Integer
        Public banned As Boolean
        ''' <summary>
        ''' Nullable, so a reply without a ban end date still deserializes.
        ''' </summary>
        Public bannedUntil As DateTime?
        Public permissions As Objects.PlayerPermissions
        Public vtc As Objects.VTC
    End Class

End Namespace
