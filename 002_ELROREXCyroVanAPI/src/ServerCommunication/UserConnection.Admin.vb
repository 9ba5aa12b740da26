' Admin-side requests to the server: each method picks one order code, passes its arguments to an
' inherited request helper and awaits the typed answer. The helpers differ by answer shape: a
' single object, a list or a generic answer. Every await uses ConfigureAwait(False), so the
' continuation does not return to the caller's synchronization context.
Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

#Region "Admin"

    Public Async Function Admin_CompanyCategoriesSet(company As Objects.Maps.Company, category As Objects.Maps.CompanyCategory) As Task(Of Answers.Answer(Of Objects.Maps.CompanyCategory))
        ' Only the IDs of company and category are sent; passing Nothing for either throws a
        ' NullReferenceException before any request is made.
        Return Await DoRequestAnswer(Of Objects.Maps.CompanyCategory)(Enums.OrderEnum.AdminMapCompanyCategorySet, company.ID, category.ID).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Holt Änderungen an einer Spedition von der Serverseite
    ''' </summary>
    ''' <param name="sped">die Spedition, für die die Entwicklung geholt werden soll</param>
    Public Async Function Admin_GetSpedChangeLog(sped As Objects.Speditions.Spedition,
                                                 Optional ChangeLogType As List(Of Enums.SpeditionChangeEntryType) = Nothing,
                                                 Optional filter As String = Nothing) As Task(Of Answers.ListAnswer(Of Objects.Speditions.SpedChangeLogEntry))
        ' The optional type list and filter are forwarded unchanged, even when they are Nothing;
        ' sped itself must not be Nothing because its ID is read.
        Return Await DoRequestListAnswer(Of Objects.Speditions.SpedChangeLogEntry)(Enums.OrderEnum.GetSpeditionChangeLog, sped.ID, ChangeLogType, filter).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Holt alle Kalender-Einträge für die Urlaubsverwaltung
    ''' </summary>
    Public Async Function Admin_GetVacations() As Task(Of Answers.ListAnswer(Of Objects.Speditions.Vacation))
        Return Await DoRequestListAnswer(Of Objects.Speditions.Vacation)(Enums.OrderEnum.AdminGetVacations).ConfigureAwait(False)
    End Function

#Region "Kontor"

    Public Async Function Admin_KontorGetReports() As Task(Of Answers.ListAnswer(Of Objects.Maps.ReportedCompanyCity))
        Return Await DoRequestListAnswer(Of Objects.Maps.ReportedCompanyCity)(Enums.OrderEnum.AdminMapCompanyReportGet).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Admin: lehnt die Verbesserung der Koordinaten ab
    ''' </summary>
    Public Async Function Admin_KontorDeclineReport(ReportedCompCity As Objects.Maps.ReportedCompanyCity) As Task(Of Answers.GenericAnswer)
        ' Unlike the other admin calls, the whole report object is passed rather than its ID.
        Return Await DoRequestGeneric(Enums.OrderEnum.AdminMapCompanyReportDecline, ReportedCompCity).ConfigureAwait(False)
    End Function

    Public Async Function Admin_KontorCreateTask(Game As Enums.GameEnum, weight As Integer, start As Objects.Maps.CompanyCity, dest As Objects.Maps.CompanyCity, freight As Objects.Kontor.Freight, expiration As DateTime) As Task(Of Answers.Answer(Of Objects.Kontor.JobOffer))
        ' start, dest and freight must all be set, since only the ID of each is sent; game, weight
        ' and expiration go through as given.
        Return Await DoRequestAnswer(Of Objects.Kontor.JobOffer)(Enums.OrderEnum.AdminKontorCreateTask, Game, weight, start.ID, dest.ID, freight.ID, expiration).ConfigureAwait(False)
    End Function

#End Region

#End Region

End Class
End Namespace
