' Creates, answers, closes and reopens support tickets and sends applications. A local file can be
' attached as a sanitised file name plus Base64 content. When the attachment path is empty or the
' file does not exist, the request goes out without the two attachment arguments instead of
' failing.
Imports System.IO
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.Objects.TicketSystem
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports Google.Protobuf.WellKnownTypes
Imports ICSharpCode.SharpZipLib.Zip

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

#Region "Tickets"

    Async Function TicketNew(subject As String, text As String, attatchment As String) As Task(Of GenericAnswer)
        ' In Visual Basic, comparing a string to "" is also true for Nothing, so a null path takes
        ' this branch too.
        If attatchment = "" OrElse Not File.Exists(attatchment) Then
            Return Await DoRequestListAnswer(Of Ticket)(OrderEnum.TicketNew, subject, text).ConfigureAwait(False)
        End If
        ' Spaces in the file name become underscores, so "my log.txt" is sent as "my_log.txt"; the
        ' content follows as Base64.
        Return Await DoRequestListAnswer(Of Ticket)(OrderEnum.TicketNew, subject, text, Path.GetFileName(attatchment).Replace(" ", "_"), Funktionen.FileToBase64(attatchment)).ConfigureAwait(False)
    End Function

    Async Function TicketAnswer(tick As Ticket, text As String, attachmentPath As String) As Task(Of GenericAnswer)
        ' Tickets flagged isHP go through a separate order and never carry an attachment, even
        ' when a valid path is given.
        If tick.isHP Then
            Return Await DoRequestGeneric(OrderEnum.TicketAnswerHP, tick.ID, text).ConfigureAwait(False)

        End If
        If String.IsNullOrWhiteSpace(attachmentPath) OrElse Not File.Exists(attachmentPath) Then
            Return Await DoRequestGeneric(OrderEnum.TicketAnswer, tick.ID, text).ConfigureAwait(False)
        End If
        Return Await DoRequestGeneric(OrderEnum.TicketAnswer, tick.ID, text, Path.GetFileName(attachmentPath).Replace(" ", "_"), Funktionen.FileToBase64(attachmentPath)).ConfigureAwait(False)
    End Function

    Async Function TicketClose(tick As Ticket) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.TicketClose, tick.ID).ConfigureAwait(False)
    End Function


    Async Function GetActiveUserTasks() As Task(Of Answer(Of ActiveUserTasks))
        ' Takes a single flag argument and yields one ActiveUserTasks object, not a list.
        Return Await DoRequestAnswer(Of ActiveUserTasks)(OrderEnum.TaskGetActive, True).ConfigureAwait(False)
    End Function

#End Region

    Async Function TicketReopen(tick As Ticket) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.TicketReopen, tick.ID).ConfigureAwait(False)
    End Function


    Async Function NewApplication(spedition As String, text As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.ApplicationSend, spedition, text).ConfigureAwait(False)
    End Function

End Class
End Namespace
