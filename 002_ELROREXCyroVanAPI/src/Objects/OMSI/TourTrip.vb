Namespace Objects.OMSI
    Public Class TourTrip
        Private _ID As Integer
        Private _Tour As Tour
        Private _Trip As Trip
        Private _BusStops As List(Of TripBusStop)
        Private _Profile As Integer
        Private _StartTime As DateTime

        ''' <summary>
        ''' ID of the TourTrip in CyroVan
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' Tour this is included in
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Tour As Tour
            Get
                Return _Tour
            End Get
        End Property

        ''' <summary>
        ''' the basic Trip of the TourTrip
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Trip As Trip
            Get
                Return _Trip
            End Get
        End Property

        ''' <summary>
        ''' Currently saved Stops of the TourTrip
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property BusStops As List(Of TripBusStop)
            Get
                Return _BusStops
            End Get
        End Property

        ''' <summary>
        ''' Calculation Profile for the Driven Result
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Profile As Integer
            Get
                Return _Profile
            End Get
        End Property

        ''' <summary>
        ''' At what time does this Tour drive
        ''' Only the Time is relevant
        ''' Use Time.Date as it is an date without Informations
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property StartTime As DateTime
            Get
                Return _StartTime
            End Get
        End Property

        Public Sub New()

        End Sub

        Friend Sub New(ByVal ID As Integer,
                       ByVal Trip As Trip,
                       ByVal Tour As Tour,
                       ByVal BusStops As List(Of TripBusStop),
                       ByVal profile As Integer,
                       starttime As Date)
            _ID = ID
            _Trip = Trip
            _Tour = Tour
            _BusStops = BusStops
            _Profile = profile
            _StartTime = starttime
        End Sub
    End Class
End Namespace
