' Wraps the admin orders for screenshot review and task checks as async calls. Each call forwards
' its arguments, in the listed order, to the shared DoRequestGeneric or DoRequestListAnswer
' helpers and returns the parsed answer. No method keeps state. The list methods return
' Speditions.Task entries, which the per-task methods then act on by ID.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports Google.Protobuf

Namespace ServerCommunication

Partial Public Class UserConnection
    Inherits AbstractClient


    Public Async Function Admin_failTask(id As Integer, reason As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminFailTask, id, reason).ConfigureAwait(False)
    End Function

    Public Async Function Admin_checkTask(id As Integer) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminCheckTask, id).ConfigureAwait(False)
    End Function

    Public Async Function Admin_getScreenshotChecks() As Task(Of ListAnswer(Of Speditions.Task))
        Return Await DoRequestListAnswer(Of Speditions.Task)(OrderEnum.AdminGetSSChecks).ConfigureAwait(False)
    End Function

    Public Async Function Admin_handleScreenshotTask(id As Integer, damage As Integer, km As Integer, value As Integer, currency As String, kontorpartid As Double?) As Task(Of GenericAnswer)
        ' kontorpartid is a nullable Double and is passed through as is, so Nothing reaches the
        ' request helper unchanged. The six values are sent in parameter order.
        Return Await DoRequestGeneric(OrderEnum.AdminHandleScreen, id, damage, km, value, currency, kontorpartid).ConfigureAwait(False)
    End Function

    Public Async Function Admin_deleteScreenshotTask(id As Integer, reason As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminDeleteScreen, id, reason).ConfigureAwait(False)
    End Function

    Public Async Function Admin_getScreenshotCheckList(startdate As Date, enddate As Date) As Task(Of ListAnswer(Of Speditions.Task))
        Return Await DoRequestListAnswer(Of Speditions.Task)(OrderEnum.AdminGetScreenshotCheckList, startdate, enddate).ConfigureAwait(False)
    End Function

    Public Async Function Admin_resetScreenshotToCheck(task As Speditions.Task) As Task(Of GenericAnswer)
        ' Only task.ID is sent, so a Nothing task throws NullReferenceException before any request
        ' is made.
        Return Await DoRequestListAnswer(Of Speditions.Task)(OrderEnum.AdminResetScreenshotToCheck, task.ID).ConfigureAwait(False)
    End Function
End Class
End Namespace
