Namespace Objects.OMSI
    Public Class DrivenTrip
        Private _ID As Integer
        Private _StartDate As DateTime
        Private _EndDate As DateTime?
        Private _BaseDate As DateTime
        Private _TourTrip As TourTrip
        Private _Map As Map
        Private _StartKM As Double
        Private _EndKM As Double?
        Private _Value As Integer?
        Private _RealtimeBoni As Double?
        Private _FollowupBoni As Double?
        Private _Tax As Double?
        Private _ResultValue As Double?
        Private _State As Enums.OMSITaskState
        Private _User As Users.User
        Private _Spedition As Speditions.Spedition
        Private _RegisteredBusStops As List(Of DrivenTripBusStop)

        ''' <summary>
        '''ID of the Trip result
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' VisibleID of the Trip result
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property VisibleID As String
            Get
                Return "#" & ID.ToString("N0").Replace(".", "'").Replace(",", "'")
            End Get
        End Property

        ''' <summary>
        '''StartDate of the task
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property StartDate As DateTime
            Get
                Return _StartDate
            End Get
        End Property

        ''' <summary>
        '''EndDate of the task
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property EndDate As DateTime?
            Get
                Return _EndDate
            End Get
        End Property

        ''' <summary>
        ''' BaseDate, normaly StartDate of the Task
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property BaseDate As DateTime
            Get
                Return _BaseDate
            End Get
        End Property

        ''' <summary>
        ''' The driven TourTrip
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property TourTrip As TourTrip
            Get
                Return _TourTrip
            End Get
        End Property

        ''' <summary>
        ''' On which Map this was driven
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Map As Map
            Get
                Return _Map
            End Get
        End Property

        ''' <summary>
        ''' AT what KM is the Bus Started
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property StartKM As Double
            Get
                Return _StartKM
            End Get
        End Property

        ''' <summary>
        ''' At what KM this was finished
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property EndKM As Double?
            Get
                Return _EndKM
            End Get
        End Property

        ''' <summary>
        ''' Current Value of this Task
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Value As Integer?
            Get
                Return _Value
            End Get
        End Property

        ''' <summary>
        ''' Realtime Boni of this Task
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property RealtimeBoni As Double?
            Get
                Return _RealtimeBoni
            End Get
        End Property

        ''' <summary>
        ''' Followup Boni of this Task
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property FollowupBoni As Double?
            Get
                Return _FollowupBoni
            End Get
        End Property

        ''' <summary>
        ''' Tax of this task
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Tax As Double?
            Get
                Return _Tax
            End Get
        End Property

        ''' <summary>
        ''' Result Value of this task
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property ResultValue As Double?
            Get
                Return _ResultValue
            End Get
        End Property

        ''' <summary>
        ''' State of this Task
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property State As Enums.OMSITaskState
            Get
                Return _State
            End Get
        End Property

        ''' <summary>
        ''' User who driven this Task
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property User As Users.User
            Get
                Return _User
            End Get
        End Property

        ''' <summary>
        ''' Spedition which this Task has been driven for
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Spedition As Speditions.Spedition
            Get
                Return _Spedition
            End Get
        End Property

        ''' <summary>
        ''' A List of BusStops registered for this Trip
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property RegisteredBusStops As List(Of DrivenTripBusStop)
            Get
                Return _RegisteredBusStops
            End Get
        End Property


        Friend Sub New(ByVal id As Integer,
                       ByVal startdate As DateTime,
                       ByVal enddate As DateTime?,
                       ByVal basedate As DateTime,
                       ByVal tourtrip As TourTrip,
                       ByVal map As Map,
                       ByVal startkm As Double,
                       ByVal endkm As Double?,
                       ByVal value As Integer?,
                       ByVal realtimeboni As Double?,
                       ByVal followupboni As Double?,
                       ByVal tax As Double?,
                       ByVal resultvalue As Double?,
                       ByVal state As Enums.OMSITaskState,
                       ByVal user As Users.User,
                       ByVal spedition As Speditions.Spedition,
                       ByVal registeredbusstops As List(Of DrivenTripBusStop))
            _ID = id
            _StartDate = startdate
            _EndDate = enddate
            _BaseDate = basedate
            _TourTrip = tourtrip
            _Map = map
            _StartKM = startkm
            _EndKM = endkm
            _Value = value
            _RealtimeBoni = realtimeboni
            _FollowupBoni = followupboni
            _Tax = tax
            _ResultValue = resultvalue
            _State = state
            _User = user
            _Spedition = spedition
            _RegisteredBusStops = registeredbusstops
        End Sub

        Public Sub New()

        End Sub
    End Class
End Namespace
