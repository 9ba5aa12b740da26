' Gives a minimal user reference (ID, name, profile picture URL and optional Spedition). It can be
' built directly or reduced from a UserProfile or FullUserInfo. FormatName and ToString prefix the
' Spedition short name when InSped is True, and equality is decided by ID alone.
Namespace Objects.Users
    Public Class User

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property UserName As String
        Public ReadOnly Property ProfilePicURL As String

        Public ReadOnly Property Spedition As Objects.Speditions.Spedition

        Public ReadOnly Property InSped As Boolean
            Get
                Return Me.Spedition IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property FormatName As String
            Get
                ' Goes through InSped instead of testing Spedition directly. ShortName "XY" and
                ' UserName "driver1" give "[XY] driver1".
                If Not Me.InSped Then
                    Return Me.UserName
                End If
                Return $"[{Me.Spedition.ShortName}] {Me.UserName}"
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Me.FormatName
        End Function

        Friend Sub New(ID As Integer, UserName As String, ProfilePicURL As String)
            Me.UserName = UserName
            Me.ProfilePicURL = ProfilePicURL
            Me.ID = ID
        End Sub

        Friend Sub New(ID As Integer, userName As String, ProfilePicURL As String,
                      Spedition As Objects.Speditions.Spedition)
            Me.UserName = userName
            Me.ProfilePicURL = ProfilePicURL
            Me.Spedition = Spedition
            Me.ID = ID
        End Sub

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Copies only UserName, Spedition and ID from the profile, so ProfilePicURL stays Nothing.
        ''' A Nothing profile throws a NullReferenceException on the first property access.
        ''' </summary>
        Public Sub New(profile As UserProfile)
            Me.UserName = profile.UserName
            Me.Spedition = profile.Spedition
            Me.ID = profile.ID
        End Sub

        ''' <summary>
        ''' Performs the same three-value reduction as the UserProfile overload, here taking the
        ''' values from a FullUserInfo.
        ''' </summary>
        Public Sub New(profile As FullUserInfo)
            Me.UserName = profile.UserName
            Me.Spedition = profile.Spedition
            Me.ID = profile.ID
        End Sub

        ''' <summary>
        ''' Instances count as equal whenever their IDs match, regardless of name, picture or
        ''' Spedition.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean

            If TypeOf obj Is User Then
                Return DirectCast(obj, User).ID.Equals(Me.ID)
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
