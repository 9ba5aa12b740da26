' Names a company category by ID. Equality and hashing depend on ID alone, so two instances with
' the same ID but different names count as equal.
Namespace Objects.Maps
    Public Class CompanyCategory
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String

        Public Overrides Function ToString() As String
            Return Name
        End Function
        Public Sub New()

        End Sub
        Friend Sub New(id As Integer, Name As String)
            _ID = id
            _Name = Name
        End Sub

        ''' <summary>
        ''' Any object that is not a CompanyCategory, including Nothing, returns False.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If Not TypeOf obj Is CompanyCategory Then Return False Else Return CType(obj, CompanyCategory).ID = ID
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Adds the ID to a fixed string hash, so equal IDs give equal hashes, as Equals
            ' requires.
            Return "CompanyCategory".GetHashCode + ID
        End Function

    End Class
End Namespace
