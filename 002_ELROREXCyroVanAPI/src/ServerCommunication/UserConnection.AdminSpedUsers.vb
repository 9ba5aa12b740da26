Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

    ''' <summary>
    ''' Returns a list of all speditionUsers in the given <paramref name="spedition"/>
    ''' </summary>
    Public Async Function Admin_getSpedUserLiteObjects(spedition As Spedition) As Task(Of ListAnswer(Of UserLiteInfo))
        Return Await DoRequestListAnswer(Of UserLiteInfo)(OrderEnum.AdminSpedGetUsers, spedition, "LITE").ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Returns a list of all speditionUser-names in the given <paramref name="spedition"/>
    ''' </summary>
    Public Async Function Admin_getSpedUserNames(spedition As Spedition) As Task(Of ListAnswer(Of String))
        Return Await DoRequestListAnswer(Of String)(OrderEnum.AdminSpedGetUsers, spedition, "").ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Changes the rank from the given <paramref name="user"/> to the given <paramref name="newRank"/>
    ''' </summary>
    Public Async Function Admin_chgSpedUserRank(spedition As Spedition, user As UserLiteInfo, newRank As Rank) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminSpedChgUserRank, spedition.ID, user.ID, newRank.ID).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Changes data of the given <paramref name="rank"/> according to the given parameters
    ''' </summary>
    Public Async Function Admin_changeSpedRankData(spedition As Spedition,
                                                   rank As Rank,
                                                   newname As String, salary As Integer, kmsalary As Double, rights As JSONKeyValue, color As String, inactivetime As Integer) As Task(Of GenericAnswer)
        If kmsalary > 30 Then Throw New ArgumentException("KM-Bonus darf nicht über 30 €/km sein.")
        If kmsalary < 0 Then Throw New ArgumentException("KM-Bonus darf nicht unter 0 €/km sein.")
        Return Await DoRequestGeneric(OrderEnum.AdminSpedChgRankData, spedition, rank.ID, newname, salary, rights, color, kmsalary, inactivetime).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Adds a spedition <paramref name="spedition"/> to sped <paramref name="tosped"/>
    ''' </summary>
    Public Async Function Admin_spedAddToSped(spedition As Spedition, tosped As Spedition) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminSpedAddToSped, spedition, tosped).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Changes the type of the given <paramref name="spedition"/>
    ''' </summary>
    Public Async Function Admin_changeToSped(spedition As Spedition) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminSpedChangeTo, spedition).ConfigureAwait(False)
    End Function

    Public Async Function Admin_banUser(user As FullUserInfo, until As Date, reason As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.AdminBanUser, user.ID, until, reason).ConfigureAwait(False)
    End Function

End Class
End Namespace
