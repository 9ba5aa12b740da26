' Describes a map with its name, short name, game and flags. Needs optionally points to another
' map that City.InGameName falls back to when a city has no name for this map. Equality and
' hashing use only ID.
Namespace Objects.Maps
    Public Class Map
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String
        Public ReadOnly Property ShortName As String
        Public ReadOnly Property Game As String
        Public ReadOnly Property IsImported As Boolean

        Public ReadOnly Property IsOriginal As Boolean

        ''' <summary>
        ''' Nothing when the map has no base map. In that case City.InGameName stops following the
        ''' chain and returns the city's first stored name.
        ''' </summary>
        Public ReadOnly Property Needs As Map


        Public Sub New()

        End Sub

        Friend Sub New(id As Integer, name As String, shortname As String, game As String, isImported As Boolean, isOriginal As Boolean, Needs As Map)
            _ID = id
            _Name = name
            _ShortName = shortname
            _Game = game
            _IsImported = isImported
            _IsOriginal = isOriginal
            _Needs = Needs
        End Sub
        Public Overrides Function ToString() As String
            Return Name & " (" & ShortName & ")"
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return ("MAP" & ID).GetHashCode
        End Function
        ''' <summary>
        ''' Maps are equal when their IDs match. City.InGameName looks maps up by ID in the same
        ''' way.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If Not TypeOf obj Is Map Then Return False
            Return CType(obj, Map).ID = ID
        End Function
    End Class
End Namespace
