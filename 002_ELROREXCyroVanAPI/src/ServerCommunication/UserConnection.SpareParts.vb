' Client-side wrappers that send branch, spare-part and city orders to the server through the
' inherited request helpers. Each method pairs one OrderEnum value with arguments from its
' parameters, mostly object IDs, and awaits a GenericAnswer or a typed ListAnswer. No state is
' kept here; providers are fetched per SparePart, and an order then names one provider and one
' owned branch.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.API.Objects.Maps

Namespace ServerCommunication
Partial Public Class UserConnection : Inherits AbstractClient

    ''' <summary>
    ''' Executes an Order (only to Branch)
    ''' </summary>
    Public Async Function BranchSetComment(branch As OwnedBranch, comment As String) As Task(Of GenericAnswer)
        ' Only the branch ID and the comment text are sent, so a Nothing branch throws before any
        ' request; ConfigureAwait(False) lets the continuation run off the caller's context.
        Return Await DoRequestGeneric(OrderEnum.BranchSetComment, branch.ID, comment).ConfigureAwait(False)
    End Function

    Public Async Function BranchGetSpareParts() As Task(Of ListAnswer(Of SparePart))
        Return Await DoRequestListAnswer(Of SparePart)(OrderEnum.BranchGetSpareParts).ConfigureAwait(False)
    End Function

    Public Async Function BranchGetSparePartProviders(sparePart As SparePart) As Task(Of ListAnswer(Of SparePartProvider))
        Return Await DoRequestListAnswer(Of SparePartProvider)(OrderEnum.BranchGetSparePartProviders, sparePart.ID).ConfigureAwait(False)
    End Function

    Public Async Function BranchOrderSpareParts(sparePartProvider As SparePartProvider, ownedBranch As OwnedBranch, toncount As Integer, selfdriving As Boolean) As Task(Of GenericAnswer)
        ' Arguments go in this order: provider ID, branch ID, ton count, self-driving flag.
        Return Await DoRequestGeneric(OrderEnum.BranchOrderSpareParts, sparePartProvider.ID, ownedBranch.ID, toncount, selfdriving).ConfigureAwait(False)
    End Function

    Public Async Function BranchExpandTruckParkplace(branch As OwnedBranch) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.BranchExpandTruckParkplace, branch.ID).ConfigureAwait(False)
    End Function

    Public Async Function BranchShrinkTruckParkplace(branch As OwnedBranch) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.BranchShrinkTruckParkplace, branch.ID).ConfigureAwait(False)
    End Function

    Public Async Function GetDefaultCitysByGame(game As GameEnum) As Task(Of ListAnswer(Of City))
        ' The enum value itself is sent, not an ID.
        Return Await DoRequestListAnswer(Of City)(OrderEnum.GetDefaultCitiesByGame, game).ConfigureAwait(False)
    End Function

End Class
End Namespace
