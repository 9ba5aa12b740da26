' Groups OTP-guarded requests with language and chat calls. The OTP methods first await the
' OTPHandler delegate supplied at construction to obtain a code, then pass it to the DoOTPRequest
' helpers together with any further arguments. The other methods use the ordinary request helpers.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.ChatSystem
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication.Answers

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

    Public Async Function CheckOTP() As Task(Of Answer(Of Boolean))
        ' The handler runs before the request is built, so if it throws or its task faults, no
        ' request is sent.
        Return Await Me.DoOTPRequestAnswer(Of Boolean)(OrderEnum.CheckOTP, Await Me.OTPHandler.Invoke())
    End Function

    Public Async Function DeleteOTP() As Task(Of GenericAnswer)
        Return Await Me.DoOTPRequestGeneric(OrderEnum.DeleteOTP, Await Me.OTPHandler.Invoke())
    End Function

    Public Async Function SetLanguage(lang As String) As Task(Of GenericAnswer)
        Return Await DoRequestGenericWithoutAnswer(OrderEnum.SetLanguage, lang).ConfigureAwait(False)
    End Function

    Public Async Function PlusTransferTime(user As User, time As TimeSpan) As Task(Of Answer(Of String))
        ' VB evaluates arguments left to right, so the handler is awaited before user.ID is read,
        ' and a Nothing user still prompts for the code before throwing. Time goes as ticks, e.g.
        ' one hour is 36,000,000,000.
        Return Await Me.DoOTPRequestAnswer(Of String)(OrderEnum.PlusTransferTime, Await Me.OTPHandler.Invoke(), user.ID, time.Ticks)
    End Function

    Public Async Function ChatGetOwnChats() As Task(Of ListAnswer(Of Chat))
        Return Await Me.DoRequestListAnswer(Of Chat)(OrderEnum.ChatGetChats).ConfigureAwait(False)
    End Function

    Public Async Function ChatGetMessage(chat As Chat) As Task(Of ListAnswer(Of ChatMessage))
        Return Await Me.DoRequestListAnswer(Of ChatMessage)(OrderEnum.ChatGetMessages, chat.ID).ConfigureAwait(False)
    End Function

    Public Async Function ChatGetMessage(chat As Chat, sinceDate As Date) As Task(Of ListAnswer(Of ChatMessage))
        Return Await Me.DoRequestListAnswer(Of ChatMessage)(OrderEnum.ChatGetMessages, chat.ID, sinceDate).ConfigureAwait(False)
    End Function

End Class
End Namespace
