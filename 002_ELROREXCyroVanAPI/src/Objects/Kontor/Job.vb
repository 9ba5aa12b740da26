' Job holds a transport order that is built once through its Friend constructor and then exposed
' read-only. JobLocation reports how much of the order's cargo sits at a company city. The
' constructor pushes the job's real-economy flag into every supplied JobPart and wraps each part
' with its carried weight as a JobPartLoaded. It then calls CurrentLocations to work out
' CompleteScheduled. CurrentLocations starts with the full weight at the source and nets the
' weight leaving and arriving at each city across the parts. The Vis properties format weight,
' value and distance for display, with units that depend on the destination map's game.
Namespace Objects.Kontor
Public Class Job
    Private _ID As Integer
    ''' <summary>
    ''' Job ID
    ''' </summary>
    Public ReadOnly Property ID As Integer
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

    ''' <summary>
    ''' Gewicht in Tonnen
    ''' </summary>
    Public ReadOnly Property VisWeight As String
        Get
            ' Converts kilograms to tonnes with one decimal in the current culture, so a Weight of
            ' 12500 shows as "12.5 t".
            Return UnitsNet.Mass.FromKilograms(Weight).Tonnes.ToString("N1") + " t"
        End Get
    End Property

    Private _Spedition As Speditions.Spedition
    ''' <summary>
    ''' Spedition der den Job hat
    ''' </summary>
    Public ReadOnly Property Spedition As Speditions.Spedition
        Get
            Return _Spedition
        End Get
    End Property
    Private _Freight As Freight
    ''' <summary>
    ''' Fracht
    ''' </summary>
    Public ReadOnly Property Freight As Freight
        Get
            Return _Freight
        End Get
    End Property

    Private _Value As Integer
    ''' <summary>
    ''' Auftragswert
    ''' </summary>
    Public ReadOnly Property Value As Integer
        Get
            Return _Value
        End Get
    End Property

    Private _AcceptedBy As Users.User
    ''' <summary>
    ''' Benutzer der diesen angenommen hat
    ''' </summary>
    Public ReadOnly Property AcceptedBy As Users.User
        Get
            Return _AcceptedBy
        End Get
    End Property

    Private _Comment As String
    ''' <summary>
    ''' Besonderheiten
    ''' </summary>
    Public ReadOnly Property Comment As String
        Get
            Return _Comment
        End Get
    End Property


    Public ReadOnly Property VisValue As String
        Get
            ' The currency depends on the map's game, so this returns an empty string when no
            ' destination or map is known.
            If Destination Is Nothing OrElse Destination.Map Is Nothing Then Return ""

            ' A game of "ats" gives a dollar sign and any other game gives euros. The stored Value
            ' is shown unscaled, e.g. 15000 as "15,000 €" in an English culture.
            If Not Destination.Map.Game = "ats" Then
                Dim prize As Integer = Value
                Return prize.ToString("N0") + " €"
            Else
                Dim prize As Integer = Value
                Return prize.ToString("N0") + " $"
            End If

        End Get
    End Property

    ''' <summary>
    ''' Auftragsgegenstände
    ''' </summary>
    Public ReadOnly Property JobParts As List(Of JobPartLoaded)

    Private _State As Enums.JobOfferState
    ''' <summary>
    ''' Generelle Auftragsstatus
    ''' </summary>
    Public ReadOnly Property State As Enums.JobOfferState
        Get
            Return _State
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
                ' Miles are rounded to whole numbers, so a Distance of 100 km becomes 62.14 miles
                ' and shows as "62 mi".
                Return Math.Round(UnitsNet.Length.FromKilometers(Distance).Miles, 0).ToString("N0") + " mi"
            End If
        End Get
    End Property


    Private _IsRealEco As Boolean

    Public ReadOnly Property IsRealEco As Boolean
        Get
            Return _IsRealEco
        End Get
    End Property

    ''' <summary>
    ''' True when the part plan already moves the whole weight to the destination. It is computed
    ''' once in the constructor and never refreshed.
    ''' </summary>
    Private _CompleteScheduled As Boolean
    Public ReadOnly Property CompleteScheduled As Boolean
        Get
            Return _CompleteScheduled
        End Get
    End Property


    Public Sub New()
    End Sub
    Friend Sub New(ID As Integer, Source As Maps.CompanyCity, Destination As Maps.CompanyCity, weight As Integer, Spedition As Speditions.Spedition, Freight As Freight, Value As Integer, JobParts As List(Of Tuple(Of Kontor.JobPart, Integer)), ExpirationDate As Date, state As Enums.JobOfferState, Distance As Integer, AcceptedBy As Users.User, Comment As String, RealEco As Boolean)
        _ID = ID
        _Source = Source
        _Destination = Destination
        _Weight = weight
        _Spedition = Spedition
        _Freight = Freight
        _Value = Value
        _IsRealEco = RealEco

        ' Marks each incoming JobPart with the job's real-economy flag so that its Value is scaled
        ' the same way. This changes the JobPart objects the caller passed in.
        For Each jobpart In JobParts
            jobpart.Item1.isRealEco = RealEco
        Next

        ' Must be assigned before CurrentLocations runs below, because that method iterates
        ' JobParts. Each tuple's Item2 becomes the weight that part carries in this job.
        Me._JobParts = JobParts.Select(Function(x) New JobPartLoaded(x.Item1, x.Item2)).ToList
        _State = state
        _ExpirationDate = ExpirationDate
        _Distance = Distance
        _AcceptedBy = AcceptedBy
        _Comment = Comment
        Dim curLocation = CurrentLocations()
        ' True only when exactly one city has a nonzero net weight, that city is the destination
        ' (matched by ID), and it holds the whole job weight. Example: with weight 20000, parts
        ' S→A 20000 and A→D 12000 leave A 8000 and D 12000, so the result is false. Adding A→D
        ' 8000 leaves only D 20000, so the result is true.
        _CompleteScheduled = Destination IsNot Nothing AndAlso Not curLocation.Count <> 1 AndAlso curLocation(0).CompanyCity.ID = Destination.ID AndAlso curLocation(0).Weight = weight
    End Sub

    ''' <summary>
    ''' Jobs compare equal by ID alone. Any object that is not a Job, including Nothing, is unequal.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj Is Job Then
            Return DirectCast(obj, Job).ID.Equals(ID)
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' The source starts with the full job weight. Each loaded part subtracts its carried weight at
    ''' its source and adds it at its destination. Cities that net to zero are dropped. Keys are
    ''' matched using CompanyCity's own equality.
    ''' </summary>
    Public Function CurrentLocations() As List(Of JobLocation)
        Dim dictLocations As New Dictionary(Of Maps.CompanyCity, Integer)
        dictLocations.Add(Source, Weight)
        For Each part In JobParts
            If dictLocations.ContainsKey(part.JobPart.Source) Then
                dictLocations(part.JobPart.Source) -= part.Weight
            Else
                ' A city first seen as a part's source starts negative, and a later part arriving
                ' there brings it back up.
                dictLocations.Add(part.JobPart.Source, part.Weight * -1)
            End If

            If dictLocations.ContainsKey(part.JobPart.Destination) Then
                dictLocations(part.JobPart.Destination) += part.Weight
            Else
                dictLocations.Add(part.JobPart.Destination, part.Weight)
            End If
        Next

        Return dictLocations.ToList.FindAll(Function(x) x.Value <> 0).Select(Function(x) New JobLocation(x)).ToList
    End Function

    Public Overrides Function ToString() As String
        ' Produces "#O" and the ID, then the source text, " -> " and the destination text. A
        ' missing city contributes empty text.
        Return "#O" & ID & " " & Source?.ToString & " -> " & Destination?.ToString
    End Function

End Class

''' <summary>
''' Pairs one company city with the net cargo weight present there, as produced by CurrentLocations.
''' </summary>
Public Class JobLocation
    Private _CompanyCity As Maps.CompanyCity
    Public ReadOnly Property CompanyCity As Maps.CompanyCity
        Get
            Return _CompanyCity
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

    Friend Sub New(companyCity As Maps.CompanyCity, weight As Integer)
        _CompanyCity = companyCity
        _Weight = weight
    End Sub

    ''' <summary>
    ''' Takes a dictionary entry directly so that CurrentLocations can map its filtered pairs
    ''' without unpacking them.
    ''' </summary>
    Friend Sub New(kvp As KeyValuePair(Of Maps.CompanyCity, Integer))
        _CompanyCity = kvp.Key
        _Weight = kvp.Value
    End Sub
End Class
End Namespace
