' Holds one note with an ID, a title, a text, a timestamp and two User references, User and
' AdminUser. Unlike the read-only user objects, its properties have public setters, so the note
' can also be filled after construction.
Imports ELROREX.CyroVan.API.Enums

Namespace Objects.Users
    Public Class UserAdminNote

        Public Sub New()
        End Sub

        Friend Sub New(id As Integer, user As User, adminuser As User, timestamp As Date, title As String, text As String)
            Me.ID = id
            Me.User = user
            Me.AdminUser = adminuser
            Me.Timestamp = timestamp
            Me.Title = title
            Me.Text = text
        End Sub

        Public Property ID As Integer
        Public Property User As User
        Public Property AdminUser As User
        Public Property Timestamp As Date
        Public Property Title As String
        Public Property Text As String
    End Class
End Namespace
