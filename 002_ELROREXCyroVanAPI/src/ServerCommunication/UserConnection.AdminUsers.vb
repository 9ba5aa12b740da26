' Bundles the Spedition change-log query with admin actions on users: lifting bans, adding plus
' time, kicking, renaming and linking accounts. Every user action sends the target's ID first and
' the extra value second. Two Admin_kickUser overloads let a kick start from either a FullUserInfo
' or a live OnlineUser, using the same order code.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication


    Partial Public Class UserConnection
        Inherits AbstractClient

#Region "Speditions"


        Public Async Function GetSpedChangeLog() As Task(Of ListAnswer(Of SpedChangeLogEntry))
            Return Await DoRequestListAnswer(Of SpedChangeLogEntry)(OrderEnum.GetSpeditionChangeLog).ConfigureAwait(False)
        End Function

#End Region

#Region "Admin Features"

        Public Async Function Admin_unBan(ban As Ban, delete As Boolean) As Task(Of GenericAnswer)
            ' The delete flag is sent as the second argument, after ban.ID.
            Return Await DoRequestGeneric(OrderEnum.AdminRemoveBan, ban.ID, delete).ConfigureAwait(False)
        End Function
        Public Async Function Admin_addPlusTime(user As FullUserInfo, days As Double) As Task(Of GenericAnswer)
            ' days is a Double, so fractional values such as 0.5 are passed through unrounded.
            Return Await DoRequestGeneric(OrderEnum.AdminAddPlusTime, user.ID, days).ConfigureAwait(False)
        End Function
        Public Async Function Admin_kickUser(user As FullUserInfo, reason As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.AdminKickUser, user.ID, reason).ConfigureAwait(False)
        End Function
        Public Async Function Admin_kickUser(user As Live.OnlineUser, reason As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.AdminKickUser, user.ID, reason).ConfigureAwait(False)
        End Function
        Public Async Function Admin_chgUserName(user As FullUserInfo, newname As String) As Task(Of Answer(Of String))
            ' Unlike the other actions here, the reply is parsed as Answer(Of String), so the
            ' caller gets a string value back and not only a status.
            Return Await DoRequestAnswer(Of String)(OrderEnum.AdminChgUserName, user.ID, newname).ConfigureAwait(False)
        End Function
        Public Async Function Admin_UserAddToUser(user As FullUserInfo, othername As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.AdminAddToUser, user.ID, othername).ConfigureAwait(False)
        End Function

#End Region

    End Class

End Namespace
