' Defines read-only records for a change-log entry, for a spedition, and for a spedition with
' application image and text. A Spedition is built either from raw fields or by copying from a
' FullSpeditionInfo. Two Spedition instances are equal whenever their IDs match, whatever their
' names. The parameterless constructors leave every property at its default.
Namespace Objects.Speditions
    Public Class SpedChangeLogEntry
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property User As Users.User
        Public ReadOnly Property Timestamp As DateTime
        Public ReadOnly Property Type As API.Enums.SpeditionChangeEntryType
        Public ReadOnly Property Comment As String
        Friend Sub New(id As Integer, user As Users.User, timestamp As Date, type As Enums.SpeditionChangeEntryType, comment As String)
            Me.ID = id
            Me.Timestamp = timestamp
            Me.User = user
            Me.Comment = comment
            Me.Type = type
        End Sub
        Public Sub New()

        End Sub
    End Class
    ''' <summary>
    ''' Represents a Spedition
    ''' </summary>
    Public Class Spedition
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String
        Public ReadOnly Property ShortName As String
        Public ReadOnly Property IsRealEco As Boolean
        Public Overrides Function ToString() As String
            ' Returns only Name, so lists that display Spedition objects show the name.
            Return Name
        End Function
        Public Sub New()
        End Sub
        Friend Sub New(id As Integer, name As String, shortName As String, isRealEco As Boolean)
            Me.ID = id
            Me.Name = name
            Me.ShortName = shortName
            Me.IsRealEco = isRealEco
        End Sub
        Public Sub New(spedInfo As FullSpeditionInfo)
            ' Copies only the four fields that Spedition exposes; any other data in spedInfo is
            ' not kept.
            ID = spedInfo.ID
            Name = spedInfo.Name
            ShortName = spedInfo.ShortName
            IsRealEco = spedInfo.IsRealEco
        End Sub
        Public Overrides Function Equals(obj As Object) As Boolean
            ' TypeOf also accepts subclasses, while a Nothing obj fails the test and returns
            ' False. Only ID is compared, so two objects with ID 5 but different names are equal.
            If TypeOf obj Is Spedition Then
                Return ID = DirectCast(obj, Spedition).ID
            Else
                Return False
            End If
        End Function
    End Class
    Public Class SpeditionWithApplInfo
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String
        Public ReadOnly Property ShortName As String
        Public ReadOnly Property ApplImg As String
        Public ReadOnly Property ApplText As String
        Public ReadOnly Property IsRealEco As Boolean
        Public Overrides Function ToString() As String
            ' Name Alpha with ShortName AL gives "Alpha(AL)", with no space before the
            ' parenthesis.
            Return Name & "(" & ShortName & ")"
        End Function
        Friend Sub New(id As Integer, name As String, shortName As String, applImg As String, applText As String, isRealEco As Boolean)
            Me.ID = id
            Me.Name = name
            Me.ShortName = shortName
            Me.ApplImg = applImg
            Me.ApplText = applText
            Me.IsRealEco = isRealEco
        End Sub
        Public Sub New()

        End Sub
    End Class
End Namespace
