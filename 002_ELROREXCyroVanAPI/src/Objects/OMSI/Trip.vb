Namespace Objects.OMSI
    Public Class Trip
        Private _ID As Integer
        Private _LineStr As String
        Private _Dest As Destination
        Private _Line As Integer
        Private _Circ As Integer


        ''' <summary>
        ''' The Database ID of the Trip
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' the Line Number to set on the LCD, not the ID
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property LineStr As String
            Get
                Return _LineStr
            End Get
        End Property

        ''' <summary>
        ''' The Destination of the Trip
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Dest As Destination
            Get
                Return _Dest
            End Get
        End Property

        ''' <summary>
        ''' The Sell ID of the line
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Line As Integer
            Get
                Return _Line
            End Get
        End Property

        ''' <summary>
        ''' The Circulation Number of the Trip
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Circ As Integer
            Get
                Return _Circ
            End Get
        End Property

        Public Sub New()

        End Sub

        Friend Sub New(ByVal Id As Integer, ByVal LineStr As String, ByVal Dest As Destination, ByVal Line As Integer, ByVal circ As Integer)
            _ID = Id
            _Dest = Dest
            _Line = Line
            _LineStr = LineStr
            _Circ = circ
        End Sub
    End Class
End Namespace
