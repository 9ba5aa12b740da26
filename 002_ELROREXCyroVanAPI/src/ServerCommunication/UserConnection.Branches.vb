' Wraps branch ownership and statistics requests plus a per-map city query. Branch data comes from
' two lists. BranchGetOwnable yields CompanyCity entries, which BranchAdd takes. BranchGet yields
' OwnedBranch entries, which BranchDel and BranchGetStatistic take. Each entry is reduced to its
' ID before sending.
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.Objects
Imports System.IO.Compression
Imports Google.Protobuf
Imports Google.Protobuf.Collections
Imports UnitsNet
Imports UnitsNet.Units
Imports System.Threading.Tasks
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.Maps

Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits AbstractClient

#Region "Statistic"
        Public Async Function TruckGetStatistic(truck As Truck, startdate As Date, enddate As Date) As Task(Of Answer(Of TruckBranchStatistic))
            ' Truck and branch statistics share the TruckBranchStatistic answer type and the same
            ' layout of ID, start date and end date. They differ only in order code, so changes to
            ' one layout usually apply to the other.
            Return Await DoRequestAnswer(Of TruckBranchStatistic)(OrderEnum.TruckGetStatistics, truck.ID, startdate, enddate).ConfigureAwait(False)
        End Function

        Public Async Function BranchGetStatistic(branch As OwnedBranch, startdate As Date, enddate As Date) As Task(Of Answer(Of TruckBranchStatistic))
            Return Await DoRequestAnswer(Of TruckBranchStatistic)(OrderEnum.BranchGetStatistics, branch.ID, startdate, enddate).ConfigureAwait(False)
        End Function
#End Region

#Region "Maps"
        Public Async Function GetCitysByMap(mapid As Integer) As Task(Of ListAnswer(Of City))
            ' mapid is sent as is, with no lookup or check here.
            Return Await DoRequestListAnswer(Of City)(OrderEnum.GetCitiesByMaps, mapid).ConfigureAwait(False)
        End Function
#End Region

#Region "Branch"
        Public Async Function BranchGet() As Task(Of ListAnswer(Of OwnedBranch))
            Return Await DoRequestListAnswer(Of OwnedBranch)(OrderEnum.BranchGet).ConfigureAwait(False)
        End Function

        Public Async Function BranchGetOwnable() As Task(Of ListAnswer(Of CompanyCity))
            Return Await DoRequestListAnswer(Of CompanyCity)(OrderEnum.BranchGetOwnable).ConfigureAwait(False)
        End Function

        Public Async Function BranchAdd(companyCity As CompanyCity) As Task(Of GenericAnswer)
            ' Only companyCity.ID is sent, so a Nothing argument throws before any request is
            ' made.
            Return Await DoRequestGeneric(OrderEnum.BranchAdd, companyCity.ID).ConfigureAwait(False)
        End Function

        Public Async Function BranchDel(branch As OwnedBranch) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.BranchDel, branch.ID).ConfigureAwait(False)
        End Function

#End Region

    End Class
End Namespace
