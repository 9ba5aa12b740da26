Option Explicit On
Option Infer On
Option Strict On

Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Live

Namespace ServerCommunication

    Partial Public Class UserConnection
        Inherits AbstractClient

#Region "Convoy"
        ''' <summary>
        ''' Returns you who to you
        ''' </summary>
        ''' <returns></returns>
        Public Async Function WhoAmI() As Task(Of Answer(Of WhoAmI))
            Return Await DoRequestAnswer(Of WhoAmI)(OrderEnum.WhoAmI).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Stars a normal convoy
        ''' </summary>
        ''' <param name="name">optional name</param>
        ''' <returns></returns>
        Public Async Function StartConvoy(ByVal name As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.ConvoyStart, name).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Joins a convoy
        ''' </summary>
        ''' <param name="name">convoy name</param>
        ''' <returns></returns>
        Public Async Function JoinConvoy(ByVal name As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.ConvoyJoin, name).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Leaves the convoy
        ''' </summary>
        ''' <returns></returns>
        Public Async Function LeaveConvoy() As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.ConvoyLeave).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Ends the convoy
        ''' </summary>
        ''' <returns></returns>
        Public Async Function EndConvoy() As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.ConvoyFinish).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Invites people to the convoy
        ''' </summary>
        ''' <param name="list">list of usernames</param>
        ''' <returns></returns>
        Public Async Function InviteToConvoy(ByVal list As List(Of String)) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.ConvoyInvite, list).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Adds a planned convoy
        ''' </summary>
        ''' <param name="intern">Intern</param>
        ''' <param name="start">start</param>
        ''' <param name="dest">destination</param>
        ''' <param name="StartPoint">start point</param>
        ''' <param name="DestPoint">destination point</param>
        ''' <param name="Title">title</param>
        ''' <param name="Description">description</param>
        ''' <param name="timestamp">timestamp</param>
        ''' <returns></returns>
        Public Async Function PlannedConvoyAdd(ByVal intern As Boolean, ByVal start As City, ByVal dest As City, ByVal StartPoint As String, ByVal DestPoint As String, ByVal Title As String, ByVal Description As String, ByVal timestamp As Date) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.PlannedConvoyAdd, intern, start.ID, dest.ID, StartPoint, DestPoint, Title, Description, timestamp).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' changes a planned convoy
        ''' </summary>
        ''' <param name="pC">planned convoy to change</param>
        ''' <param name="title">new title</param>
        ''' <param name="Description">new description</param>
        ''' <param name="StartPoint">new start point</param>
        ''' <param name="DestPoint">new dest point</param>
        ''' <returns></returns>
        Public Async Function PlannedConvoyChange(ByVal pC As PlannedConvoy, ByVal title As String, ByVal Description As String, ByVal StartPoint As String, ByVal DestPoint As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.PlannedConvoyChange, pC.ID, title, Description, StartPoint, DestPoint).ConfigureAwait(False)
        End Function

#End Region

    End Class

End Namespace
