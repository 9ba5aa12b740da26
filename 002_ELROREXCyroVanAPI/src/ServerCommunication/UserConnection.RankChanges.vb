' Request wrappers for rank and application management, convoy info and bank-account money
' transfers. Entities are reduced to their IDs, date bounds are sent as Date values, and each call
' returns the server's generic or list answer.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.Objects.Money
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.Objects.Speditions

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

#Region "Admin Stuff"
    Public Async Function ChgRank(user As UserLiteInfo, newRank As Rank) As Task(Of GenericAnswer)
        ' Both user.ID and newRank.ID are dereferenced, so either being Nothing throws before
        ' sending.
        Return Await DoRequestGeneric(OrderEnum.ChgUserRank, user.ID, newRank.ID).ConfigureAwait(False)
    End Function
#End Region
#Region "Applications"
    Public Async Function DelAppl(id As Integer) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.ApplicationDelete, id).ConfigureAwait(False)
    End Function

    Public Async Function ChgApplState(id As Integer) As Task(Of GenericAnswer)
        ' Only the ID is sent and no target state is passed, so the resulting state is not chosen
        ' by this client.
        Return Await DoRequestGeneric(OrderEnum.ApplicationChgState, id).ConfigureAwait(False)
    End Function
#End Region
#Region "Ranks"
    Public Async Function AddRank(str As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.RankAdd, str).ConfigureAwait(False)
    End Function
#End Region
#Region "Live"
    Public Async Function GetFullConvInfo() As Task(Of ListAnswer(Of ConvoyInfoPart))
        Return Await DoRequestListAnswer(Of ConvoyInfoPart)(OrderEnum.GetOwnConvInfo).ConfigureAwait(False)
    End Function

#End Region
#Region "Money"
    Public Async Function GetMTDaily(account As BankAccount, start As Date, ende As Date) As Task(Of ListAnswer(Of MoneyTransferDay))
        ' start and ende bound the range of days for account.ID and go unchanged to the server.
        ' GetMTByDay below sends a single day.
        Return Await DoRequestListAnswer(Of MoneyTransferDay)(OrderEnum.GetMTDays, account.ID, start, ende).ConfigureAwait(False)
    End Function

    Public Async Function GetMTByDay(account As BankAccount, start As Date) As Task(Of ListAnswer(Of MoneyTransfer))
        Return Await DoRequestListAnswer(Of MoneyTransfer)(OrderEnum.GetMTPerDay, account.ID, start).ConfigureAwait(False)
    End Function

#End Region

End Class
End Namespace
