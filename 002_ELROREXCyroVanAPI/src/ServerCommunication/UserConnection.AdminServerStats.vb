' Groups admin queries for server statistics, live data, online users, paused tasks, matching
' Kontor job parts and company members. Most calls forward to DoRequestListAnswer with an order
' code. The two statistic calls instead take the raw DoRequest result and hand it to the
' constructor of a dedicated answer type for parsing.
Imports System.Net.Sockets
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient


#Region "Admin"

    ''' <summary>
    ''' Zieht passende Jobs die xid enthält
    ''' </summary>
    Public Async Function Admin_getViableKontorParts(task As Objects.Speditions.Task) As Task(Of ListAnswer(Of Objects.Kontor.JobPart))
        ' Only task.ID is sent, so the task object must not be Nothing.
        Return Await DoRequestListAnswer(Of Objects.Kontor.JobPart)(Enums.OrderEnum.AdminGetViableKontorParts, task.ID).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Statistik des Servers
    ''' </summary>
    Public Async Function Admin_ServerStat() As Task(Of ServerStatAnswer)
        ' The raw reply from DoRequest is not parsed here. The ServerStatAnswer constructor turns
        ' it into the typed result, and ServerLiveAnswer does the same for the live data below.
        Dim erg = Await DoRequest(Enums.OrderEnum.AdminServerStat, True).ConfigureAwait(False)
        Return New ServerStatAnswer(erg)
    End Function

    ''' <summary>
    ''' Live-Daten des Servers
    ''' </summary>
    Public Async Function Admin_ServerLiveStat() As Task(Of ServerLiveAnswer)
        Dim erg = Await DoRequest(Enums.OrderEnum.AdminLiveData, True).ConfigureAwait(False)
        Return New ServerLiveAnswer(erg)
    End Function


    Public Async Function GetPausedTasks() As Task(Of ListAnswer(Of Objects.Speditions.PartialETSTaskInfo))
        Return Await DoRequestListAnswer(Of Objects.Speditions.PartialETSTaskInfo)(Enums.OrderEnum.GetPausedTasks).ConfigureAwait(False)
    End Function

    Public Async Function Admin_onlineUser() As Task(Of ListAnswer(Of Objects.Live.OnlineUser))
        Return Await DoRequestListAnswer(Of Objects.Live.OnlineUser)(Enums.OrderEnum.AdminOnlineUser).ConfigureAwait(False)
    End Function

    Public Async Function Admin_getSpedUserObjects(spedition As Objects.Speditions.Spedition) As Task(Of ListAnswer(Of Objects.Users.FullUserInfo))
        ' Sends the same order code and the same arguments as Admin_getSpedUser, including the
        ' fixed "API" string. The two differ only in the element type the reply is parsed into:
        ' FullUserInfo here and User there.
        Return Await DoRequestListAnswer(Of Objects.Users.FullUserInfo)(Enums.OrderEnum.AdminSpedGetUsers, spedition, "API").ConfigureAwait(False)
    End Function

    Public Async Function Admin_getSpedUser(spedition As Objects.Speditions.Spedition) As Task(Of ListAnswer(Of Objects.Users.User))
        Return Await DoRequestListAnswer(Of Objects.Users.User)(Enums.OrderEnum.AdminSpedGetUsers, spedition, "API").ConfigureAwait(False)
    End Function

#End Region

End Class
End Namespace
