' Wraps administrative and task server orders as async calls: each method passes one OrderEnum
' code and its arguments to the inherited DoRequestAnswer or DoRequestListAnswer helper and awaits
' the reply. Objects are sent only by their ID, so a Nothing argument throws a
' NullReferenceException before any request is made.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Speditions

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient
#Region "Admin"
    Public Async Function Admin_spedSearchUser(query As String) As Task(Of ListAnswer(Of FullUserInfo))
        ' ConfigureAwait(False) lets the code after the await run without going back to the
        ' caller's synchronization context, and every method below does the same.
        Return Await DoRequestListAnswer(Of FullUserInfo)(OrderEnum.AdminSearchUser, query).ConfigureAwait(False)
    End Function

    Public Async Function Admin_spedDelMoneyTransfer(MT As Money.MoneyTransfer, reason As String) As Task(Of ListAnswer(Of FullUserInfo))
        Return Await DoRequestListAnswer(Of FullUserInfo)(OrderEnum.AdminSpedDelMoneyTransfer, MT.ID, reason).ConfigureAwait(False)
    End Function

    Public Async Function Admin_spedGetFull(sped As Spedition) As Task(Of Answer(Of FullSpeditionInfo))
        Return Await DoRequestAnswer(Of FullSpeditionInfo)(OrderEnum.AdminSpedGetFull, sped.ID).ConfigureAwait(False)
    End Function

    Public Async Function Admin_spedChangeFounder(sped As Spedition, user As ELROREX.CyroVan.API.Objects.Users.User) As Task(Of Answer(Of FullSpeditionInfo))
        Return Await DoRequestAnswer(Of FullSpeditionInfo)(OrderEnum.AdminSpedChangeFounder, sped.ID, user.ID).ConfigureAwait(False)
    End Function

    Public Async Function Admin_spedAddRank(name As String, sped As Spedition) As Task(Of Answer(Of GenericAnswer))
        ' The rank name goes before the spedition ID, the reverse of the other calls here, which
        ' lead with the ID.
        Return Await DoRequestAnswer(Of GenericAnswer)(OrderEnum.AdminSpedAddRank, name, sped.ID).ConfigureAwait(False)
    End Function

#End Region

#Region "Aufgaben"
    Public Async Function Admin_getTaskCheck() As Task(Of ListAnswer(Of Speditions.Task))
        ' Sends the order code with no arguments.
        Return Await DoRequestListAnswer(Of Speditions.Task)(OrderEnum.AdminGetTaskCheck).ConfigureAwait(False)
    End Function


    Public Async Function ResumeTask(id As Integer) As Task(Of Answer(Of String))
        ' Only the raw integer ID is sent, so no task object is needed.
        Return Await DoRequestAnswer(Of String)(OrderEnum.TaskResume, id).ConfigureAwait(False)
    End Function
#End Region
End Class
End Namespace
