' Records one user's absence with a start, an end (Ende) and a description. It exposes a display
' name that stays safe when no user is set.
Namespace Objects.Speditions

    Public Class Vacation

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property User As ELROREX.CyroVan.API.Objects.Users.User
        Public ReadOnly Property UserName As String
            Get
                ' Returns an empty string instead of throwing when User is Nothing; otherwise
                ' returns the user's FormatName.
                Return If(User Is Nothing, "", User.FormatName)
            End Get
        End Property
        Public ReadOnly Property Description As String
        Public ReadOnly Property Start As Date
        Public ReadOnly Property Ende As Date

        Friend Sub New(id As Integer, user As ELROREX.CyroVan.API.Objects.Users.User, start As Date, ende As Date, Description As String)
            _ID = id
            _User = user
            _Start = start
            _Ende = ende
            _Description = Description
        End Sub

        Public Sub New()
        End Sub

    End Class

End Namespace
