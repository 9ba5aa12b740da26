' Wraps server requests for vacation entries and ban acknowledgement. Each method passes an order
' code and its arguments to DoRequestListAnswer (for list results) or DoRequestGeneric (for single
' results) and awaits the answer. ConfigureAwait(False) means the awaited result does not resume
' on the caller's synchronization context.
Imports System.Net.Sockets
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient

    Public Delegate Sub AchievementsRecalculatedEventHandler(A As Objects.Users.Achievements)

#Region "Urlaub"

#Region "ListAnswer"

    Public Async Function GetMyVacations() As Task(Of ListAnswer(Of Objects.Speditions.Vacation))
        Return Await DoRequestListAnswer(Of Objects.Speditions.Vacation)(Enums.OrderEnum.GetMyVacations).ConfigureAwait(False)
    End Function

#End Region

#Region "GenericAnswer"

    Public Async Function AddVacation(start As Date, ende As Date, Description As String) As Task(Of GenericAnswer)
        ' Start, end and description are sent in that order after the order code.
        Return Await DoRequestGeneric(Enums.OrderEnum.AddVacation, start, ende, Description).ConfigureAwait(False)
    End Function

    Public Async Function ModVacation(vac As Objects.Speditions.Vacation, start As Date, ende As Date, Description As String) As Task(Of GenericAnswer)
        ' The vacation's ID goes before the new values, so a Nothing vac throws before any request
        ' is sent.
        Return Await DoRequestGeneric(Enums.OrderEnum.ModVacation, vac.ID, start, ende, Description).ConfigureAwait(False)
    End Function

    Public Async Function DelVacation(vac As Objects.Speditions.Vacation) As Task(Of GenericAnswer)
        ' Only the ID is sent to identify the vacation.
        Return Await DoRequestGeneric(Enums.OrderEnum.DelVacation, vac.ID).ConfigureAwait(False)
    End Function


#End Region

#End Region

#Region "Urlaubsansicht"

#Region "ListAnswer"

    Public Async Function GetSpedVacations() As Task(Of ListAnswer(Of Objects.Speditions.Vacation))
        ' Same element type as GetMyVacations; only the order code differs.
        Return Await DoRequestListAnswer(Of Objects.Speditions.Vacation)(Enums.OrderEnum.GetSpedVacations).ConfigureAwait(False)
    End Function

#End Region

#Region "GenericAnswer"

#End Region

#End Region

#Region "Bann"

    Public Async Function acknowledgeBan(ban As Objects.Users.Ban) As Task(Of GenericAnswer)
        ' Sends just the ban's ID.
        Return Await DoRequestGeneric(Enums.OrderEnum.AcknowledgeBan, ban.ID).ConfigureAwait(False)
    End Function

#End Region

End Class
End Namespace
