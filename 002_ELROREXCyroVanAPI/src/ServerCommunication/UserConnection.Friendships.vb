' Wraps account requests to the server as one-line calls on the shared AbstractClient helpers.
' Each method picks an OrderEnum value, passes the target's ID or text as arguments, and awaits a
' typed answer. DoRequestGeneric yields a GenericAnswer for plain outcomes, DoRequestAnswer(Of T)
' a single value and DoRequestListAnswer(Of T) a list.
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

    'API-Key
    Public Async Function AddAPIKey(description As String) As Task(Of Answer(Of String))
        Return Await DoRequestAnswer(Of String)(OrderEnum.AddAPIKey, description).ConfigureAwait(False)
    End Function


    'User
    Public Async Function FriendshipRequestAccept(user As Objects.Users.User) As Task(Of GenericAnswer)
        ' Only user.ID travels to the server, so a Nothing user throws NullReferenceException here
        ' before any request is sent. The same holds for the other methods that take a user.
        Return Await DoRequestGeneric(OrderEnum.FriendshipRequestAccept, user.ID).ConfigureAwait(False)
    End Function
    Public Async Function FriendshipRequestAdd(user As Objects.Users.User) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.FriendshipRequestAdd, user.ID).ConfigureAwait(False)
    End Function
    Public Async Function FriendshipRequestDecline(user As Objects.Users.User) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.FriendshipRequestDecline, user.ID).ConfigureAwait(False)
    End Function
    Public Async Function FriendshipRequestGet() As Task(Of ListAnswer(Of Objects.Users.FriendshipRequest))
        Return Await DoRequestListAnswer(Of Objects.Users.FriendshipRequest)(OrderEnum.FriendshipRequestGet).ConfigureAwait(False)
    End Function
    Public Async Function FriendshipList() As Task(Of ListAnswer(Of Objects.Users.User))
        Return Await DoRequestListAnswer(Of Objects.Users.User)(OrderEnum.FriendshipList).ConfigureAwait(False)
    End Function
    Public Async Function FriendshipDismiss(user As Objects.Users.User) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.FriendshipDismiss, user.ID).ConfigureAwait(False)
    End Function

    'OTP
    Public Async Function AddOTP() As Task(Of Answer(Of String))
        ' Awaited without ConfigureAwait(False), so the continuation resumes on the caller's
        ' synchronization context when one exists.
        Return Await DoRequestAnswer(Of String)(OrderEnum.AddOTP)
    End Function

End Class
End Namespace
