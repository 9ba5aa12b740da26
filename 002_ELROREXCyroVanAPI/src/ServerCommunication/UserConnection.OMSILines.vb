' Client calls for OMSI lines and the user's task list. A trip is reported in stages: a start call
' carries the telemetry snapshot, stop registrations carry odometer, delays and
' data.vars.humans_count, and a finish call carries the final odometer. An abort call sends no
' data. Each returns the server's answer.
Imports System.Net.WebRequestMethods
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient

    Public Async Function GetOmsiStops(line As String, circ As String, dest As String, yard As String, dest1 As String, dest2 As String) As Task(Of ListAnswer(Of Tuple(Of String, String)))
        ' The six strings are forwarded unchanged in this order, and each result entry is a pair
        ' of strings.
        Return Await DoRequestListAnswer(Of Tuple(Of String, String))(OrderEnum.GetOMSIStops, line, circ, dest, yard, dest1, dest2).ConfigureAwait(False)
    End Function

    Public Async Function GetUserTasks() As Task(Of ListAnswer(Of Objects.Speditions.PartialETSTaskInfo))
        Return Await DoRequestListAnswer(Of Objects.Speditions.PartialETSTaskInfo)(OrderEnum.GetUserTasks).ConfigureAwait(False)
    End Function

    Public Async Function OMSIStartLinie(Data As Objects.Telemetry.OMSI.OMSIData) As Task(Of Answers.Answer(Of String))
        ' Delay goes out as Ticks in 100-nanosecond units, so a 90-second delay is 900,000,000.
        ' None of the OMSI calls use ConfigureAwait(False), so they resume on the caller's
        ' context.
        Return Await DoRequestAnswer(Of String)(OrderEnum.OMSIStartLine, 
                                                Data.Time, Data.stringvars.yard, Data.Delay.Ticks, Data.Line, Data.Route, Data.DestID, Data.NextStop, Data.Odometer)
    End Function

    Public Async Function OMSIGetCurrentLineData() As Task(Of Answers.Answer(Of Objects.OMSI.CurrentTask))
        Return Await DoRequestAnswer(Of Objects.OMSI.CurrentTask)(OrderEnum.OMSIGetCurrentLineData)
    End Function

    Public Async Function OMSIRegisterStop(BusStop As Objects.OMSI.TripBusStop, ArrivalDelay As TimeSpan, DepartureDelay As TimeSpan, data As Objects.Telemetry.OMSI.OMSIData) As Task(Of Answers.Answer(Of Integer))
        ' Arrival and departure delays are sent as TimeSpan ticks, so a one-minute delay becomes
        ' 600,000,000.
        Return Await DoRequestAnswer(Of Integer)(OrderEnum.OMSIRegisterStop, BusStop.BusStop.ID, data.Odometer, ArrivalDelay.Ticks, DepartureDelay.Ticks, data.vars.humans_count)
    End Function

    Public Async Function OMSIFinishLinie(Data As Objects.Telemetry.OMSI.OMSIData) As Task(Of Answers.Answer(Of Integer))
        Return Await DoRequestAnswer(Of Integer)(OrderEnum.OMSIFinishLine, Data.Odometer)
    End Function

    Public Async Function OMSIAbortLine() As Task(Of Answers.Answer(Of String))
        Return Await DoRequestAnswer(Of String)(OrderEnum.OMSIAbortLine)
    End Function


End Class

End Namespace
