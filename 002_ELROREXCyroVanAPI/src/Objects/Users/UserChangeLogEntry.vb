' Records one change-log entry for a User: its ID, timestamp, UserChangeEntryType and comment. All
' of these are read-only and set by the Friend constructor.
Imports ELROREX.CyroVan.API.Enums

Namespace Objects.Users
    Public Class UserChangeLogEntry

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property User As User
        Public ReadOnly Property Timestamp As Date
        Public ReadOnly Property Type As UserChangeEntryType
        Public ReadOnly Property Comment As String


        Friend Sub New(id As Integer, user As User, timestamp As Date, type As UserChangeEntryType, comment As String)
            Me.ID = id
            Me.Timestamp = timestamp
            Me.User = user
            Me.Comment = comment
            Me.Type = type
        End Sub

        ''' <summary>
        ''' Leaves User Nothing, Comment Nothing and Type at the enum's zero value.
        ''' </summary>
        Public Sub New()

        End Sub

    End Class
End Namespace
