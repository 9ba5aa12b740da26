' Provides admin calls on a single Spedition: reading its tasks, ranks, bank accounts and
' announcement, changing its announcement and names, and aborting a task by ID. Each Spedition
' method passes the Spedition object itself, not its ID, to the request helper. Every call awaits
' with ConfigureAwait(False), so the continuation does not return to the caller's synchronization
' context.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Money
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication

Partial Public Class UserConnection
    Inherits AbstractClient

#Region "Administration"


#Region "Sped"
    'Admin SpedCMDS

    Public Async Function Admin_getSpedTasks(sped As Spedition) As Task(Of ListAnswer(Of PartialETSTaskInfo))
        Return Await DoRequestListAnswer(Of PartialETSTaskInfo)(OrderEnum.AdminSpedGetTasks, sped).ConfigureAwait(False)
    End Function

    Public Async Function Admin_getSpedRanks(sped As Spedition) As Task(Of ListAnswer(Of Rank))
        Return Await DoRequestListAnswer(Of Rank)(OrderEnum.AdminSpedGetRanks, sped).ConfigureAwait(False)
    End Function

    'This cannot be undone!
    Public Async Function AbortTask(id As Integer) As Task(Of GenericAnswer)
        ' Only the integer task ID is sent. Unlike the other calls here, it needs no Spedition and
        ' uses an order code without the Admin prefix.
        Return Await DoRequestGeneric(OrderEnum.TaskAbort, id).ConfigureAwait(False)
    End Function


    Public Async Function Admin_getSpedBankAccount(sped As Spedition) As Task(Of ListAnswer(Of BankAccount))
        Return Await DoRequestListAnswer(Of BankAccount)(OrderEnum.AdminSpedGetBankAccounts, sped).ConfigureAwait(False)
    End Function

    Public Async Function Admin_getSpedAnnouncement(sped As Spedition) As Task(Of Answer(Of String))
        Return Await DoRequestAnswer(Of String)(OrderEnum.AdminSpedGetAnnouncement, sped).ConfigureAwait(False)
    End Function

    Public Async Function Admin_setSpedAnnouncement(sped As Spedition, announcement As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminSpedSetAnnouncement, sped, announcement).ConfigureAwait(False)
    End Function


    Public Async Function Admin_spedChangeName(sped As Spedition, name As String, shortname As String) As Task(Of GenericAnswer)
        ' name and shortname are sent as two separate arguments, in that order, after the
        ' Spedition.
        Return Await DoRequestGeneric(OrderEnum.AdminSpedChangeName, sped, name, shortname).ConfigureAwait(False)
    End Function

#End Region
#End Region

End Class

End Namespace
