Namespace Objects.Users
    ''' <summary>
    ''' Represents a Friendship-Request
    ''' </summary>
    Public Class FriendshipRequest
        ''' <summary>
        ''' Creates a Friendship-Request with no information
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Creates a Friendship-Request with given parameters
        ''' </summary>
        ''' <param name="user">User to request</param>
        ''' <param name="isOutgoing">Determines if the Request is outgoing or incoming</param>
        Friend Sub New(user As User, isOutgoing As Boolean)
            Me.User = user
            Me.isOutgoing = isOutgoing
        End Sub

        ''' <summary>
        ''' Reference to the User
        ''' </summary>
        Public Property User As User

        ''' <summary>
        ''' Determines, if the Request is outgoing or incoming
        ''' </summary>
        Public Property isOutgoing As Boolean
    End Class
End Namespace
