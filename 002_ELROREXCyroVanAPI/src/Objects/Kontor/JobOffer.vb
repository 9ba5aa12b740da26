' JobOffer holds an offered order's route, weight, freight, value, distance and expiry, set by its
' Friend constructor. Friend methods can later replace the route endpoints and attach a paying
' spedition or a spare-parts branch. The value is stored raw and divided by 30 when the settable
' isRealEco flag is on. VisValue, VisWeight and VisDistance format these figures with units chosen
' by the destination map's game. JobOfferFreight is a copy of a freight's ID, name, price
' coefficient and special flag. It compares equal to a Freight or a JobOfferFreight with the same
' ID.
Namespace Objects.Kontor
Public Class JobOffer

    Private _ID As String
    ''' <summary>
    ''' Job ID
    ''' </summary>
    Public ReadOnly Property ID As String
        Get
            Return _ID
        End Get
    End Property

    Private _Source As Maps.CompanyCity
    ''' <summary>
    ''' Start Firma
    ''' </summary>
    Public ReadOnly Property Source As Maps.CompanyCity
        Get
            Return _Source
        End Get
    End Property

    Private _Destination As Maps.CompanyCity
    ''' <summary>
    ''' Ziel Firma
    ''' </summary>
    Public ReadOnly Property Destination As Maps.CompanyCity
        Get
            Return _Destination
        End Get
    End Property

    Private _Weight As Integer
    ''' <summary>
    ''' Gewicht in KG
    ''' </summary>
    Public ReadOnly Property Weight As Integer
        Get
            Return _Weight
        End Get
    End Property

    Private _Freight As JobOfferFreight
    ''' <summary>
    ''' Fracht
    ''' </summary>
    Public ReadOnly Property Freight As JobOfferFreight
        Get
            Return _Freight
        End Get
    End Property

    Private _PayingSpedition As Speditions.Spedition
    ''' <summary>
    ''' Bezahlende Spedition
    ''' </summary>
    Public ReadOnly Property PayingSpedition As Speditions.Spedition
        Get
            Return _PayingSpedition
        End Get
    End Property

    ''' <summary>
    ''' 0 means no branch is set. AddSparePartsForBranch fills it in later.
    ''' </summary>
    Private _SparePartsForBranchID As Integer
    ''' <summary>
    ''' Ersatzteillieferung für Branch ID; 0 = nicht gesetzt
    ''' </summary>
    Public ReadOnly Property SparePartsForBranchID As Integer
        Get
            Return _SparePartsForBranchID
        End Get
    End Property

    ''' <summary>
    ''' Raw value as supplied to the constructor. Both Value properties derive from it.
    ''' </summary>
    Private v_value As Integer

    ''' <summary>
    ''' Auftragswert
    ''' </summary>
    Public ReadOnly Property Value As Integer
        Get
            If (Not isRealEco) Then Return v_value
            ' With isRealEco on, the raw value is divided by 30 and CInt rounds to the nearest
            ' integer, with ties going to even. So 3000 gives 100, 45 gives 2 and 75 also gives 2.
            Return CInt(v_value / 30)
        End Get
    End Property

    ''' <summary>
    ''' Lets a caller ask for either scale without changing isRealEco, using the same division as
    ''' Value.
    ''' </summary>
    Public ReadOnly Property Value(realEco As Boolean) As Integer
        Get
            If (Not realEco) Then Return v_value
            Return CInt(v_value / 30)
        End Get
    End Property


    Private _ExpirationDate As Date
    ''' <summary>
    ''' Ablaufdatum für eine Ladung
    ''' </summary>

    Public ReadOnly Property ExpirationDate As Date
        Get
            Return _ExpirationDate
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
                ' Kilometres are converted to miles and rounded to a whole number before
                ' formatting.
                Return Math.Round(UnitsNet.Length.FromKilometers(Distance).Miles, 0).ToString("N0") + " mi"
            End If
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

    Public ReadOnly Property VisValue As String
        Get
            If Destination Is Nothing OrElse Destination.Map Is Nothing Then Return ""

            If Not Destination.Map.Game = "ats" Then
                ' Reads the Value property, so the amount shown follows isRealEco: dollars for
                ' "ats", euros otherwise.
                Dim prize As Integer = Value
                Return prize.ToString("N0") + " €"
            Else
                Dim prize As Integer = Value
                Return prize.ToString("N0") + " $"
            End If

        End Get
    End Property


    Private _isRealEco As Boolean
    ''' <summary>
    ''' Value and VisValue are recomputed on every read, so changing this flag changes them at once.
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

    Friend Sub New(ID As String, Source As Maps.CompanyCity, Destination As Maps.CompanyCity, Weight As Integer, Freight As JobOfferFreight, Value As Integer, ExpirationDate As Date, Distance As Integer)
        _ID = ID
        _Source = Source
        _Destination = Destination
        _Weight = Weight
        v_value = Value
        _ExpirationDate = ExpirationDate
        _Distance = Distance
        _Freight = Freight

        ' The paying spedition and spare-parts branch always start empty. AddPayingSped and
        ' AddSparePartsForBranch attach them afterwards.
        _PayingSpedition = Nothing
        _SparePartsForBranchID = 0
    End Sub


    ''' <summary>
    ''' Replaces both endpoints together. VisDistance and VisValue then follow the new destination's
    ''' map.
    ''' </summary>
    Friend Sub UpdateCitys(Start As Maps.CompanyCity, dest As Maps.CompanyCity)
        _Source = Start
        _Destination = dest
    End Sub

    Friend Sub AddPayingSped(sped As Speditions.Spedition)
        _PayingSpedition = sped
    End Sub

    Friend Sub AddSparePartsForBranch(id As Integer)
        _SparePartsForBranchID = id
    End Sub
End Class

Public Class JobOfferFreight
    Private _ID As Integer
    Public ReadOnly Property ID As Integer
        Get
            Return _ID
        End Get
    End Property
    Private _Name As String
    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property
    Private _PrizeCoeffizient As Double
    Public ReadOnly Property PrizeCoeffizient As Double
        Get
            Return _PrizeCoeffizient
        End Get
    End Property
    Private _isSpecialFreight As Boolean
    Public ReadOnly Property isSpecialFreight As Boolean
        Get
            Return _isSpecialFreight
        End Get
    End Property

    Public Sub New()
    End Sub
    Friend Sub New(id As Integer, Name As String, PrizeCoeffizient As Double, isSpecialFreight As Boolean)
        _ID = id
        _Name = Name
        _PrizeCoeffizient = PrizeCoeffizient
        _isSpecialFreight = isSpecialFreight

    End Sub
    ''' <summary>
    ''' Copies the Freight's field values, so later reassignments on that Freight do not reach this
    ''' object.
    ''' </summary>
    Friend Sub New(freight As Freight)
        _ID = freight.ID
        _Name = freight.Name
        _PrizeCoeffizient = freight.PrizeCoeffizient
        _isSpecialFreight = freight.isSpecialFreight
    End Sub

    ''' <summary>
    ''' The hash is built from the text "FREIGHT" plus the ID, so objects with equal IDs hash alike,
    ''' which keeps it consistent with Equals.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return ("FREIGHT" & ID).GetHashCode
    End Function
    Public Overrides Function ToString() As String
        Return _Name
    End Function
    Public Overrides Function Equals(obj As Object) As Boolean
        ' Accepts both freight types and compares only their IDs. Anything else, including
        ' Nothing, is unequal.
        If TypeOf obj Is Freight Then Return DirectCast(obj, Freight).ID = ID
        If TypeOf obj Is JobOfferFreight Then Return DirectCast(obj, JobOfferFreight).ID = ID
        Return False
    End Function
End Class
End Namespace
