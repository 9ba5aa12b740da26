' Covers admin ticket actions: opening a ticket for a user with an optional file attachment,
' merging two tickets, locking, unlocking and setting state. Each call reduces its objects to IDs
' before forwarding them to the request helpers.
Imports System.Threading.Tasks
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.TicketSystem
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports System.IO

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient
#Region "TicketSystem"
    Public Async Function Admin_OpenTicketTo(subject As String, text As String, attatchment As String, user As User) As Task(Of GenericAnswer)
        ' In VB a Nothing string compares equal to "". A Nothing path, an empty path and a path to
        ' a missing file therefore all fall back to sending the ticket without an attachment
        ' instead of failing.
        If attatchment = "" OrElse File.Exists(attatchment) = False Then
            Return Await DoRequestListAnswer(Of Ticket)(OrderEnum.AdminTicketOpenTo, subject, text, user.ID).ConfigureAwait(False)
        Else
            ' The attachment adds two arguments. The first is the bare file name with spaces
            ' replaced by underscores, so C:\shots\my shot.png becomes my_shot.png. The second is
            ' the content returned by Helpers.Funktionen.FileToBase64.
            Return Await DoRequestListAnswer(Of Ticket)(OrderEnum.AdminTicketOpenTo, subject, text, user.ID, Path.GetFileName(attatchment).Replace(" ", "_"), Helpers.Funktionen.FileToBase64(attatchment)).ConfigureAwait(False)
        End If
    End Function
    Public Async Function Admin_JoinTickets(tick1 As Ticket, tick2 As Ticket) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminTicketJoin, tick1.ID, tick2.ID).ConfigureAwait(False)
    End Function
    Public Async Function Admin_LockTicket(tick As Ticket, lastAnswer As TicketAnswer) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminTicketLock, tick.ID, lastAnswer.ID).ConfigureAwait(False)
    End Function
    Public Async Function Admin_SetTicketState(tick As Ticket, state As TicketState) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminTicketSetState, tick.ID, state).ConfigureAwait(False)
    End Function
    Public Async Function Admin_UnlockTicket(tick As Ticket) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminTicketUnlock, tick.ID).ConfigureAwait(False)
    End Function
    Public Async Function Admin_UnlockTicket() As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminTicketUnlock).ConfigureAwait(False)
    End Function
#End Region
End Class
End Namespace
