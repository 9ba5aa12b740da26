' Sends Kontor trailer and job operations to the server. Each method turns its arguments into one
' order code plus parameters, then awaits one of the connection's shared request helpers. Results
' come back as generic, list or string answers. Every await uses ConfigureAwait(False), so
' continuations do not resume on the caller's context.
Imports System.Net.Sockets
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.Protocol

Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits AbstractClient

#Region "KontorSetTrailerAssignedScheduler"

        Public Async Function KontorSetTrailerScheduler(Trailer As Objects.Kontor.Trailer, scheduler As Objects.Users.UserLiteInfo) As Task(Of GenericAnswer)
            ' A Nothing scheduler is sent as ID -1 instead of failing, but Trailer must not be
            ' Nothing because its ID is read directly.
            Return Await DoRequestGeneric(Enums.OrderEnum.KontorSetTrailerAssignedScheduler, Trailer.ID, If(scheduler Is Nothing, -1, scheduler.ID)).ConfigureAwait(False)
        End Function

#End Region

#Region "KontorSetTrailerDefaultUser"

        Public Async Function KontorSetTrailerDriver(Trailer As Objects.Kontor.Trailer, driver As Objects.Users.User) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(Enums.OrderEnum.KontorSetTrailerDefaultUser, Trailer.ID, If(driver Is Nothing, -1, driver.ID)).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' This overload takes the lite user info but sends the same order as the full-User
        ''' overload, with -1 when driver is Nothing.
        ''' </summary>
        Public Async Function KontorSetTrailerDriver(Trailer As Objects.Kontor.Trailer, driver As Objects.Users.UserLiteInfo) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(Enums.OrderEnum.KontorSetTrailerDefaultUser, Trailer.ID, If(driver Is Nothing, -1, driver.ID)).ConfigureAwait(False)
        End Function

#End Region

#Region "KontorSetJobComment"

        Public Async Function KontorSetJobComment(Job As Objects.Kontor.Job, comment As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(Enums.OrderEnum.KontorSetJobComment, Job.ID, comment).ConfigureAwait(False)
        End Function

#End Region

#Region "KontorGetJobsByPart"

        Public Async Function KontorGetJobsByPart(part As Objects.Kontor.JobPart) As Task(Of ListAnswer(Of Objects.Kontor.Job))
            ' Only the part's ID is sent, and the jobs come back as a list answer.
            Return Await DoRequestListAnswer(Of Objects.Kontor.Job)(Enums.OrderEnum.KontorGetJobsByPart, part.ID).ConfigureAwait(False)
        End Function

#End Region

#Region "Pausieren"

        Public Async Function PauseTask() As Task(Of GenericAnswer)
            ' Only the order code is sent, with no IDs or other parameters.
            Return Await DoRequestGeneric(Enums.OrderEnum.TaskPause).ConfigureAwait(False)
        End Function

#End Region


#Region "KontorDoTrailerMaintenance"

        Public Async Function KontorTrailerDoMaintenance(truck As Objects.Kontor.Trailer, branch As Objects.Speditions.OwnedBranch, kind As Enums.MaintenanceKind) As Task(Of Answer(Of String))
            ' A Nothing branch is sent as 0, not -1 as for missing drivers or schedulers. The kind
            ' is passed as the enum value itself.
            Return Await DoRequestAnswer(Of String)(Enums.OrderEnum.KontorDoTrailerMaintenance, truck.ID, If(branch Is Nothing, 0, branch.ID), kind).ConfigureAwait(False)
        End Function


#End Region

    End Class
End Namespace
