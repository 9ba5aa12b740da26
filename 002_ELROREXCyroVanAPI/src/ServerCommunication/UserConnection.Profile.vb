' Profile, money, ban and account operations run as async server requests. Each method passes an
' OrderEnum order and its arguments to a shared request helper and returns the awaited answer.
' ConfigureAwait(False) keeps continuations off the caller's context. The class holds no state of
' its own here.
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.Objects.Money
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.API.Objects.Users

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient

    ''' <summary>
    ''' Only the two account IDs and the amount are sent, sender first. A Nothing account fails at
    ''' .ID before any request is made.
    ''' </summary>
    Public Async Function ExchangeMoney(sender As BankAccount, Receiver As BankAccount, value As Double) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.ExchangeMoney, sender.ID, Receiver.ID, value).ConfigureAwait(False)
    End Function

    Public Async Function getUserBans(id As Integer) As Task(Of ListAnswer(Of Ban))
        Return Await DoRequestListAnswer(Of Ban)(OrderEnum.GetUserBans, id).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' No arguments are sent. The answer is typed FullUserInfo, unlike the UserProfile that
    ''' GetProfileData returns for other users.
    ''' </summary>
    Public Async Function GetOwnProfileData() As Task(Of Answer(Of FullUserInfo))
        Return Await DoRequestAnswer(Of FullUserInfo)(OrderEnum.GetOwnProfile).ConfigureAwait(False)
    End Function

    Public Async Function GetProfileData(username As String) As Task(Of Answer(Of UserProfile))
        Return Await DoRequestAnswer(Of UserProfile)(OrderEnum.GetProfile, username).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' The seven values go out positionally in this order, so the receiving side must read them the
    ''' same way. The birthday may be Nothing.
    ''' </summary>
    Public Async Function SetProfileData(email As String, realname As String, birthday As Date?, residence As String, aboutme As String, KontorActivated As Boolean, deletionFrist As Integer) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.SaveProfile, email, realname, birthday, residence, aboutme, KontorActivated, deletionFrist).ConfigureAwait(False)
    End Function
    ''' <summary>
    ''' Only the reason string goes with the order.
    ''' </summary>
    Public Async Function LeaveSped(reason As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.LeaveSped, reason).ConfigureAwait(False)
    End Function
    ''' <summary>
    ''' The order is sent with no arguments at all.
    ''' </summary>
    Public Async Function DeleteAccount() As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.DeleteAccount).ConfigureAwait(False)
    End Function
End Class


End Namespace
