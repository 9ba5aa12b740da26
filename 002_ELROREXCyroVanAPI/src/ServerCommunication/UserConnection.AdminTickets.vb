' Holds mixed admin requests on users, OMSI maps and tickets, plus a harbor list query. Each
' method takes the ID or value the server needs from the passed object and forwards it with an
' order code. The awaited answer is returned without further processing.
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports Google.Protobuf
Imports UnitsNet


Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits AbstractClient

#Region "admin Requests"


        Public Async Function Admin_delUser(user As Objects.Users.FullUserInfo) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(Enums.OrderEnum.AdminDelUser, user.ID).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Only the user's ID is sent, so the FullUserInfo object must not be Nothing.
        ''' </summary>
        Public Async Function Admin_resetAuthCode(user As Objects.Users.FullUserInfo) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(Enums.OrderEnum.AdminResetAuth, user.ID).ConfigureAwait(False)
        End Function

        Public Async Function Admin_addOMSIMap(hof As String) As Task(Of GenericAnswer)
            ' hof is passed through as a plain string, with no check here.
            Return Await DoRequestGeneric(Enums.OrderEnum.AdminAddOMSIMap, hof).ConfigureAwait(False)
        End Function

        Public Async Function Admin_deleteTicketAnswer(tick As Objects.TicketSystem.TicketAnswer) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(Enums.OrderEnum.AdminTicketAnswerDelete, tick.ID).ConfigureAwait(False)
        End Function

        Public Async Function GetHarbors() As Task(Of ListAnswer(Of Objects.Maps.Harbor))
            Return Await DoRequestListAnswer(Of Objects.Maps.Harbor)(Enums.OrderEnum.GetHarbors).ConfigureAwait(False)
        End Function

        Public Async Function Admin_AssignTicket(tick As Objects.TicketSystem.Ticket, user As Objects.Users.User) As Task(Of GenericAnswer)
            ' A Nothing user is sent as ID 0, so the call does not throw locally when no user is
            ' given. The ticket's isHP flag is added as the third argument.
            Return Await DoRequestGeneric(Enums.OrderEnum.AdminTicketAssign, tick.ID, If(user Is Nothing, 0, user.ID), tick.isHP).ConfigureAwait(False)
        End Function

        Public Async Function Admin_TicketSetLabel(tick As Objects.TicketSystem.Ticket, label As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(Enums.OrderEnum.AdminTicketSetLabel, tick.ID, label).ConfigureAwait(False)
        End Function

#End Region

    End Class
End Namespace
