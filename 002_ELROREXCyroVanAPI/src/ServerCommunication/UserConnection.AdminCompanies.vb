' Adds administrative requests for maps and companies, plus the offline task sync, to
' UserConnection. Each method turns domain objects into their IDs where needed. It then hands an
' order code and an argument array to one of AbstractClient's DoRequest helpers, which send it,
' wait for the numbered answer and wrap it. The array literals are passed as the ParamArray
' itself, so their elements, in order, are the order's arguments.
Imports ELROREX.CyroVan.API.Objects.Maps
Imports Newtonsoft.Json
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports Drawing = System.Drawing
Imports ELROREX.CyroVan.API.Enums

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient


#Region "Admin Stuff"

    Public Async Function Admin_CheckMapCombination(Map1 As Map, Map2 As Map, companies As List(Of Tuple(Of String, String))) As Task(Of Answer(Of Integer))
        ' The two maps go by ID; the company pairs go as one list argument.
        Return Await DoRequestAnswer(Of Integer)(OrderEnum.AdminMapsCheckCombination, {Map1.ID, Map2.ID, companies}).ConfigureAwait(False)
    End Function
    Public Async Function Admin_ImportMap(m As Integer, citys As List(Of Tuple(Of String, String, String)),
                                          countrys As List(Of Tuple(Of String, String, String)),
                                          harbors As List(Of Tuple(Of String, String)),
                                          ferrys As List(Of Tuple(Of String, String, Integer, Integer)),
                                          companys As List(Of Tuple(Of String, String)),
                                          compCitys As List(Of Tuple(Of String, String, Boolean, String, Tuple(Of Double(), Double()))),
                                          availableBranchs As List(Of String),
                                          versioninfo As String, dllink As String) As Task(Of GenericAnswer)
        ' Ten arguments in this fixed order; each list is sent as one argument.
        Return Await DoRequestGeneric(OrderEnum.AdminMapsImport, {m, citys, countrys, harbors, ferrys, companys, compCitys, availableBranchs, versioninfo, dllink}).ConfigureAwait(False)
    End Function

    Public Async Function Admin_BlockKontorCompany(toBlock As CompanyCity, revertTo As CompanyCity, onlyDouble As Boolean, onlyTripple As Boolean, AddPrefabToReportList As Boolean) As Task(Of GenericAnswer)
        ' Both companies go by ID, followed by the three flags in order.
        Return Await DoRequestGeneric(OrderEnum.AdminMapCompanyBlockBranch, {toBlock.ID, revertTo.ID, onlyDouble, onlyTripple, AddPrefabToReportList}).ConfigureAwait(False)
    End Function

    Public Async Function Admin_CompaniesGet() As Task(Of ListAnswer(Of Company))
        ' No arguments are sent; the answer is read as a list.
        Return Await DoRequestListAnswer(Of Company)(OrderEnum.AdminMapCompanyGet).ConfigureAwait(False)
    End Function

    Public Async Function Admin_CompanyCategoriesGet() As Task(Of ListAnswer(Of CompanyCategory))
        Return Await DoRequestListAnswer(Of CompanyCategory)(OrderEnum.AdminMapCompanyCategoryGet).ConfigureAwait(False)
    End Function

    Public Async Function Admin_CompanyCategoriesAdd(name As String) As Task(Of Answer(Of CompanyCategory))
        ' Only the name is sent; the answer is read as a single CompanyCategory.
        Return Await DoRequestAnswer(Of CompanyCategory)(OrderEnum.AdminMapCompanyCategoryAdd, {name}).ConfigureAwait(False)
    End Function

#End Region
#Region "--->Offline"

    Public Async Function SyncOfflineTasks(offlineTasks As List(Of Objects.Offline.OfflineTask)) As Task(Of GenericAnswer)
        ' The whole task list goes as a single argument.
        Return Await DoRequestListAnswer(Of Harbor)(OrderEnum.SyncOfflineTasks, {offlineTasks}).ConfigureAwait(False)
    End Function


#End Region
End Class
End Namespace
