' More Kontor wrappers for job parts, maps and the branch limit. Paying for an empty part reuses
' the KontorAssignPart order with the literal 3, and unlike the other KontorAssignPart forms it
' returns the JobPart. The remaining calls are direct order-and-ID requests.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Kontor
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits AbstractClient
#Region "4.09 Kontor"
        Public Async Function KontorPayForEmptyPart(jp As JobPart) As Task(Of Answer(Of JobPart))
            ' Only jp.ID and the literal 3 are sent, with no expiration date, unlike forms 0 to 2.
            Return Await DoRequestAnswer(Of JobPart)(OrderEnum.KontorAssignPart, jp.ID, 3).ConfigureAwait(False)
        End Function
        Public Async Function KontorGetSpedParts(game As GameEnum, showFinished As Boolean) As Task(Of ListAnswer(Of JobPart))
            Return Await DoRequestListAnswer(Of JobPart)(OrderEnum.KontorGetSpedParts, game, showFinished).ConfigureAwait(False)
        End Function
        Public Async Function KontorGetTrailerParts(trailer As ELROREX.CyroVan.API.Objects.Kontor.Trailer, showFinished As Boolean) As Task(Of ListAnswer(Of JobPart))
            ' Parts are selected by trailer.ID, so a Nothing trailer throws
            ' NullReferenceException.
            Return Await DoRequestListAnswer(Of JobPart)(OrderEnum.KontorGetTrailerParts, trailer.ID, showFinished).ConfigureAwait(False)
        End Function
        Public Async Function KontorDeletePart(jp As JobPart) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.KontorDeletePart, jp.ID).ConfigureAwait(False)
        End Function
        Public Async Function KontorResetPart(jp As JobPart) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.KontorResetPart, jp.ID).ConfigureAwait(False)
        End Function
        Public Async Function KontorGetMaps(game As GameEnum) As Task(Of ListAnswer(Of Tuple(Of Map, List(Of CompanyCity))))
            ' Each entry pairs one Map with its list of CompanyCity records as returned.
            Return Await DoRequestListAnswer(Of Tuple(Of Map, List(Of CompanyCity)))(OrderEnum.KontorGetMaps, game).ConfigureAwait(False)
        End Function
        Public Async Function KontorGetMaxBranch() As Task(Of Answer(Of Integer))
            ' Pairs with KontorExtendMaxBranch in the trailer wrappers, which sends its order with
            ' no arguments.
            Return Await DoRequestAnswer(Of Integer)(OrderEnum.KontorGetMaxBranch).ConfigureAwait(False)
        End Function


#End Region
    End Class
End Namespace
