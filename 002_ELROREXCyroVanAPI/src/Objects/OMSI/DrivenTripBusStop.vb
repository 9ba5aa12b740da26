Namespace Objects.OMSI
    Public Class DrivenTripBusStop
        Private _ID As Integer
        Private _BusStop As BusStop
        Private _Odometer As Double
        Private _DelayArival As Double
        Private _DelayDeparture As Double
        Private _Passengers As Integer

        ''' <summary>
        ''' The ID of this StopEntry
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' The BusStop which was registerd
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property BusStop As BusStop
            Get
                Return _BusStop
            End Get
        End Property

        ''' <summary>
        ''' KM at which this stop was recorded
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Odometer As Double
            Get
                Return _Odometer
            End Get
        End Property

        ''' <summary>
        ''' Delay while arival
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property DelayArival As Double
            Get
                Return _DelayArival
            End Get
        End Property

        ''' <summary>
        ''' Delay on Departure
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property DelayDeparture As Double
            Get
                Return _DelayDeparture
            End Get
        End Property

        ''' <summary>
        ''' Passengers at this Stop
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Passengers As Integer
            Get
                Return _Passengers
            End Get
        End Property

        Friend Sub New(ByVal ID As Integer, ByVal busstop As BusStop, ByVal odometer As Double, ByVal delayarival As Double, ByVal delaydeparture As Double, ByVal passengers As Integer)
            _ID = ID
            _BusStop = busstop
            _Odometer = odometer
            _DelayArival = delayarival
            _DelayDeparture = delaydeparture
            _Passengers = passengers
        End Sub

        Public Sub New()
        End Sub
    End Class
End Namespace
