' Sends user and rank requests to the server as numbered orders through the inherited request
' helpers. Each one wraps the reply in a list or generic answer. Every method builds a positional
' argument array that the server reads by position, so the order and number of entries must stay
' as they are.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

#Region "users"
    Public Async Function GetUserNames(Optional ByVal includingKontorPartners As Boolean = False, Optional ByVal includingTruckPartners As Boolean = False) As Task(Of ListAnswer(Of String))
        ' The first slot is always an empty string, followed by the two partner flags in that
        ' order.
        Return Await DoRequestListAnswer(Of String)(OrderEnum.GetUsers, New Object() {"", includingKontorPartners, includingTruckPartners}).ConfigureAwait(False)
    End Function

    Public Async Function GetApplicants() As Task(Of ListAnswer(Of Application))
        Return Await DoRequestListAnswer(Of Speditions.Application)(OrderEnum.ApplicationGetSped, New Object() {}).ConfigureAwait(False)
    End Function

    Public Async Function GetOwnApplications() As Task(Of ListAnswer(Of Application))
        Return Await DoRequestListAnswer(Of Speditions.Application)(OrderEnum.ApplicationGetOwn, New Object() {}).ConfigureAwait(False)
    End Function

#End Region

#Region "Rank"
    Public Async Function RemRank(rank As Rank) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.RankRem, New Object() {rank.ID}).ConfigureAwait(False)
    End Function
    Public Async Function ChgSRank(rank As Rank) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.ChgSRank, New Object() {rank.ID}).ConfigureAwait(False)
    End Function
    Public Async Function ChgLRank(rank As Rank) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.ChgLRank, New Object() {rank.ID}).ConfigureAwait(False)
    End Function
    Public Async Function ChgIRank(rank As Rank) As Task(Of GenericAnswer)
        ' Unlike the other rank calls, a missing rank is allowed here and sent as ID 0; the others
        ' throw on Nothing when they read rank.ID.
        Return Await DoRequestGeneric(OrderEnum.ChgIRank, New Object() {If(rank Is Nothing, 0, rank.ID)}).ConfigureAwait(False)
    End Function
#End Region
End Class
End Namespace
