' Holds a snapshot of a task in progress: an identifier, its tour trip, the kilometre reading at
' its start and a base date. The internal constructor sets each value once, and read-only
' properties expose them.
Namespace Objects.OMSI
    Public Class CurrentTask
        Private _ID As Integer
        Private _TourTrip As TourTrip
        Private _StartKM As Double
        Private _BaseDate As DateTime

        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' The Acctual TourTrip
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property TourTrip As TourTrip
            Get
                Return _TourTrip
            End Get
        End Property

        ''' <summary>
        ''' The KM where the Task was started
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property StartKM As Double
            Get
                Return _StartKM
            End Get
        End Property

        Public ReadOnly Property BaseDate As DateTime
            Get
                Return _BaseDate
            End Get
        End Property

        ''' <summary>
        ''' Only code in this assembly can call this. Arguments are stored unchecked, so Nothing or
        ''' negative values pass through.
        ''' </summary>
        Friend Sub New(ByVal id As Integer,
                       ByVal tourtrip As TourTrip,
                       ByVal startkm As Double,
                       ByVal basedate As Date)
            _ID = id
            _TourTrip = tourtrip
            _StartKM = startkm
            _BaseDate = basedate
        End Sub

        ''' <summary>
        ''' Leaves the defaults: 0, Nothing, 0.0 and DateTime.MinValue.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class
End Namespace
