Namespace Objects.OMSI
    Public Class Map
        Private _ID As Integer
        Private _Name As String
        Private _StartDate As Date
        Private _EndDate As Date
        Private _TrafficAuthority As String

        ''' <summary>
        ''' Database ID of this Map
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' Name of the Map
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        ''' <summary>
        ''' Current Release Date of this Map
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property StartDate As Date
            Get
                Return _StartDate
            End Get
        End Property

        ''' <summary>
        ''' Current End Date of this Map
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property EndDate As Date
            Get
                Return _EndDate
            End Get
        End Property

        ''' <summary>
        ''' Name of Traffic Authoraty of this Map
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property TrafficAuthority As String
            Get
                Return _TrafficAuthority
            End Get
        End Property

        Public Sub New()

        End Sub

        Friend Sub New(ByVal id As Integer, ByVal Name As String, ByVal StartDate As Date, ByVal EndDate As Date, ByVal TrafficAuthority As String)
            _ID = id
            _Name = Name
            _StartDate = StartDate
            _EndDate = EndDate
            _TrafficAuthority = TrafficAuthority
        End Sub
    End Class
End Namespace
