Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits AbstractClient

        ''' <summary>
        ''' get TOS (Terms of Service and it's URL) from server
        ''' </summary>
        ''' <param name="dat">When the user his ToS <b>NULL</b> if user never agreed to until TOS</param>
        ''' <returns></returns>
        Public Async Function GetTOS(Optional dat As Date? = Nothing) As Task(Of TOSAnswer)
            If dat.HasValue Then
                Return New TOSAnswer(Await DoRequest(Enums.OrderEnum.GetTOS, True, dat.Value).ConfigureAwait(False))
            Else
                Return New TOSAnswer(Await DoRequest(Enums.OrderEnum.GetTOS, True).ConfigureAwait(False))
            End If
        End Function

#Region "Rank"

        ''' <summary>
        ''' changes rank settings
        ''' </summary>
        ''' <returns></returns>
        Public Async Function ChangeRankSettings(rank As Objects.Speditions.Rank, newname As String, salary As Integer, KMSalary As Double, color As String, inactiveTime As Integer) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(Enums.OrderEnum.RankChangeSettings, rank.ID, newname, salary, color, KMSalary, inactiveTime).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' gets all permissions
        ''' </summary>
        ''' <returns></returns>
        Public Async Function GetPermissions() As Task(Of ListAnswer(Of Objects.Speditions.Permission))
            Return Await DoRequestListAnswer(Of Objects.Speditions.Permission)(Enums.OrderEnum.GetPermissions).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Adds a permission to a rank
        ''' </summary>
        ''' <param name="rank"></param>
        ''' <param name="permission"></param>
        ''' <returns></returns>
        Public Async Function AddPermission(rank As Objects.Speditions.Rank, permission As Objects.Speditions.Permission, cangive As Boolean) As Task(Of Answer(Of String))
            Return Await DoRequestAnswer(Of String)(Enums.OrderEnum.RankAddPermission, rank.ID, permission.ID, cangive).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Deletes a permission from a rank
        ''' </summary>
        ''' <param name="rank"></param>
        ''' <param name="permission"></param>
        ''' <returns></returns>
        Public Async Function DelPermission(rank As Objects.Speditions.Rank, permission As Objects.Speditions.Permission) As Task(Of Answer(Of String))
            Return Await DoRequestAnswer(Of String)(Enums.OrderEnum.RankDelPermission, rank.ID, permission.ID).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Moves a rank up or down
        ''' </summary>
        ''' <param name="rank"></param>
        ''' <param name="up"></param>
        Public Async Function MoveRank(rank As Objects.Speditions.Rank, [up] As Boolean) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(Enums.OrderEnum.MoveRank, rank.ID, [up]).ConfigureAwait(False)
        End Function

#End Region

#Region "Users"

        ''' <summary>
        ''' Removes a user from speditions
        ''' </summary>
        ''' <param name="user">User to delete</param>
        ''' <param name="reason">reason for the dismissal</param>
        ''' <returns></returns>
        Public Async Function DismissUser(user As Objects.Users.UserLiteInfo, ByVal reason As String) As Task(Of Answer(Of String))
            Return Await DoRequestAnswer(Of String)(Enums.OrderEnum.DelUser, user.ID, reason).ConfigureAwait(False)
        End Function

#End Region

    End Class
End Namespace
