' Compiles only when the CLIENT constant equals "SPED"; otherwise this whole partial class body,
' including these imports, is left out of the build. It adds chat creation, the unread count, and
' reading, sending and editing messages. It also starts a task from telemetry: PrepareTaskStart
' sends job, cargo and truck data and returns a PrepareTaskInfo. AddTask in the announcements part
' later takes that PrepareTaskInfo together with fresh telemetry.
#If CLIENT = "SPED" Then
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.ChatSystem
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.Objects.Telemetry.ETS
Imports ELROREX.CyroVan.API.ServerCommunication.Answers

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits ELROREX.CyroVan.API.ServerCommunication.Helper.AbstractClient

    ''' <summary>
    ''' Open Up a new Chat Subject
    ''' </summary>
    ''' <param name="subject"></param>
    ''' <returns></returns>
    Public Async Function ChatAddNew(subject As String) As Task(Of Answer(Of Chat))
        Return Await DoRequestAnswer(Of Chat)(OrderEnum.ChatAddNew, subject).ConfigureAwait(False)
    End Function

    Public Async Function ChatGetUnreadCount() As Task(Of Answer(Of Integer))
        ' No chat is passed, and the reply is parsed as a single Integer.
        Return Await DoRequestAnswer(Of Integer)(OrderEnum.ChatUnreadCount).ConfigureAwait(False)
    End Function

    Public Async Function ChatMarkRead(chat As Chat) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.ChatMarkRead, chat.ID).ConfigureAwait(False)
    End Function

    Public Async Function ChatSendMessage(chat As Chat, text As String, Optional answerto As ChatMessage = Nothing) As Task(Of GenericAnswer)
        ' A Nothing answerto is sent as message ID 0, so the request always carries three values.
        Return Await DoRequestGeneric(OrderEnum.ChatSendMessage, chat.ID, text, If(answerto Is Nothing, 0, answerto.ID)).ConfigureAwait(False)
    End Function

    Public Async Function ChatMofifyMessage(msg As ChatMessage, text As String) As Task(Of GenericAnswer)
        ' The message is identified by msg.ID alone; the chat is not sent.
        Return Await DoRequestGeneric(OrderEnum.ChatModifyMessage, msg.ID, text).ConfigureAwait(False)
    End Function

    Public Async Function ChatDeleteMessage(msg As ChatMessage) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.ChatDeleteMessage, msg.ID).ConfigureAwait(False)
    End Function

    Public Async Function PrepareTaskStart(telemetryData As ETSData) As Task(Of Answer(Of PrepareTaskInfo))
        ' Twelve values are sent in fixed positions, from the city IDs to the odometer. The game
        ' ID is lowercased first, so an ID given as Ab is sent as ab.
        Dim result = Await DoRequestAnswer(Of PrepareTaskInfo)(OrderEnum.TaskPrepareStart,
                                                               telemetryData.job.sourceCityID,
                                                               telemetryData.job.destinationCityID,
                                                               telemetryData.game.gameID.ToLower,
                                                               telemetryData.job.cargo.name,
                                                               telemetryData.job.cargo.id,
                                                               telemetryData.truck.id,
                                                               telemetryData.job.cargo.marketType,
                                                               telemetryData.job.sourceCompanyID,
                                                               telemetryData.job.destinationCompanyID,
                                                               telemetryData.job.sourceCompany,
                                                               telemetryData.job.destinationCompany,
                                                               telemetryData.truck.odometer).ConfigureAwait(False)

        ' The answer is returned as received; its success is not checked here.
        Return result
    End Function

End Class
End Namespace
#End If
