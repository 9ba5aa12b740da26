' Reports the outcome of preparing a task. State says which outcome occurred, and each constructor
' sets State together with only the fields that outcome needs. Error outcomes store a single
' detail: an old task id, a position, a freight, a job part, or a missing city name with a map
' list. The four success outcomes share GenericSucessfull for route, companies, maps, freight,
' truck type, job part and cargo market. They then differ only in truck, truck needs and distance.
' Callers must check State first, because fields that outcome does not use keep their defaults or
' Nothing.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Kontor
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Speditions

Namespace Objects.Live
    Public Class PrepareTaskInfo
        'Error and Update
        Private _State As TaskPrepareState
        Private _Id As Integer
        Private _position As TaskPosition
        Private _Missingcity As String
        'More Info
        Private _StartCity As City
        Private _DestCity As City
        Private _StartCompany As Company
        Private _DestCompany As Company
        Private _Maps As List(Of Map)
        Private _Freight As Maps.Freight
        Private _Truck As Truck
        Private _Trucktype As TruckType
        ''' <summary>
        ''' The own-truck and rent-due-to-distance cases store the distance they are given, the
        ''' other two rent cases store -1, and error outcomes leave 0.
        ''' </summary>
        Private _DistanceToTruckPosition As Integer
        Private _KontorPart As JobPart
        ''' <summary>
        ''' Set to Nothing for an own truck, NotSet for plain and distance-based rental, and the
        ''' caller's value for maintenance rental; error outcomes leave the default.
        ''' </summary>
        Private _TruckNeeds As TruckNeedsEnum
        Private _CargoMarket As CargoMarketType

        Public ReadOnly Property State As TaskPrepareState
            Get
                Return _State
            End Get
        End Property
        Public ReadOnly Property Id As Integer
            Get
                Return _Id
            End Get
        End Property
        Public ReadOnly Property position As TaskPosition
            Get
                Return _position
            End Get
        End Property
        Public ReadOnly Property Missingcity As String
            Get
                Return _Missingcity
            End Get
        End Property

        Public ReadOnly Property StartCity As City
            Get
                Return _StartCity
            End Get
        End Property
        Public ReadOnly Property DestCity As City
            Get
                Return _DestCity
            End Get
        End Property
        Public ReadOnly Property StartCompany As Company
            Get
                Return _StartCompany
            End Get
        End Property
        Public ReadOnly Property DestCompany As Company
            Get
                Return _DestCompany
            End Get
        End Property
        Public ReadOnly Property Maps As List(Of Map)
            Get
                Return _Maps
            End Get
        End Property
        Public ReadOnly Property Freight As Maps.Freight
            Get
                Return _Freight
            End Get
        End Property
        Public ReadOnly Property Truck As Truck
            Get
                Return _Truck
            End Get
        End Property
        Public ReadOnly Property Trucktype As TruckType
            Get
                Return _Trucktype
            End Get
        End Property
        Public ReadOnly Property DistanceToTruckPosition As Integer
            Get
                Return _DistanceToTruckPosition
            End Get
        End Property
        Public ReadOnly Property KontorPart As JobPart
            Get
                Return _KontorPart
            End Get
        End Property
        Public ReadOnly Property TruckNeeds As TruckNeedsEnum
            Get
                Return _TruckNeeds
            End Get
        End Property
        Public ReadOnly Property CargoMarket As CargoMarketType
            Get
                Return _CargoMarket
            End Get
        End Property

        Public Sub New()
            'Empty for Deserialisation
        End Sub
        ''' <summary>
        ''' Old-task outcome: only Id is meaningful.
        ''' </summary>
        Public Sub New(id As Integer)
            Me._State = TaskPrepareState.OldTask
            Me._Id = id
        End Sub
        ''' <summary>
        ''' Outcome for a position not near a pause; only position is filled.
        ''' </summary>
        Public Sub New(position As TaskPosition)
            Me._State = TaskPrepareState.NotNearPause
            Me._position = position
        End Sub
        ''' <summary>
        ''' Freight-not-allowed outcome: keeps the freight concerned so callers can report it.
        ''' </summary>
        Friend Sub New(freight As Maps.Freight)
            Me._State = TaskPrepareState.FreightNotAllowed
            Me._Freight = freight
        End Sub
        ''' <summary>
        ''' Kontor-not-ready outcome: keeps the job part concerned.
        ''' </summary>
        Friend Sub New(jobpart As JobPart)
            Me._State = TaskPrepareState.KontorNotReady
            Me._KontorPart = jobpart
        End Sub
        ''' <summary>
        ''' Missing-city outcome: keeps the city name that was not found and the map list; the list
        ''' reference is stored, not copied.
        ''' </summary>
        Friend Sub New(missingcity As String, maplist As List(Of Map))
            Me._State = TaskPrepareState.MissingCity
            Me._Missingcity = missingcity
            Me._Maps = maplist
        End Sub

        ''' <summary>
        ''' The success overloads differ only by signature: this one takes a distance and a Truck,
        ''' the RentTruckDueToDistance one takes a distance without a truck, the plain rent one
        ''' takes neither, and the maintenance one adds TruckNeeds. Changing the argument list
        ''' therefore changes the resulting State.
        ''' </summary>
        Friend Sub New(start As City, dest As City, startComp As Company, destComp As Company, maps As List(Of Map), freight As Maps.Freight, distancetotruckposition As Integer, truck As Truck, trucktype As TruckType, jobpart As JobPart, CargoMarket As CargoMarketType)
            Me._State = TaskPrepareState.SuccessfullOwnTruck
            ' GenericSucessfull leaves State, Truck, TruckNeeds and distance alone, so calling it
            ' after State is set does not overwrite anything set here.
            GenericSucessfull(start, dest, startComp, destComp, maps, freight, trucktype, jobpart, CargoMarket)
            Me._Truck = truck
            Me._TruckNeeds = TruckNeedsEnum.Nothing
            Me._DistanceToTruckPosition = distancetotruckposition
        End Sub
        ''' <summary>
        ''' Rental without a stated reason: no truck, TruckNeeds NotSet, distance -1.
        ''' </summary>
        Friend Sub New(start As City, dest As City, startComp As Company, destComp As Company, maps As List(Of Map), freight As Maps.Freight, trucktype As TruckType, jobpart As JobPart, CargoMarket As CargoMarketType)
            Me._State = TaskPrepareState.SuccessfullRentTruck
            GenericSucessfull(start, dest, startComp, destComp, maps, freight, trucktype, jobpart, CargoMarket)
            Me._Truck = Nothing
            Me._TruckNeeds = TruckNeedsEnum.NotSet
            Me._DistanceToTruckPosition = -1
        End Sub
        ''' <summary>
        ''' Rental because of maintenance: the caller's TruckNeeds records what the own truck needs.
        ''' </summary>
        Friend Sub New(start As City, dest As City, startComp As Company, destComp As Company, maps As List(Of Map), freight As Maps.Freight, trucktype As TruckType, jobpart As JobPart, CargoMarket As CargoMarketType, TruckNeeds As TruckNeedsEnum)
            Me._State = TaskPrepareState.RentTruckDueToMaintenance
            GenericSucessfull(start, dest, startComp, destComp, maps, freight, trucktype, jobpart, CargoMarket)
            Me._Truck = Nothing
            Me._TruckNeeds = TruckNeeds
            Me._DistanceToTruckPosition = -1
        End Sub
        ''' <summary>
        ''' Rental because the own truck is too far: the distance is kept, but no truck is stored.
        ''' </summary>
        Friend Sub New(start As City, dest As City, startComp As Company, destComp As Company, maps As List(Of Map), freight As Maps.Freight, distancetotruckposition As Integer, trucktype As TruckType, jobpart As JobPart, CargoMarket As CargoMarketType)
            Me._State = TaskPrepareState.RentTruckDueToDistance
            GenericSucessfull(start, dest, startComp, destComp, maps, freight, trucktype, jobpart, CargoMarket)
            Me._Truck = Nothing
            Me._DistanceToTruckPosition = distancetotruckposition
            Me._TruckNeeds = TruckNeedsEnum.NotSet
        End Sub

        ''' <summary>
        ''' Copies the fields shared by all four success outcomes; each constructor sets State and
        ''' the truck-specific fields itself.
        ''' </summary>
        Friend Sub GenericSucessfull(start As City, dest As City, startComp As Company, destComp As Company, maps As List(Of Map), freight As Maps.Freight, trucktype As TruckType, jobpart As JobPart, CargoMarket As CargoMarketType)
            Me._StartCity = start
            Me._DestCity = dest
            Me._StartCompany = startComp
            Me._DestCompany = destComp
            Me._Maps = maps
            Me._Freight = freight
            Me._Trucktype = trucktype
            Me._KontorPart = jobpart
            Me._CargoMarket = CargoMarket
        End Sub

    End Class
End Namespace
