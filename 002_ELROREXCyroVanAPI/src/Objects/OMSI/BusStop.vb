Namespace Objects.OMSI
    Public Class BusStop
        Private _ID As Integer
        Private _InternalName As String
        Private _Anzeige1 As String
        Private _Anzeige2 As String
        Private _IBIS1 As String
        Private _IBIS2 As String

        ''' <summary>
        ''' The Database ID of the BusStop
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        ''' <summary>
        ''' The Internal name of the Stop
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property InternalName As String
            Get
                Return _InternalName
            End Get
        End Property

        ''' <summary>
        ''' The Stop as displayed on the big LCD
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Anzeige1 As String
            Get
                Return _Anzeige1
            End Get
        End Property

        ''' <summary>
        ''' The Stop as displayed on the small LCD
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Anzeige2 As String
            Get
                Return _Anzeige2
            End Get
        End Property

        ''' <summary>
        ''' The Stop as displayed by IBIS on the foxpro
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property IBIS1 As String
            Get
                Return _IBIS1
            End Get
        End Property

        ''' <summary>
        ''' The Stop as displayed by IBIS on the LCD
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property IBIS2 As String
            Get
                Return _IBIS2
            End Get
        End Property

        Public Sub New()

        End Sub

        Friend Sub New(ByVal id As Integer, ByVal InternalName As String,
                       ByVal Anzeige1 As String, ByVal Anzeige2 As String,
                       ByVal IBIS1 As String, ByVal IBIS2 As String)
            _ID = id
            _InternalName = InternalName
            _Anzeige1 = Anzeige1
            _Anzeige2 = Anzeige2
            _IBIS1 = IBIS1
            _IBIS2 = IBIS2
        End Sub

        Public Function isString(str As String) As Boolean
            If String.Equals(str, IBIS2, StringComparison.CurrentCultureIgnoreCase) OrElse String.Equals(str, IBIS1, StringComparison.CurrentCultureIgnoreCase) OrElse String.Equals(str, InternalName, StringComparison.CurrentCultureIgnoreCase) Then
                Return True
            End If
            Return False
        End Function
    End Class
End Namespace
