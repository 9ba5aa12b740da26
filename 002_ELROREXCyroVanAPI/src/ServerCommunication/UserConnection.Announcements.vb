' Handles announcements (confirm, list, add for a Spedition or a rank, modify, delete) and
' submitting a finished task with telemetry. Requests are positional: the order of values given to
' the request helper defines what is sent, not the parameter order of the public method. Several
' methods here reorder their parameters before sending.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.Objects.Speditions

Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits AbstractClient

        Public Async Function AnnouncementConfirm(announcement As Announcement) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.AnnouncementConfirm, announcement.ID).ConfigureAwait(False)
        End Function

        Public Async Function AnnouncementGetSended() As Task(Of ListAnswer(Of Announcement))
            Return Await DoRequestListAnswer(Of Announcement)(OrderEnum.AnnouncementGetSended).ConfigureAwait(False)
        End Function

        Public Async Function AnnouncementAddSped(title As String, text As String, needConfirm As Boolean, show As Boolean, save As Boolean, telegram As Boolean, validFrom As Date, validTill As Date) As Task(Of GenericAnswer)
            ' The sent order is text, show, save, needConfirm, telegram, title, validFrom,
            ' validTill. This differs from the parameter order, so keep it when adding or moving
            ' arguments.
            Return Await DoRequestGeneric(OrderEnum.AnnouncementAddSped, text, show, save, needConfirm, telegram, title, validFrom, validTill).ConfigureAwait(False)
        End Function

        Public Async Function AnnouncementAddRank(title As String, text As String, needConfirm As Boolean, rank As Rank, show As Boolean, save As Boolean, telegram As Boolean, validFrom As Date, validTill As Date) As Task(Of GenericAnswer)
            ' Uses the same order as AnnouncementAddSped, with rank.ID inserted after text.
            Return Await DoRequestGeneric(OrderEnum.AnnouncementAddRank, text, rank.ID, show, save, needConfirm, telegram, title, validFrom, validTill).ConfigureAwait(False)
        End Function

        Public Async Function AddTask(pti As Live.PrepareTaskInfo, telemetrydata As Telemetry.ETS.ETSData) As Task(Of Answer(Of String))
            ' running is the plain average of the five truck wear values. For wear of 0.1, 0.2,
            ' 0.3, 0.0 and 0.4, the sum 1.0 divided by 5 gives 0.2.
            Dim running As Double = (telemetrydata.truck.wearCabin + telemetrydata.truck.wearChassis + telemetrydata.truck.wearEngine + telemetrydata.truck.wearTransmission + telemetrydata.truck.wearWheels) / 5
            ' Cargo mass, odometer, income, placement, the averaged wear and fuel all come from
            ' the same telemetry snapshot. They are sent after the PrepareTaskInfo, in that order.
            Return Await DoRequestAnswer(Of String)(OrderEnum.TaskAdd, pti, telemetrydata.job.cargo.totalMass, telemetrydata.truck.odometer, telemetrydata.job.income, telemetrydata.truck.placement, running, telemetrydata.truck.fuel).ConfigureAwait(False)
        End Function

        Public Async Function AnnouncementDelete(announcement As Announcement) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.AnnouncementDelete, announcement.ID).ConfigureAwait(False)
        End Function

        Public Async Function AnnouncementModify(announcement As Announcement, title As String, text As String, needsConfirm As Boolean, showDirectly As Boolean, validFrom As Date, validTill As Date) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.AnnouncementModify, announcement.ID, text, needsConfirm, showDirectly, title, validFrom, validTill).ConfigureAwait(False)
        End Function
    End Class
End Namespace
