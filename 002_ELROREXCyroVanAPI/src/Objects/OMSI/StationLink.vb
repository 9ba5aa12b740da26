Namespace Objects.OMSI
    Public Class StationLink
        Private _ID As Integer
        Private _Map As Map
        Private _Start As BusStop
        Private _Dest As BusStop
        Private _Source As String

        ''' <summary>
        ''' ID of the StationLink in Database
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' Map whitch this Stationlink is on
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Map As Map
            Get
                Return _Map
            End Get
        End Property

        ''' <summary>
        ''' The Starting BusStop
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Start As BusStop
            Get
                Return _Start
            End Get
        End Property

        ''' <summary>
        ''' The Destination Stop
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Dest As BusStop
            Get
                Return _Dest
            End Get
        End Property

        ''' <summary>
        ''' Some Source for the Distance between the Stops
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Source As String
            Get
                Return _Source
            End Get
        End Property

        Public Sub New()

        End Sub

        Friend Sub New(ByVal id As Integer, ByVal map As Map, ByVal Start As BusStop, ByVal Dest As BusStop, ByVal Source As String)
            _ID = id
            _Map = map
            _Start = Start
            _Dest = Dest
            _Source = Source
        End Sub
    End Class
End Namespace
