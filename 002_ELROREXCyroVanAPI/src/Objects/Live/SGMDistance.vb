' Plain record of a route from a start city and company to a destination city and company, with
' distance, ferry time and ferry price. The seven-argument constructor sets every value once, and
' the public properties only read them. The parameterless constructor is for deserialisation and
' leaves the strings Nothing and the numbers 0. No units are defined here.
Namespace Objects.Live
    Public Class SGMDistance
        Private _Startcity As String
        Private _Startcompany As String
        Private _Destcity As String
        Private _Destcompany As String
        Private _Distance As Integer
        Private _FerryTime As Integer
        Private _FerryPrice As Integer

        Public ReadOnly Property Startcity As String
            Get
                Return _Startcity
            End Get
        End Property
        Public ReadOnly Property Startcompany As String
            Get
                Return _Startcompany
            End Get
        End Property
        Public ReadOnly Property Destcity As String
            Get
                Return _Destcity
            End Get
        End Property
        Public ReadOnly Property Destcompany As String
            Get
                Return _Destcompany
            End Get
        End Property
        Public ReadOnly Property Distance As Integer
            Get
                Return _Distance
            End Get
        End Property
        Public ReadOnly Property FerryTime As Integer
            Get
                Return _FerryTime
            End Get
        End Property
        Public ReadOnly Property FerryPrice As Integer
            Get
                Return _FerryPrice
            End Get
        End Property

        Public Sub New()
            'Empty for Deserialisation
        End Sub
        ''' <summary>
        ''' All arguments are positional, four strings then three integers; swapping two of the same
        ''' type still compiles and silently mixes up the values.
        ''' </summary>
        Public Sub New(StartCity As String, StartCompany As String, DestCity As String, DestCompany As String, Distance As Integer, FerryTime As Integer, FerryPrice As Integer)
            Me._Startcity = StartCity
            Me._Startcompany = StartCompany
            Me._Destcity = DestCity
            Me._Destcompany = DestCompany
            Me._Distance = Distance
            Me._FerryTime = FerryTime
            Me._FerryPrice = FerryPrice
        End Sub
    End Class
End Namespace
