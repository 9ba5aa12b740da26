' Handles the user connection's bank requests: each public method passes an order code and its
' arguments to a shared request helper and returns the awaited answer. Lists go through
' DoRequestListAnswer, single values through DoRequestAnswer and the transfer through
' DoRequestGeneric. Every await uses ConfigureAwait(False), so the continuation does not return to
' the caller's synchronization context.
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication

    Partial Public Class UserConnection
        Inherits AbstractClient

        ''' <summary>
        ''' Only the account's ID is sent, followed by the start and end of the period, so the
        ''' account must not be Nothing.
        ''' </summary>
        Public Async Function GetEÜRByAccount(account As Objects.Money.BankAccount, start As DateTime, ende As DateTime) As Task(Of ListAnswer(Of Objects.Money.MoneyEÜRData))
            Return Await DoRequestListAnswer(Of Objects.Money.MoneyEÜRData)(Enums.OrderEnum.GetEÜRByAccount, account.ID, start, ende).ConfigureAwait(False)
        End Function

        Public Async Function GetMTByAccount(account As Objects.Money.BankAccount) As Task(Of ListAnswer(Of Objects.Money.MoneyTransfer))
            Return Await DoRequestListAnswer(Of Objects.Money.MoneyTransfer)(Enums.OrderEnum.GetMTByAccount, account.ID).ConfigureAwait(False)
        End Function

        Public Async Function GetSpedBankAccounts() As Task(Of ListAnswer(Of Objects.Money.BankAccount))
            Return Await DoRequestListAnswer(Of Objects.Money.BankAccount)(Enums.OrderEnum.GetSpedBankAccounts).ConfigureAwait(False)
        End Function

        Public Async Function GetUserBankAccounts() As Task(Of ListAnswer(Of Objects.Money.BankAccount))
            Return Await DoRequestListAnswer(Of Objects.Money.BankAccount)(Enums.OrderEnum.GetUserBankAccounts).ConfigureAwait(False)
        End Function

        Public Async Function GetBankAccountInfo(iban As String) As Task(Of Answer(Of Objects.Money.LiteBankAccount))
            ' Spaces are removed first, so "DE12 3456" is sent as "DE123456".
            Return Await DoRequestAnswer(Of Objects.Money.LiteBankAccount)(Enums.OrderEnum.GetBankAccount, iban.Replace(" ", "")).ConfigureAwait(False)
        End Function

        Public Async Function GetExcRate(source As String, too As String) As Task(Of Answer(Of Double))
            Return Await DoRequestAnswer(Of Double)(Enums.OrderEnum.GetExcRate, source, too).ConfigureAwait(False)
        End Function

        Public Async Function SendMoney(sender As Objects.Money.BankAccount, Receiver As List(Of Objects.Money.LiteBankAccount), value As Double, reason As String) As Task(Of GenericAnswer)
            ' The whole receiver list goes as one argument, after sender.ID and before value and
            ' reason.
            Return Await DoRequestGeneric(Enums.OrderEnum.MoneySend, sender.ID, Receiver, value, reason).ConfigureAwait(False)
        End Function

    End Class

End Namespace
