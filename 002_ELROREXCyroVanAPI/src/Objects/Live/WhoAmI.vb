' Bundles the user info, rank, system admin rank and spedition of the calling user; only the
' Friend constructor sets them.
Namespace Objects.Live
    Public Class WhoAmI
        Public ReadOnly Property User As Users.FullUserInfo
        Public ReadOnly Property Rank As Speditions.Rank
        Public ReadOnly Property SystemAdminRank As Integer
        Public ReadOnly Property OriginalSpedition As Speditions.Spedition
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Stores the four objects as passed. The parameterless constructor leaves all of them
        ''' Nothing and SystemAdminRank zero.
        ''' </summary>
        Friend Sub New(User As Users.FullUserInfo, rank As Speditions.Rank, sysadminrank As Integer, originalSpedition As Speditions.Spedition)
            _User = User
            _Rank = rank
            _SystemAdminRank = sysadminrank
            _OriginalSpedition = originalSpedition
        End Sub

    End Class

End Namespace
