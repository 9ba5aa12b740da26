' Describes a permission key with default values for ordinary members and for leaders. Instances
' compare and hash by ID only, so two objects with the same ID act as one in sets and
' dictionaries.
Namespace Objects.Speditions
    Public Class Permission
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Key As String
        Public ReadOnly Property DefaultValue As Boolean
        Public ReadOnly Property DefaultValueLeader As Boolean
        Public Sub New()
        End Sub
        Friend Sub New(ID As Integer, key As String, defaultvalue As Boolean, defaultvalueleader As Boolean)
            _ID = ID
            _Key = key
            _DefaultValue = defaultvalue
            _DefaultValueLeader = defaultvalueleader
        End Sub
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj IsNot Permission Then
                Return False
            Else
                Return Me.ID = CType(obj, Permission).ID
            End If
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' Adds ID to a fixed string hash, so equal IDs give equal hashes.
            Return "Permission".GetHashCode + ID
        End Function
    End Class
End Namespace
