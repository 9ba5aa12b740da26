' Kontor wrappers for raising the branch limit, reporting a company city, uploading a task
' screenshot, searching cities by distance, and editing a trailer's plate, comment, category and
' scheduler. Each sends the entity ID with the new value under its own OrderEnum and returns a
' generic or list answer.
Imports System.Net.WebSockets
Imports System.Drawing
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports Google.Protobuf
Imports Google.Protobuf.Collections
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.Protocol
Imports ELROREX.CyroVan.API.Objects.Kontor
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Users

Namespace ServerCommunication

    Partial Public Class UserConnection
        Inherits AbstractClient

#Region "Kontor"

        Public Async Function KontorExtendMaxBranch() As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.KontorExtendMaxBranch).ConfigureAwait(False)
        End Function

#End Region

#Region "CompanyCity"

        Public Async Function KontorReportCompanyCity(company As CompanyCity, reason As String) As Task(Of GenericAnswer)
            ' Only company.ID and the reason text go to the server.
            Return Await DoRequestGeneric(OrderEnum.KontorReportCompanyCity, company.ID, reason).ConfigureAwait(False)
        End Function

#End Region

#Region "Task"
        Public Async Function UploadTaskScreen(id As Integer, screenshot As Image) As Task(Of GenericAnswer)
            ' The screenshot is always encoded as JPEG bytes here. There is no Nothing branch as
            ' in FinishTask.
            Return Await DoRequestGeneric(OrderEnum.TaskUploadScreen, id, ELROREX.CyroVan.API.Helpers.Funktionen.ImageToBytes(screenshot, Imaging.ImageFormat.Jpeg)).ConfigureAwait(False)
        End Function

#End Region


        Public Async Function KontorGetCitysAround(center As String, distance As Integer) As Task(Of ListAnswer(Of String))
            ' center and distance are passed unchanged, and the client does no conversion.
            Return Await DoRequestListAnswer(Of String)(OrderEnum.KontorGetCitysAround, center, distance).ConfigureAwait(False)
        End Function

        Public Async Function KontorChangeLicensePlate(Trailer As Trailer, newplate As String) As Task(Of GenericAnswer)
            ' The parameter Trailer shadows the Trailer type inside these methods, so Trailer.ID
            ' reads the argument's ID.
            Return Await DoRequestGeneric(OrderEnum.KontorChangeLicensePlate, Trailer.ID, newplate).ConfigureAwait(False)
        End Function

        Public Async Function KontorSetTrailerComment(Trailer As Trailer, comment As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.KontorSetTrailerComment, Trailer.ID, comment).ConfigureAwait(False)
        End Function

        Public Async Function KontorSetTrailerCategory(Trailer As Trailer, category As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.KontorSetTrailerCategory, Trailer.ID, category).ConfigureAwait(False)
        End Function

        Public Async Function KontorSetTrailerScheduler(Trailer As Trailer, scheduler As User) As Task(Of GenericAnswer)
            ' A Nothing scheduler is sent as -1, whereas KontorBuyTrailer uses 0 for a missing
            ' branch, so the two sentinels differ.
            Return Await DoRequestGeneric(OrderEnum.KontorSetTrailerAssignedScheduler, Trailer.ID, If(scheduler Is Nothing, -1, scheduler.ID)).ConfigureAwait(False)
        End Function

    End Class

End Namespace
