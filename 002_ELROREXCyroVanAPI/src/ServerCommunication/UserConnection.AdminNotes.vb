' Sends admin requests for tickets, user notes and maps, plus a cool-down time query, to the
' server. Each method picks an OrderEnum code and reduces any passed objects to their ID values.
' It then hands the code and arguments to DoRequestAnswer, DoRequestGeneric or DoRequestListAnswer
' and returns that typed answer. No state is kept between calls, so they can be made in any order.
#Region " Imports "

Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.ServerCommunication.Answers

#End Region

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

#Region " TicketSystem "

    ''' <summary>
    ''' Check a ticket for keep it locked
    ''' </summary>
    Public Async Function Admin_CheckLockTicket(tick As Objects.TicketSystem.Ticket, lastAnswer As Objects.TicketSystem.TicketAnswer) As Task(Of Answer(Of Objects.Users.User, TicketLockState))

        ' Both objects must be non-null because their ID is read before any request is made; the
        ' answer pairs a user with a TicketLockState.
        Return Await Me.DoRequestAnswer(Of Objects.Users.User, TicketLockState)(OrderEnum.AdminTicketCheckLock, tick.ID, lastAnswer.ID).ConfigureAwait(False)

    End Function

    ''' <summary>
    ''' Split ticket answers into a new ticket
    ''' </summary>
    Public Async Function Admin_SplitTickets(tickAns As Objects.TicketSystem.TicketAnswer, subject As String) As Task(Of GenericAnswer)

        ' Only the answer's ID and the new subject are sent.
        Return Await Me.DoRequestGeneric(OrderEnum.AdminTicketSplit, tickAns.ID, subject).ConfigureAwait(False)

    End Function

    ''' <summary>
    ''' Get cool down time
    ''' </summary>
    Public Async Function GetCoolDownTime() As Task(Of Answer(Of DateTime))

        ' ConfigureAwait(False) lets the continuation run without the captured context, as in
        ' every method here.
        Return Await Me.DoRequestAnswer(Of DateTime)(OrderEnum.TaskGetCoolDownTime).ConfigureAwait(False)

    End Function

#End Region

#Region " UserNotes "

    ''' <summary>
    ''' Add a note to an user
    ''' </summary>
    Public Async Function Admin_AddUserNote(user As Objects.Users.User, title As String, text As String) As Task(Of GenericAnswer)

        Return Await Me.DoRequestGeneric(OrderEnum.AdminUserAddNote, user.ID, title, text).ConfigureAwait(False)

    End Function

    ''' <summary>
    ''' Get notes of user
    ''' </summary>
    Public Async Function Admin_GetUserNote(user As Objects.Users.User) As Task(Of ListAnswer(Of Objects.Users.UserAdminNote))

        ' The server identifies the user only by its ID, as in the note-adding call.
        Return Await Me.DoRequestListAnswer(Of Objects.Users.UserAdminNote)(OrderEnum.AdminUserGetNotes, user.ID).ConfigureAwait(False)

    End Function

#End Region

#Region " Maps "

    ''' <summary>
    ''' Get all maps
    ''' </summary>
    Public Async Function Admin_GetMaps() As Task(Of ListAnswer(Of Objects.Maps.Map))

        Return Await Me.DoRequestListAnswer(Of Objects.Maps.Map)(OrderEnum.AdminMapsGet).ConfigureAwait(False)

    End Function

    ''' <summary>
    ''' Add a new map
    ''' </summary>
    Public Async Function Admin_AddMap(Name As String, ShortName As String, Game As GameEnum, Needs As Objects.Maps.Map, isOriginal As Boolean, RealScale As Boolean) As Task(Of Answer(Of Objects.Maps.Map))

        ' A missing Needs map is sent as ID 0, so Nothing gives 0 while a map with ID 7 gives 7.
        Return Await Me.DoRequestAnswer(Of Objects.Maps.Map)(OrderEnum.AdminMapsAdd, Name, ShortName, Game, If(Needs Is Nothing, 0, Needs.ID), isOriginal, RealScale).ConfigureAwait(False)

    End Function

#End Region

End Class
End Namespace
