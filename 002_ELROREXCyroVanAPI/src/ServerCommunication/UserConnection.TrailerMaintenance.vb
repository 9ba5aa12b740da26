' Fetches and deletes trailer maintenance jobs and offers administrative queries for tickets,
' administrators, companies and their trucks. Every call is a single order to the server with
' positional arguments and an awaited list or generic answer.
Imports System.Security.Cryptography
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Kontor
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.TicketSystem
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.Protocol

Namespace ServerCommunication

    Partial Public Class UserConnection
        Inherits AbstractClient

#Region "Kontor"
        Public Async Function KontorTrailerGetMaintenanceJobs(Optional all As Boolean = False) As Task(Of ListAnswer(Of TrailerMaintenance))
            ' The all parameter is optional and stays False unless the caller sets it.
            Return Await DoRequestListAnswer(Of TrailerMaintenance)(OrderEnum.KontorGetTrailerMaintenanceJobs, all).ConfigureAwait(False)
        End Function

        Public Async Function KontorTrailerDelMaintenanceJob(truckMaintenance As TrailerMaintenance) As Task(Of GenericAnswer)
            ' Only the job's ID is sent, so the object must not be Nothing.
            Return Await DoRequestGeneric(OrderEnum.KontorDelTrailerMaintenanceJob, truckMaintenance.ID).ConfigureAwait(False)
        End Function


#End Region
        Public Async Function Admin_GetTickets(alltickets As Boolean) As Task(Of ListAnswer(Of Ticket))
            Return Await DoRequestListAnswer(Of Ticket)(OrderEnum.AdminGetTickets, alltickets).ConfigureAwait(False)
        End Function
        Public Async Function Admin_GetTickets(alltickets As Boolean, user As User) As Task(Of ListAnswer(Of Ticket))
            ' This overload adds the user's ID as a second argument; the single-argument overload
            ' sends only the flag.
            Return Await DoRequestListAnswer(Of Ticket)(OrderEnum.AdminGetTickets, alltickets, user.ID).ConfigureAwait(False)
        End Function
        Public Async Function Admin_GetAdmins() As Task(Of ListAnswer(Of User))
            Return Await DoRequestListAnswer(Of User)(OrderEnum.AdminGetAdmins).ConfigureAwait(False)
        End Function

        Public Async Function Admin_getSpeditions() As Task(Of ListAnswer(Of Spedition))
            Return Await DoRequestListAnswer(Of Spedition)(OrderEnum.AdminGetSpeditions).ConfigureAwait(False)
        End Function
        Public Async Function Admin_getSpedTrucks(sped As Spedition) As Task(Of ListAnswer(Of Truck))
            ' Unlike most calls here, the whole Spedition object is passed as the argument rather
            ' than its ID.
            Return Await DoRequestListAnswer(Of Truck)(OrderEnum.AdminSpedGetTrucks, sped).ConfigureAwait(False)
        End Function
    End Class
End Namespace
