' Wraps chat membership changes, user search and the caller's own ticket list. The four
' participant methods share one shape, chat ID then user ID, and differ only in order code. The
' chat and user objects are reduced to two integers before the request helper sends them.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.ChatSystem
Imports ELROREX.CyroVan.API.Objects.TicketSystem
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits AbstractClient


#Region "Chat"

        Public Async Function ChatLeave(chat As Chat) As Task(Of GenericAnswer)
            ' Only chat.ID is sent, with no user ID, unlike the participant calls below.
            Return Await DoRequestGeneric(OrderEnum.ChatLeave, chat.ID).ConfigureAwait(False)
        End Function

        Public Async Function ChatAddParticipant(chat As Chat, user As User) As Task(Of GenericAnswer)
            ' Both objects are dereferenced for their IDs, so a Nothing chat or user throws
            ' NullReferenceException before the request.
            Return Await DoRequestGeneric(OrderEnum.ChatAddParticipant, chat.ID, user.ID).ConfigureAwait(False)
        End Function

        Public Async Function ChatKickParticipant(chat As Chat, user As User) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.ChatKickParticipant, chat.ID, user.ID).ConfigureAwait(False)
        End Function

        Public Async Function ChatPromoteParticipant(chat As Chat, user As User) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.ChatPromoteParticipant, chat.ID, user.ID).ConfigureAwait(False)
        End Function

        Public Async Function ChatDemoteParticipant(chat As Chat, user As User) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.ChatDemoteParticipant, chat.ID, user.ID).ConfigureAwait(False)
        End Function

#End Region

#Region "Users"

        ''' <summary>
        ''' Search a User
        ''' </summary>
        ''' <param name="query">query String</param>
        ''' <returns>ListAnswer of User</returns>
        Public Async Function SearchUser(query As String) As Task(Of ListAnswer(Of User))
            ' query is forwarded unchanged; no trimming or length check happens here.
            Return Await DoRequestListAnswer(Of User)(OrderEnum.SearchUser, query).ConfigureAwait(False)
        End Function

#End Region

#Region "Ticket"
        ''' <summary>
        ''' Returns all Tickets from the User
        ''' </summary>
        ''' <returns>ListAnswer of Tickets</returns>
        Public Async Function TicketsGetOwn() As Task(Of ListAnswer(Of Ticket))
            ' Takes no arguments; the order code alone selects the list.
            Return Await DoRequestListAnswer(Of Ticket)(OrderEnum.TicketGetOwn).ConfigureAwait(False)
        End Function

#End Region

    End Class
End Namespace
