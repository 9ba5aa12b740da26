' Collects calls for city lists, driver statistics over a date range, bonus rules, and own or
' admin announcements. Each method forwards its values positionally to the shared request helpers
' and returns the awaited answer unchanged.
Imports System.Net.Http.Headers
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Enums.OrderEnum
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits AbstractClient

        Public Async Function GetAllCitys(Optional ByVal onlyOnMap As Boolean = False) As Task(Of ListAnswer(Of Objects.Maps.City))
            ' onlyOnMap defaults to False, so a call without arguments still sends the flag, as
            ' False.
            Return Await DoRequestListAnswer(Of Objects.Maps.City)(OrderEnum.GetAllCities, onlyOnMap).ConfigureAwait(False)
        End Function

        Public Async Function GetUserStat(ByVal start As DateTime, ByVal ende As DateTime) As Task(Of ListAnswer(Of Objects.Users.UserStatUser))
            ' start and ende are sent as given. Nothing here checks that start comes before ende.
            Return Await DoRequestListAnswer(Of Objects.Users.UserStatUser)(OrderEnum.GetDriverStat, start, ende).ConfigureAwait(False)
        End Function

        Public Async Function GetBoniData() As Task(Of ListAnswer(Of BoniType))
            Return Await DoRequestListAnswer(Of BoniType)(OrderEnum.GetBoniData).ConfigureAwait(False)
        End Function

        Public Async Function AddBoni(ByVal minValue As Integer, ByVal maxValue As Integer, ByVal onlyWithoutDamage As Boolean, ByVal onlyKontor As Boolean, ByVal type As BoniTypeType, ByVal bonus As Integer) As Task(Of GenericAnswer)
            ' bonus is moved ahead of onlyKontor and type. The sent order is minValue, maxValue,
            ' onlyWithoutDamage, bonus, onlyKontor, type.
            Return Await DoRequestGeneric(OrderEnum.AddBoniType, minValue, maxValue, onlyWithoutDamage, bonus, onlyKontor, type).ConfigureAwait(False)
        End Function

        Public Async Function RemBoni(ByVal id As Integer) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.DelBoniType, id).ConfigureAwait(False)
        End Function

        Public Async Function Admin_addAnnounce(ByVal title As String, ByVal text As String, ByVal needConfirm As Boolean, ByVal show As Boolean, ByVal save As Boolean, ByVal telegram As Boolean, ByVal validFrom As DateTime, ByVal validTill As DateTime) As Task(Of GenericAnswer)
            ' Uses the same argument order as AnnouncementAddSped, with text first and title
            ' sixth, but a separate admin order code.
            Return Await DoRequestGeneric(OrderEnum.AdminAddAnnouncement, text, show, save, needConfirm, telegram, title, validFrom, validTill).ConfigureAwait(False)
        End Function

        Public Async Function AnnouncementGetOwn() As Task(Of ListAnswer(Of Objects.Live.Announcement))
            Return Await DoRequestListAnswer(Of Objects.Live.Announcement)(OrderEnum.AnnouncementGetOwn).ConfigureAwait(False)
        End Function

    End Class
End Namespace
