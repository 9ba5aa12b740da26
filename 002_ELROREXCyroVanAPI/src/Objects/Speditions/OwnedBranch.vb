' Represents one branch that a spedition owns in a company city, with its place capacities,
' current use and stored spare parts. The NotFull flags and the stored cargo mass are computed on
' each read from the fields set by the Friend constructor. Equality rests on ID alone.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Maps
Imports UnitsNet
Namespace Objects.Speditions
    Public Class OwnedBranch
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Spedition As Spedition
        Public ReadOnly Property CompanyCity As CompanyCity
        Public ReadOnly Property Comment As String
        Public ReadOnly Property MaintenancePlaces As Integer
        Public ReadOnly Property TruckParkplaces As Integer
        Public ReadOnly Property TrailerParkplaces As Integer
        Public ReadOnly Property BreakbulkCargoPlace As Integer
        Public ReadOnly Property TruckParkplacesUsed As Integer
        Public ReadOnly Property MaintenancePlacesUsed As Integer
        Public ReadOnly Property SparePartsInStorage As List(Of KeyValuePair(Of SparePart, Integer))
        Public ReadOnly Property TruckParkplacesNotFull As Boolean
            Get
                ' True only while fewer places are used than exist, so equal counts mean the
                ' branch is full.
                Return TruckParkplaces > TruckParkplacesUsed
            End Get
        End Property
        Public ReadOnly Property MaintenancePlacesNotFull As Boolean
            Get
                Return MaintenancePlaces > MaintenancePlacesUsed
            End Get
        End Property
        ''' <summary>
        ''' Excluded from Newtonsoft JSON output, since its value is derived from
        ''' SparePartsInStorage.
        ''' </summary>
        <Newtonsoft.Json.JsonIgnore>
        Public ReadOnly Property BreakbulkCargoFilled As Mass
            Get
                ' Each entry adds count times 1000 / PartsPerTon kilograms, so 50 parts at 200 per
                ' ton add 250 kg. Sum throws if the list is Nothing, as it is after the
                ' parameterless constructor.
                Return Mass.FromKilograms(SparePartsInStorage.Sum(Function(x) x.Value * (1000 / x.Key.PartsPerTon)))
            End Get
        End Property
        Public Sub New()
        End Sub
        Friend Sub New(id As Integer, sped As Spedition, companycity As CompanyCity, comment As String, maintenanceplaces As Integer, truckparkplaces As Integer, trailerparkplaces As Integer, breakbulkcargoplace As Integer, truckparkplacesused As Integer, maintplacesused As Integer, sparepartsstorage As List(Of KeyValuePair(Of SparePart, Integer)))
            _ID = id
            _Spedition = sped
            _CompanyCity = companycity
            _Comment = comment
            _MaintenancePlaces = maintenanceplaces
            _TruckParkplaces = truckparkplaces
            _TrailerParkplaces = trailerparkplaces
            _BreakbulkCargoPlace = breakbulkcargoplace
            _TruckParkplacesUsed = truckparkplacesused
            _MaintenancePlacesUsed = maintplacesused
            _SparePartsInStorage = sparepartsstorage
        End Sub

        Public Overrides Function Equals(obj As Object) As Boolean
            ' Two branches are equal when their IDs match, whatever their other fields hold.
            If TypeOf obj Is OwnedBranch Then
                Return CType(obj, OwnedBranch).ID = ID
            Else
                Return False
            End If
        End Function
    End Class
End Namespace
