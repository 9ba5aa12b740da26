' Holds a player's achievement state as counters and flags, and builds an instance from JSON text
' through the shared JSON helper. Every property carries JsonIgnore, so Newtonsoft serialization
' neither reads nor writes any of them. A new instance starts with Valid False, every counter at 0
' and every flag False.
Imports ELROREX.CyroVan.API.Helpers
Imports Newtonsoft.Json

Namespace Objects.Users
    ''' <summary>
    ''' Represents the achievements of a player
    ''' </summary>
    Public Class Achievements

        ''' <summary>
        ''' Dirty Hack to identify, if Achievements have already been loaded
        ''' </summary>
        <JsonIgnore>
        Public Property Valid As Boolean = False

        ''' <summary>
        ''' The Integer properties below start at 0 and the Boolean ones at False until code sets
        ''' them. Like Valid, each carries JsonIgnore, so none of them round-trips through
        ''' Newtonsoft JSON.
        ''' </summary>
        <JsonIgnore>
        Public Property TaskCount As Integer
        <JsonIgnore>
        Public Property KMCount As Integer
        <JsonIgnore>
        Public Property FerryCount As Integer
        <JsonIgnore>
        Public Property SpedTargetAchieved As Boolean
        <JsonIgnore>
        Public Property AvgVelBelow20 As Boolean
        <JsonIgnore>
        Public Property Task100KMVelBelow30 As Boolean
        <JsonIgnore>
        Public Property TasksFromToAllCitys As Boolean
        <JsonIgnore>
        Public Property KontorPlanned As Boolean
        <JsonIgnore>
        Public Property KontorDrivenOtherCompany As Boolean
        <JsonIgnore>
        Public Property KontorDrivenSpecialSkin As Boolean
        <JsonIgnore>
        Public Property KontorDrivenMultiplayer As Boolean
        <JsonIgnore>
        Public Property KontorTaskCount As Integer
        <JsonIgnore>
        Public Property TaskCountOver60T As Integer
        <JsonIgnore>
        Public Property DCUsedEU2 As Boolean
        <JsonIgnore>
        Public Property TelegramConnected As Boolean
        <JsonIgnore>
        Public Property StardateActivated As Boolean
        <JsonIgnore>
        Public Property AllHarborsUsed As Boolean
        <JsonIgnore>
        Public Property AllStandardHarborsUsed As Boolean
        <JsonIgnore>
        Public Property ServerErrorCaused As Boolean
        <JsonIgnore>
        Public Property WashingMachineBought As Boolean
        <JsonIgnore>
        Public Property OMSIused As Boolean
        <JsonIgnore>
        Public Property STSused As Boolean
        <JsonIgnore>
        Public Property STSover1000Delay As Boolean
        <JsonIgnore>
        Public Property STSover1000Earliness As Boolean
        <JsonIgnore>
        Public Property STSTrainOver100MinOwnDelay As Boolean
        <JsonIgnore>
        Public Property CondomsDriven As Boolean
        <JsonIgnore>
        Public Property IslandTunnelDriven As Boolean
        <JsonIgnore>
        Public Property RickRolled As Boolean

        ''' <summary>
        ''' Blank input is handled here, so the helper is called only with non-empty text.
        ''' </summary>
        Public Shared Function FromJSON(json As String) As Achievements
            ' VB's string = treats Nothing as equal to "", so both a null and an empty argument
            ' return a fresh instance with Valid still False.
            If json = "" Then Return New Achievements
            Return JSONManagement.FromJSON(Of Achievements)(json, Nothing)
        End Function
    End Class
End Namespace
