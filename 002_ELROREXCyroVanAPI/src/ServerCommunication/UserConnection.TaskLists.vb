' Fetches trip and task lists for the connected user from the server. Each method passes an
' OrderEnum value and positional arguments to DoRequestListAnswer and awaits the typed ListAnswer
' it returns, so the order of those arguments decides what each request carries.
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.OMSI
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.Telemetry.OMSI
Imports ELROREX.CyroVan.API.Objects.Users

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits ELROREX.CyroVan.API.ServerCommunication.Helper.AbstractClient

    ''' <summary>
    ''' Return all trips, the current user can drive
    ''' </summary>
    Public Async Function OMSIGetDrivableTrips(ByVal Data As OMSIData, ts As TimeSpan) As Task(Of ListAnswer(Of TourTrip))
        ' The time window is sent as a fractional number of minutes, so a TimeSpan of 1 hour 30
        ' minutes goes out as 90, after the OMSI time and yard string.
        Return Await Me.DoRequestListAnswer(Of TourTrip)(OrderEnum.OMSIGetDrivableTrips, Data.Time, Data.stringvars.yard, ts.TotalMinutes)
    End Function

    ''' <summary>
    ''' Return all trips, there where driven between start and end
    ''' </summary>
    Public Async Function OMSIGetDrivenTrips(ByVal startdate As Date, ByVal enddate As Date, Optional user As UserLiteInfo = Nothing) As Task(Of ListAnswer(Of DrivenTrip))
        ' Without a user only the two dates are sent, otherwise user.ID is appended as a third
        ' argument.
        If user Is Nothing Then
            Return Await DoRequestListAnswer(Of DrivenTrip)(OrderEnum.OMSIGetDrivenTrips, startdate, enddate)
        Else
            Return Await DoRequestListAnswer(Of DrivenTrip)(OrderEnum.OMSIGetDrivenTrips, startdate, enddate, user.ID)
        End If
    End Function

    Public Async Function GetUserTasks(start As Date, ende As Date) As Task(Of ListAnswer(Of PartialETSTaskInfo))
        ' ConfigureAwait(False) lets the continuation run without returning to the caller's
        ' synchronization context, unlike the OMSI methods above.
        Return Await Me.DoRequestListAnswer(Of PartialETSTaskInfo)(OrderEnum.GetUserTasks, start, ende).ConfigureAwait(False)
    End Function
    Public Async Function GetSpedTasks() As Task(Of ListAnswer(Of PartialETSTaskInfo))
        Return Await Me.DoRequestListAnswer(Of PartialETSTaskInfo)(OrderEnum.GetSpedTasks).ConfigureAwait(False)
    End Function
    Public Async Function GetSpedTasks(start As Date, ende As Date) As Task(Of ListAnswer(Of PartialETSTaskInfo))
        Return Await Me.DoRequestListAnswer(Of PartialETSTaskInfo)(OrderEnum.GetSpedTasks, start, ende).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' The username is sent ahead of the dates, whereas the two-date overload sends only the dates.
    ''' </summary>
    Public Async Function GetSpedTasks(start As Date, ende As Date, username As String) As Task(Of ListAnswer(Of PartialETSTaskInfo))
        Return Await Me.DoRequestListAnswer(Of PartialETSTaskInfo)(OrderEnum.GetSpedTasks, username, start, ende).ConfigureAwait(False)
    End Function

End Class
End Namespace
