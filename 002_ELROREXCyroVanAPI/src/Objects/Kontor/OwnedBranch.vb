' Pairs a CompanyCity with a Spedition under an ID and a storage capacity, and shows and sorts
' itself by the company's text.
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Speditions

Namespace Objects.Kontor
Public Class OwnedBranch
	Implements IComparable

	Private _ID As Integer
	Public ReadOnly Property ID As Integer
		Get
			Return _ID
		End Get
	End Property
	Private _Company As CompanyCity
	Public ReadOnly Property Company As CompanyCity
		Get
			Return _Company
		End Get
	End Property
	Private _Spedition As Spedition
	Public ReadOnly Property Spedition As Spedition
		Get
			Return _Spedition
		End Get
	End Property
	Private _StorageCapacity As Integer
	Public ReadOnly Property StorageCapacity As Integer
		Get
			Return _StorageCapacity
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return Me.Company.ToString
	End Function

	''' <summary>
	''' Leaves ID and StorageCapacity at 0 and Company and Spedition as Nothing. The filling
	''' constructor is Friend, so code outside this assembly gets only this empty form.
	''' </summary>
	Public Sub New()

	End Sub

	Friend Sub New(id As Integer, Company As CompanyCity, Spedition As Spedition, StorageCapacity As Integer)
		_ID = id
		_Company = Company
		_Spedition = Spedition
		_StorageCapacity = StorageCapacity

	End Sub

	''' <summary>
	''' Orders by the Company texts with a culture-sensitive, case-sensitive compare; any other
	''' argument, Nothing included, counts as equal and returns 0.
	''' </summary>
	Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
		If TypeOf obj Is OwnedBranch Then
            Return String.Compare(Me.Company.ToString, DirectCast(obj, OwnedBranch).Company.ToString)
		End If
		Return 0
	End Function
End Class
End Namespace
