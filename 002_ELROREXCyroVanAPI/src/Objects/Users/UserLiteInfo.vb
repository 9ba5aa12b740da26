' Provides a light user record: ID, name, last task time, main bank account and picture URL. When
' the user is in a Spedition, it also holds the Spedition, a LiteRank and the join date.
' FormatName and ToString build the display name from the Spedition short name. Equals matches by
' ID while CompareTo orders by UserName, so equality and sorting use different keys.
Namespace Objects.Users
    Public Class UserLiteInfo
        Implements IComparable

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property UserName As String
        Public ReadOnly Property Rank As Speditions.LiteRank
        Public ReadOnly Property LastTaskTime As Date
        Public ReadOnly Property MainBankAccount As Money.LiteBankAccount
        Public ReadOnly Property ProfilePicURL As String
        Public ReadOnly Property Spedition As Objects.Speditions.Spedition


        Public ReadOnly Property InSped As Boolean
            Get
                Return Me.Spedition IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property FormatName As String
            Get
                If Not Me.InSped Then
                    Return Me.UserName
                End If
                Return $"[{Me.Spedition.ShortName}] {Me.UserName}"
            End Get
        End Property

        Public ReadOnly Property SpeditionJoinDate As Date?


        Public Overrides Function ToString() As String
            Return Me.FormatName
        End Function


        ''' <summary>
        ''' Builds a user outside any Spedition. Spedition, Rank and SpeditionJoinDate remain
        ''' Nothing, so InSped is False.
        ''' </summary>
        Friend Sub New(ID As Integer, UserName As String, lastTaskTime As Date, ProfilePicURL As String, mainBankAccount As Money.LiteBankAccount)
            Me.UserName = UserName
            Me.LastTaskTime = lastTaskTime
            Me.MainBankAccount = mainBankAccount
            Me.ProfilePicURL = ProfilePicURL
            Me.ID = ID
        End Sub


        ''' <summary>
        ''' Builds a user in a Spedition, adding Spedition, rank and join date. If Sped is passed as
        ''' Nothing, FormatName falls back to the bare UserName.
        ''' </summary>
        Friend Sub New(ID As Integer, userName As String, lastTaskTime As Date, ProfilePicURL As String, Sped As Objects.Speditions.Spedition,
                        rank As Speditions.LiteRank, mainBankAccount As Money.LiteBankAccount, speditionJoinDate As Date?)
            Me.UserName = userName
            Me.LastTaskTime = lastTaskTime
            Me.ProfilePicURL = ProfilePicURL
            Me.Spedition = Sped
            Me.Rank = rank
            Me.LastTaskTime = lastTaskTime
            Me.MainBankAccount = mainBankAccount
            Me.SpeditionJoinDate = speditionJoinDate
            Me.ID = ID
        End Sub

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Only ID is compared, so two entries with equal IDs but different names are equal.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean

            If TypeOf obj Is UserLiteInfo Then
                Return DirectCast(obj, UserLiteInfo).ID.Equals(Me.ID)
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Orders by culture-sensitive UserName comparison, so "alpha" sorts before "beta". A
        ''' non-UserLiteInfo argument returns 0. Two entries with the same name also return 0, even
        ''' when Equals is False because their IDs differ. This instance's UserName must be set,
        ''' since CompareTo is called on it.
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            If TypeOf obj Is UserLiteInfo Then
                Return Me.UserName.CompareTo(DirectCast(obj, UserLiteInfo).UserName)
            Else
                Return 0
            End If
        End Function
    End Class
End Namespace
