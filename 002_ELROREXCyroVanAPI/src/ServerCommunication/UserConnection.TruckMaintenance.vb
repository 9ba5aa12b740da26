' Changes a truck's branch, license plate, free usage and parked state, and starts, lists or
' removes truck maintenance jobs. Each method sends one order with positional arguments, passing
' entities by ID, and awaits a generic, string or list answer.
Imports System.Net.Http
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports Newtonsoft.Json
Imports NLog
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Enums
Imports Google.Protobuf
Imports ELROREX.CyroVan.API.ServerCommunication.Answers

Namespace ServerCommunication

Partial Public Class UserConnection
    Inherits Helper.AbstractClient

    Public Async Function ChangeTruckBranch(truck As Truck, branch As OwnedBranch) As Task(Of GenericAnswer)
        ' Both the truck and the branch must be non-null, since their IDs are read before the
        ' request is made.
        Return Await DoRequestGeneric(OrderEnum.ChangeTruckBranch, truck.ID, branch.ID).ConfigureAwait(False)
    End Function
    Public Async Function ChangeTruckLicensePlate(truck As Truck, newplate As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.TruckChangeLicensePlate, truck.ID, newplate).ConfigureAwait(False)
    End Function
    Public Async Function ChangeTruckFreeUsage(truck As Truck, freeusage As Boolean) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.TruckChangeFreeUsage, truck.ID, freeusage).ConfigureAwait(False)
    End Function
    Public Async Function ChangeTruckPark(truck As Truck, park As Boolean) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.TruckChangeParkedState, truck.ID, park).ConfigureAwait(False)
    End Function

    Public Async Function TruckDoMaintenance(truck As Truck, branch As OwnedBranch, kind As MaintenanceKind) As Task(Of Answer(Of String))
        ' A Nothing branch is sent as ID 0 rather than throwing, and the kind is passed as the
        ' enum value itself.
        Return Await DoRequestAnswer(Of String)(OrderEnum.TruckDoMaintenance, truck.ID, If(branch Is Nothing, 0, branch.ID), kind).ConfigureAwait(False)
    End Function

    Public Async Function TruckGetMaintenanceJobs(Optional all As Boolean = False) As Task(Of ListAnswer(Of TruckMaintenance))
        ' Returns TruckMaintenance entries; all is the only argument and defaults to False.
        Return Await DoRequestListAnswer(Of TruckMaintenance)(OrderEnum.TruckGetMaintenanceJobs, all).ConfigureAwait(False)
    End Function
    Public Async Function TruckDelMaintenanceJob(truckMaintenance As TruckMaintenance) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.TruckDelMaintenanceJob, truckMaintenance.ID).ConfigureAwait(False)
    End Function


End Class

End Namespace
