' Wraps server requests for tasks, refuelling and gas stations as async methods of the connection.
' Each method passes an order code plus its arguments to a request helper and awaits it with
' ConfigureAwait(False), so the continuation does not resume on the caller's synchronization
' context. The helper chosen sets the result shape: one object, a list or a generic answer.
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient

#Region "Tasks"
    Public Async Function GetTaskDetails(id As Integer) As Task(Of Answer(Of Objects.Speditions.Task))
        Return Await DoRequestAnswer(Of Objects.Speditions.Task)(Enums.OrderEnum.TaskDetails, id).ConfigureAwait(False)
    End Function

    Public Async Function GetTasksToCheck() As Task(Of ListAnswer(Of Objects.Speditions.PartialETSTaskInfo))
        Return Await DoRequestListAnswer(Of Objects.Speditions.PartialETSTaskInfo)(Enums.OrderEnum.TasksToCheck).ConfigureAwait(False)
    End Function

    Public Async Function CheckTaskOK(id As Integer) As Task(Of TaskCheckAnswer)
        ' Unlike the other methods, this calls the raw DoRequest with an extra True before the id,
        ' then builds a TaskCheckAnswer from the raw response itself.
        Dim response = Await DoRequest(Enums.OrderEnum.TaskCheck, True, id).ConfigureAwait(False)

        Return New TaskCheckAnswer(response)
    End Function

    Public Async Function CheckTaskFail(id As Integer, reason As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(Enums.OrderEnum.TaskFail, id, reason).ConfigureAwait(False)
    End Function

    Public Async Function RefuelCost(value As Integer, currency As String, liters As Double, auto As Boolean) As Task(Of GenericAnswer)
        ' The arguments are sent in this order: value, currency, liters, then auto.
        Return Await DoRequestGeneric(Enums.OrderEnum.RefuelMoney, value, currency, liters, auto).ConfigureAwait(False)
    End Function

#End Region

    Public Async Function GetGasStations(Optional curr As String = "") As Task(Of ListAnswer(Of Objects.Maps.GasStation))
        Return Await DoRequestListAnswer(Of Objects.Maps.GasStation)(Enums.OrderEnum.GetGasStations, curr).ConfigureAwait(False)
    End Function

    Public Async Function GetTasksAll() As Task(Of ListAnswer(Of Objects.Speditions.Task))
        ' This sends no arguments and returns full Task objects, whereas GetTasksToCheck returns
        ' PartialETSTaskInfo items.
        Return Await DoRequestListAnswer(Of Objects.Speditions.Task)(Enums.OrderEnum.TasksGetAll).ConfigureAwait(False)
    End Function

End Class
End Namespace
