' Sends administrative freight-category changes and savegame distance lookups to the server. Each
' method makes a single request: it passes an OrderEnum code and its arguments to
' DoRequestGeneric, DoRequestAnswer or DoRequestListAnswer. It then awaits the result with
' ConfigureAwait(False), so the continuation does not return to the caller's context.
Option Explicit On
Option Strict On
Option Infer Off

Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

    ''' <summary>
    ''' Only the ID values are sent, freight first and category second; a Nothing freight or
    ''' category throws before any request is made.
    ''' </summary>
    Public Async Function Admin_KontorFreightDelSource(ByVal freight As Objects.Kontor.Freight, ByVal category As Objects.Maps.CompanyCategory) As Task(Of Answers.GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminKontorFreightDelSourceCategory, freight.ID, category.ID).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Uses the same argument order as the source removal and differs only in the order code.
    ''' </summary>
    Public Async Function Admin_KontorFreightAddSink(ByVal freight As Objects.Kontor.Freight, ByVal category As Objects.Maps.CompanyCategory) As Task(Of Answers.GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminKontorFreightAddSinkCategory, freight.ID, category.ID).ConfigureAwait(False)
    End Function

    Public Async Function Admin_KontorFreightDelSink(ByVal freight As Objects.Kontor.Freight, ByVal category As Objects.Maps.CompanyCategory) As Task(Of Answers.GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminKontorFreightDelSinkCategory, freight.ID, category.ID).ConfigureAwait(False)
    End Function


#Region "SaveGame"


    ''' <summary>
    ''' The whole list goes to the request as one argument rather than one request per distance.
    ''' </summary>
    Public Async Function SGM_addDistances(ByVal dists As List(Of Objects.Live.SGMDistance)) As Task(Of Answers.GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.SGMUpdateDistances, dists).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' The argument order matters: start city, start company, destination city, destination
    ''' company.
    ''' </summary>
    Public Async Function SGM_getDistance(ByVal startCity As String, ByVal startCompany As String, ByVal destCity As String, ByVal destCompany As String) As Task(Of Answers.Answer(Of Objects.Live.SGMDistance))
        Return Await DoRequestAnswer(Of Objects.Live.SGMDistance)(OrderEnum.SGMGetDistance, startCity, startCompany, destCity, destCompany).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Batch form of SGM_getDistance, with one start and many destinations in a single request,
    ''' answered as a list.
    ''' </summary>
    Public Async Function SGM_getDistances(ByVal startCity As String, ByVal startCompany As String, ByVal destinations As List(Of Tuple(Of String, String))) As Task(Of Answers.ListAnswer(Of Objects.Live.SGMDistance))
        Return Await DoRequestListAnswer(Of Objects.Live.SGMDistance)(OrderEnum.SGMGetDistances, startCity, startCompany, destinations).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Needs no arguments beyond the order code.
    ''' </summary>
    Public Async Function SGM_GetServerHelper() As Task(Of Answers.Answer(Of Objects.SaveGame.SaveGameServerHelper))
        Return Await DoRequestAnswer(Of Objects.SaveGame.SaveGameServerHelper)(OrderEnum.SGMGetHelper).ConfigureAwait(False)
    End Function


#End Region

End Class
End Namespace
