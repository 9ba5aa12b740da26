Namespace Objects.Users
    Public Class Ban
        ''' <summary>
        ''' Creates a Ban with no information
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Creates a ban with given parameters
        ''' </summary>
        Friend Sub New(id As Integer, user As User, reason As String, expires As Date, enabled As Boolean, [cdate] As Date, cuser As User, hasacknowledged As Date)
            Me.ID = id
            Me.User = user
            Me.Reason = reason
            Me.Expires = expires
            Me.Enabled = enabled
            Me.CDate = [cdate]
            Me.CUser = cuser
            Me.HasAcknowledged = hasacknowledged
        End Sub


        ''' <summary>
        ''' ID of the Ban
        ''' </summary>
        Public Property ID As Integer

        ''' <summary>
        ''' User in question
        ''' </summary>
        Public Property User As User

        ''' <summary>
        ''' Reason for ban
        ''' </summary>
        Public Property Reason As String

        ''' <summary>
        ''' Expiry-Date of the Ban
        ''' </summary>
        Public Property Expires As Date

        ''' <summary>
        ''' Determines if Ban is enabled
        ''' </summary>
        Public Property Enabled As Boolean

        ''' <summary>
        ''' Timestamp when the ban was placed
        ''' </summary>
        Public Property [CDate] As Date

        ''' <summary>
        ''' User who placed the ban
        ''' </summary>
        Public Property CUser As User

        ''' <summary>
        ''' Timestamp when the user has acknowledged the ban
        ''' </summary>
        Public Property HasAcknowledged As Date
    End Class
End Namespace
