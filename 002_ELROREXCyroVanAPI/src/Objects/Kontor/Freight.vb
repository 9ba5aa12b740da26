' Describes a freight type: a price coefficient, two flags, and the company categories allowed as
' its source and as its sink. The two indexed properties answer whether a given category may send
' or receive it. Equality and hashing go by ID only.
Imports Newtonsoft.Json

Namespace Objects.Kontor
	Public Class Freight
		Private _ID As Integer
		Public ReadOnly Property ID As Integer
			Get
				Return _ID
			End Get
		End Property

		Private _Name As String
		Public ReadOnly Property Name As String
			Get
				Return _Name
			End Get
		End Property

		Private _PrizeCoeffizient As Double
		Public ReadOnly Property PrizeCoeffizient As Double
			Get
				Return _PrizeCoeffizient
			End Get
		End Property

		Private _Enabled As Boolean
		Public ReadOnly Property Enabled As Boolean
			Get
				Return _Enabled
			End Get
		End Property

		Private _isSpecialFreight As Boolean
		Public ReadOnly Property isSpecialFreight As Boolean
			Get
				Return _isSpecialFreight
			End Get
		End Property

		Private _SourceAllowedCompanies As HashSet(Of Objects.Maps.CompanyCategory)
		Public ReadOnly Property SourceAllowedCompanies As HashSet(Of Objects.Maps.CompanyCategory)
			Get
				Return _SourceAllowedCompanies
			End Get
		End Property

		Private _SinkAllowedCompanies As HashSet(Of Objects.Maps.CompanyCategory)
		Public ReadOnly Property SinkAllowedCompanies As HashSet(Of Objects.Maps.CompanyCategory)
			Get
				Return _SinkAllowedCompanies
			End Get
		End Property

		''' <summary>
		''' This is the default property, so freight(category) reads SourceAllowed; it is excluded
		''' from JSON. Both category sets must be non-Nothing, which the parameterless constructor
		''' does not ensure.
		''' </summary>
		<JsonIgnore>
		Default Public ReadOnly Property SourceAllowed(Category As Maps.CompanyCategory) As Boolean
			Get
				Return SourceAllowedCompanies.Contains(Category)
			End Get
		End Property

		Public ReadOnly Property SinkAllowed(Category As Maps.CompanyCategory) As Boolean
			Get
				Return SinkAllowedCompanies.Contains(Category)
			End Get
		End Property

		Public Sub New()

		End Sub

		Friend Sub New(id As Integer, Name As String, PrizeCoeffizient As Double, Enabled As Boolean, isSpecialFreight As Boolean, SourceAllowedCompanies As HashSet(Of Maps.CompanyCategory), SinkAllowedCompanies As HashSet(Of Maps.CompanyCategory))
			_ID = id
			_Name = Name
			_PrizeCoeffizient = PrizeCoeffizient
			_Enabled = Enabled
			_isSpecialFreight = isSpecialFreight
			_SourceAllowedCompanies = SourceAllowedCompanies
			_SinkAllowedCompanies = SinkAllowedCompanies
		End Sub

		Public Overrides Function GetHashCode() As Integer
			' The hash comes from the ID alone, in line with Equals. For example, ID 7 hashes the
			' string "FREIGHT7", so two instances with the same ID get the same hash.
			Return ("FREIGHT" & ID).GetHashCode
		End Function

		Public Overrides Function ToString() As String
			Return Name
		End Function

		Public Overrides Function Equals(obj As Object) As Boolean
			' A JobOfferFreight with the same ID also counts as equal. Any other type, including
			' Nothing, counts as unequal.
			If TypeOf obj Is Freight Then
				Return DirectCast(obj, Freight).ID = ID
			ElseIf TypeOf obj Is JobOfferFreight Then
				Return DirectCast(obj, JobOfferFreight).ID = ID
			Else
				Return False
			End If
		End Function
	End Class
End Namespace
