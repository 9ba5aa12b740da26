' Adds more request wrappers to UserConnection: a code handoff, inventory listing and trading, and
' reads of the user's API keys and fairness standing. Every call maps to one OrderEnum request
' through the inherited DoRequest helpers and returns the server's answer unchanged.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.Protocol

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient

#Region "User Order functions"

    Public Async Function ConnectToAlexa(code As String) As Task(Of GenericAnswer)
        ' The server's Boolean answer is returned as a GenericAnswer. This compiles only because
        ' Answer(Of Boolean) converts to that type, and callers receive it typed only as
        ' GenericAnswer.
        Return Await DoRequestAnswer(Of Boolean)(OrderEnum.AlexaHandleCode, code).ConfigureAwait(False)
    End Function

#End Region


#Region "inventory"

    Public Async Function GetInventoryObjects() As Task(Of ListAnswer(Of InventoryObject))
        Return Await DoRequestListAnswer(Of InventoryObject)(OrderEnum.GetInventoryObjects).ConfigureAwait(False)
    End Function

    Public Async Function GetOwnInventory() As Task(Of ListAnswer(Of Tuple(Of InventoryObject, Integer)))
        ' Each entry pairs an InventoryObject with an Integer, in the form the server delivers
        ' them.
        Return Await DoRequestListAnswer(Of Tuple(Of InventoryObject, Integer))(OrderEnum.GetOwnInventory).ConfigureAwait(False)
    End Function

    Public Async Function BuyObject(obj As InventoryObject) As Task(Of GenericAnswer)
        ' Unlike most wrappers, the whole InventoryObject is sent as the argument rather than just
        ' its ID.
        Return Await DoRequestGeneric(OrderEnum.BuyObject, obj).ConfigureAwait(False)
    End Function

    Public Async Function SellObject(obj As InventoryObject) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.SellObject, obj).ConfigureAwait(False)
    End Function

#End Region

#Region "Fairness standing"

    Public Async Function GetOwnAPIKeys() As Task(Of ListAnswer(Of String))
        Return Await DoRequestListAnswer(Of String)(OrderEnum.GetAPIKeys).ConfigureAwait(False)
    End Function

    Public Async Function getUserFairnessStanding() As Task(Of Answer(Of UserFairnessStanding))
        Return Await DoRequestAnswer(Of UserFairnessStanding)(OrderEnum.GetFairnessStanding).ConfigureAwait(False)
    End Function

#End Region

End Class
End Namespace
