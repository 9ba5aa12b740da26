' Each method forwards one server order: it passes an OrderEnum value and its arguments to
' DoRequestGeneric or DoRequestListAnswer, awaits that with ConfigureAwait(False) and returns the
' answer unchanged. No state is kept here, so the calls are independent and can be made in any
' order. Color collections are added, modified and deleted by id, cities are listed per country,
' and partnership terms are sent to a spedition.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.ServerCommunication.Answers

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

    ''' <summary>
    ''' Sets the CurrentUser to RealEco Mode
    ''' </summary>
    ''' <returns></returns>
    Public Async Function ChangeToRealEco() As Threading.Tasks.Task(Of GenericAnswer)
        ' ConfigureAwait(False) only keeps this return step off the captured context; the caller's
        ' own Await still resumes as usual.
        Return Await DoRequestGeneric(OrderEnum.ChangeToRealEcoMode).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Adds a color collection
    ''' </summary>
    ''' <returns></returns>
    Public Async Function AddSpedColorCollection() As Threading.Tasks.Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AddSpedColorCollection).ConfigureAwait(False)
    End Function

    Public Async Function ModSpedColorCollection(id As Integer, colorid As Integer, colorhex As String) As Threading.Tasks.Task(Of GenericAnswer)
        ' Shares its order with the overload below, but sends three values: collection id, color
        ' id and hex text.
        Return Await DoRequestGeneric(OrderEnum.ModSpedColorCollection, id, colorid, colorhex).ConfigureAwait(False)
    End Function

    Public Async Function GetCitysByCountry(country As Maps.Country) As Threading.Tasks.Task(Of ListAnswer(Of Maps.City))
        ' Only country.ID is sent, so a Nothing country throws before any request.
        Return Await DoRequestListAnswer(Of Maps.City)(OrderEnum.GetCitiesByCountry, country.ID).ConfigureAwait(False)
    End Function

    Public Async Function ModSpedColorCollection(id As Integer, colorhex1 As String, Optional colorhex2 As String = "#00000000", Optional colorhex3 As String = "#00000000", Optional colorhex4 As String = "#00000000") As Threading.Tasks.Task(Of GenericAnswer)
        ' Unspecified colors default to "#00000000", so id 5 with "#FF0000FF" sends 5, "#FF0000FF"
        ' and three "#00000000".
        Return Await DoRequestGeneric(OrderEnum.ModSpedColorCollection, id, colorhex1, colorhex2, colorhex3, colorhex4).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Sends a partnershipsuggestion to te sped
    ''' </summary>
    ''' <returns></returns>
    Public Async Function SuggestSpeditionPartnership(sped As Spedition, KontorTrailerUsage As Boolean, KontorUserAssignment As Boolean, KontorAcceptInternDeduction As Boolean, AssignTruck As Boolean, AccessMoney As Boolean, ShareConvoyInfo As Boolean, FeePercent As Double, FeeMonthly As Double, KontorKMFee As Double, UseFreeTrucks As Boolean, UseBranches As Boolean) As Task(Of GenericAnswer)
        ' Sends sped.ID first, then the flags and fees in parameter order, so reordering here
        ' changes what the server receives.
        Return Await DoRequestGeneric(OrderEnum.SpeditionPartnershipSuggest, sped.ID, KontorTrailerUsage, KontorUserAssignment, KontorAcceptInternDeduction, AssignTruck, AccessMoney, ShareConvoyInfo, FeePercent, FeeMonthly, KontorKMFee, UseFreeTrucks, UseBranches).ConfigureAwait(False)
    End Function

    Public Async Function DelSpedColorCollection(id As Integer) As Threading.Tasks.Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.DelSpedColorCollection, id).ConfigureAwait(False)
    End Function

End Class
End Namespace
