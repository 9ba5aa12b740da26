Namespace Objects.OMSI
    Public Class Destination
        Private _ID As Integer
        Private _OMSI_ID As Integer?
        Private _Name As String
        Private _isAllExit As Boolean
        Private _Big_Top As String
        Private _Big_Bottom As String
        Private _Small As String
        Private _IBIS1 As String
        Private _IBIS2 As String

        ''' <summary>
        ''' Database ID of this Destination
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' OMSIID of this Destination
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property OMSI_ID As Integer?
            Get
                Return _OMSI_ID
            End Get
        End Property

        ''' <summary>
        ''' Name of the Destination
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        ''' <summary>
        ''' Is the Destination one of a AllExit Bus (Schulbus)
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property isAllExit As Boolean
            Get
                Return _isAllExit
            End Get
        End Property

        ''' <summary>
        ''' What the Top Destination displays
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Big_Top As String
            Get
                Return _Big_Top
            End Get
        End Property

        ''' <summary>
        ''' What the Bottom Destination displays
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Big_Bottom As String
            Get
                Return _Big_Bottom
            End Get
        End Property

        ''' <summary>
        ''' What the small Destination Display
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Small As String
            Get
                Return _Small
            End Get
        End Property

        ''' <summary>
        ''' What IBIS displays
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property IBIS1 As String
            Get
                Return _IBIS1
            End Get
        End Property

        ''' <summary>
        ''' What IBIS displays on the modern LCD
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property IBIS2 As String
            Get
                Return _IBIS2
            End Get
        End Property

        Public Sub New()

        End Sub

        Friend Sub New(ByVal id As Integer, ByVal omsi_id As Integer?, ByVal Name As String, ByVal isAllEXit As Boolean, ByVal Big_Top As String, ByVal Big_Bottom As String, ByVal Small As String, ByVal IBIS1 As String, ByVal IBIS2 As String)
            _ID = id
            _OMSI_ID = omsi_id
            _Name = Name
            _isAllExit = isAllEXit
            _Big_Top = Big_Top
            _Big_Bottom = Big_Bottom
            _Small = Small
            _IBIS1 = IBIS1
            _IBIS2 = IBIS2
        End Sub
    End Class
End Namespace
