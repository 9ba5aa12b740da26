' JobPart is one leg of a job: cargo of a given weight moving between two company cities. It
' carries a driver, an offering user, a trailer, a state, a visibility and an optional expiry, all
' set once by a Friend constructor. Its Spedition is read through the trailer, and OfferDisplay
' picks either the offering user or that spedition for display. As in JobOffer, the stored value
' is divided by 30 when isRealEco is set, and Job's constructor sets this flag on each part it
' wraps. JobPartLoaded pairs a JobPart with the weight it carries in one job, and
' Job.CurrentLocations nets that weight rather than JobPart.Weight.
Namespace Objects.Kontor
Public Class JobPart
    Private _ID As Integer
    Public ReadOnly Property ID As Integer
        Get
            Return _ID
        End Get
    End Property

    Public ReadOnly Property Spedition As Speditions.Spedition
        Get
            ' There is no stored field here. The value follows the trailer and is Nothing when no
            ' trailer is set.
            Return Trailer?.Spedition
        End Get
    End Property


    Private _Source As Maps.CompanyCity
    Public ReadOnly Property Source As Maps.CompanyCity
        Get
            Return _Source
        End Get
    End Property
    Private _Destination As Maps.CompanyCity
    Public ReadOnly Property Destination As Maps.CompanyCity
        Get
            Return _Destination
        End Get
    End Property
    Private _Driver As Users.User
    Public ReadOnly Property Driver As Users.User
        Get
            Return _Driver
        End Get
    End Property
    Private _OfferUser As Users.User
    Public ReadOnly Property OfferUser As Users.User
        Get
            Return _OfferUser
        End Get
    End Property

    Public ReadOnly Property OfferDisplay As String
        Get
            ' Prefers the offering user's formatted name, then the spedition's name, then an empty
            ' string.
            If OfferUser IsNot Nothing Then Return OfferUser.FormatName
            If Spedition?.Name IsNot Nothing Then Return Spedition?.Name
            Return ""
        End Get
    End Property

    Private v_value As Integer
    Public ReadOnly Property Value As Integer
        Get
            ' Uses the same scaling as JobOffer.Value, so a raw 6000 reads as 200 when isRealEco
            ' is true.
            If (Not isRealEco) Then Return v_value
            Return CInt(v_value / 30)
        End Get
    End Property

    Public ReadOnly Property VisValue As String
        Get
            If Destination Is Nothing OrElse Destination.Map Is Nothing Then Return ""

            If Not Destination.Map.Game = "ats" Then
                ' Uses the scaled Value, so the amount shown depends on isRealEco as well as on
                ' the map's game.
                Dim prize As Integer = Value
                Return prize.ToString("N0") + " €"
            Else
                Dim prize As Integer = Value
                Return prize.ToString("N0") + " $"
            End If
        End Get
    End Property

    Private _State As Enums.JobPartState
    Public ReadOnly Property State As Enums.JobPartState
        Get
            Return _State
        End Get
    End Property

    Private _isReady As Boolean
    Public ReadOnly Property isReady As Boolean
        Get
            Return _isReady
        End Get
    End Property
    Private _Trailer As LightTrailer
    Public ReadOnly Property Trailer As LightTrailer
        Get
            Return _Trailer
        End Get
    End Property

    Private _Weight As Integer
    Public ReadOnly Property Weight As Integer
        Get
            Return _Weight
        End Get
    End Property

    ''' <summary>
    ''' Gewicht in Tonnen
    ''' </summary>
    Public ReadOnly Property VisWeight As String
        Get
            Return UnitsNet.Mass.FromKilograms(Weight).Tonnes.ToString("N1") + " t"
        End Get
    End Property

    Private _PublicState As Enums.JobPublicState
    ''' <summary>
    ''' Öffentliche (Sichtbarkeit) Status der Ladung
    ''' </summary>
    Public ReadOnly Property PublicState As Enums.JobPublicState
        Get
            Return _PublicState
        End Get
    End Property

    Private _Distance As Integer
    ''' <summary>
    ''' Summierte Distanz
    ''' </summary>
    Public ReadOnly Property Distance As Integer
        Get
            Return _Distance
        End Get
    End Property


    ''' <summary>
    ''' Distanz abhängig von Spielwelt KM/Miles
    ''' </summary>
    Public ReadOnly Property VisDistance As String
        Get
            If Destination Is Nothing OrElse Destination.Map Is Nothing Then Return ""

            If Not Destination.Map.Game = "ats" Then
                Return Distance.ToString("N0") + " km"
            Else
                Return Math.Round(UnitsNet.Length.FromKilometers(Distance).Miles, 0).ToString("N0") + " mi"
            End If
        End Get
    End Property


    ''' <summary>
    ''' Nullable, so a part can exist without any expiry time.
    ''' </summary>
    Private _ExpirationDate As Date?
    ''' <summary>
    ''' Timestamp, wenn die Ladung verfällt
    ''' </summary>
    Public ReadOnly Property ExpirationDate As Date?
        Get
            Return _ExpirationDate
        End Get
    End Property

    Private _CurrentConvoyInfo As Live.ConvoyInfo
    Public ReadOnly Property CurrentConvoyInfo As Live.ConvoyInfo
        Get
            Return _CurrentConvoyInfo
        End Get
    End Property
    Private _isRealEco As Boolean

    ''' <summary>
    ''' Job's constructor sets this to match its own flag before wrapping the part.
    ''' </summary>
    Public Property isRealEco As Boolean
        Get
            Return _isRealEco
        End Get
        Set
            _isRealEco = Value
        End Set
    End Property

    Public Sub New()
    End Sub

    Friend Sub New(ID As Integer, Source As Maps.CompanyCity, Destination As Maps.CompanyCity, Driver As Users.User, OfferUser As Users.User, Value As Integer, State As Enums.JobPartState, isReady As Boolean, Trailer As LightTrailer, weight As Integer, isPublic As Integer, Distance As Integer, ExpirationDate As Date?, curConvInfo As Live.ConvoyInfo)
        _ID = ID
        _Source = Source
        _Destination = Destination
        _Driver = Driver
        _OfferUser = OfferUser
        v_value = Value
        _isReady = isReady
        _State = State
        _Trailer = Trailer
        _Weight = weight
        ' isPublic arrives as an Integer and is stored as a JobPublicState, so callers must pass
        ' numbers that match that enum's values.
        _PublicState = isPublic
        _Distance = Distance
        _ExpirationDate = ExpirationDate
        _CurrentConvoyInfo = curConvInfo
    End Sub

    ''' <summary>
    ''' One list instance is shared by all JobPart objects and returned by reference, so any change
    ''' made through MPCargoIDs is seen everywhere.
    ''' </summary>
    Private Shared _MPCargoIDs As List(Of Integer) = New List(Of Integer) From {12916, 13640, 1407, 251, 14816}
    Public Shared ReadOnly Property MPCargoIDs As List(Of Integer)
        Get
            Return _MPCargoIDs
        End Get
    End Property
End Class

''' <summary>
''' Wraps a JobPart together with the weight it carries within one Job. Job builds one of these from
''' each constructor tuple.
''' </summary>
Public Class JobPartLoaded
    Private _JobPart As JobPart
    Public ReadOnly Property JobPart As JobPart
        Get
            Return _JobPart
        End Get
    End Property

    Private _Weight As Integer
    Public ReadOnly Property Weight As Integer
        Get
            Return _Weight
        End Get
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' This weight can differ from jobPart.Weight: it is the tuple value passed into Job's
    ''' constructor, and CurrentLocations nets it.
    ''' </summary>
    Friend Sub New(jobPart As JobPart, weight As Integer)
        _JobPart = jobPart
        _Weight = weight
    End Sub
End Class
End Namespace
