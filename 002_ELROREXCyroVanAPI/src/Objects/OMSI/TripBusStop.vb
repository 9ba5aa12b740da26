Namespace Objects.OMSI
    Public Class TripBusStop
        Private _ID As Integer
        Private _BusStop As BusStop
        Private _Time As TimeSpan
        Private _TimeSinceLast As TimeSpan
        Private _Departure As DateTime
        Private _isGoThrough As Boolean
        Private _DistanceSinceLast As Integer

        ''' <summary>
        ''' The ID of this Stop Entry
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' The Bus Stop
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property BusStop As BusStop
            Get
                Return _BusStop
            End Get
        End Property

        ''' <summary>
        ''' At what time this Stop is at the Trips 1970 (Time Should be alaways at 0 seconds so label can't display 0 sec)
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Time As TimeSpan
            Get
                Return _Time
            End Get
        End Property

        ''' <summary>
        ''' The Time since last stop
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property TimeSinceLast As TimeSpan
            Get
                Return _TimeSinceLast
            End Get
        End Property

        ''' <summary>
        ''' At what Departure is the Bus at this Stop
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Departure As DateTime
            Get
                Return _Departure
            End Get
        End Property

        ''' <summary>
        ''' If this stop is only a OMSI GoThrough Point
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property isGoThrough As Boolean
            Get
                Return _isGoThrough
            End Get
        End Property

        ''' <summary>
        ''' The Distance since the Last StationLink
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property DistanceSinceLast As Integer
            Get
                Return _DistanceSinceLast
            End Get
        End Property

        ''' <summary>
        ''' The Velocity you have to drive to reach the next Station To time
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property NeededVelocity As String
            Get
                Return ((DistanceSinceLast / 1000) / (TimeSinceLast.TotalHours)).ToString("N1") & " km/h"
            End Get
        End Property

        Public Sub New()

        End Sub

        Friend Sub New(ByVal Id As Integer, busstop As BusStop, time As TimeSpan, TimeSinceLast As TimeSpan, Departure As Date, isGoThrough As Boolean, DistanceSinceLast As Integer)
            _ID = Id
            _BusStop = busstop
            _Time = time
            _TimeSinceLast = TimeSinceLast
            _Departure = Departure
            _isGoThrough = isGoThrough
            _DistanceSinceLast = DistanceSinceLast
        End Sub
    End Class
End Namespace
