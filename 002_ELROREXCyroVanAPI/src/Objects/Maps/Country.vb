' Describes a country with its name, short name, MWST rate and currency string. Equality and
' hashing use only ID.
Namespace Objects.Maps
    Public Class Country
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String
        Public ReadOnly Property ShortName As String
        Public ReadOnly Property MWST As Double
        Public ReadOnly Property Currency As String

        Public Sub New()

        End Sub
        Friend Sub New(id As Integer, Name As String, ShortName As String, MWST As Double, Currency As String)
            _ID = id
            _Name = Name
            _ShortName = ShortName
            _Currency = Currency
            _MWST = MWST
        End Sub
        Public Overrides Function ToString() As String
            Return Name
        End Function
        ''' <summary>
        ''' Only the ID is compared, so differing names, rates or currencies do not make two
        ''' countries unequal.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is Country Then
                Return CType(obj, Country).ID = ID
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Hashes a prefixed string of the ID, which keeps it consistent with Equals.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return ("CNTRY" & ID).GetHashCode
        End Function
    End Class
End Namespace
