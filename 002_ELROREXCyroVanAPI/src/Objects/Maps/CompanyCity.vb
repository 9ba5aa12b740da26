' Links a Company to a City on one Map and records trailer-combination support, a deleted flag,
' optional in-game X/Z coordinates and the maps it is disabled on. SupportsTrailer checks a
' trailer against the map's game and these flags. Equality and hashing use the company ID and city
' ID pair, ignoring this object's own ID and its Map. Sorting orders by company display name.
Namespace Objects.Maps
    ''' <summary>
    ''' Repräsentiert eine Firma in CyroVan und zugleich eine Stadt auf einer bestimmten Karte
    ''' </summary>
    Public Class CompanyCity
        Implements IComparable

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Company As Company
        Public ReadOnly Property City As City
        Public ReadOnly Property Map As Map

        Public ReadOnly Property SupportsDouble As Boolean

        ''' <summary>
        ''' Unterstützt Dreifachgespanne
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property SupportsTriple As Boolean
        Public ReadOnly Property IsDeleted As Boolean

        ''' <summary>
        ''' Koordinaten im verwendeten Spiel
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property X_Coord As Double?

        ''' <summary>
        ''' Koordinaten im verwendeten Spiel
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property Z_Coord As Double?

        Public ReadOnly Property DisabledOnMaps As List(Of Map)

        ''' <summary>
        ''' Returns True only when the trailer's game matches this map's game and the trailer type
        ''' is one the location supports.
        ''' </summary>
        Public Function SupportsTrailer(t As Kontor.Trailer) As Boolean
            ' Map.Game is a string, so it is converted to the game enum before being compared with
            ' the trailer's game.
            If t.Game <> Helpers.Funktionen.ToGameEnum(Map.Game) Then Return False
            Select Case t.TrailerType
                Case Enums.KontorTrailerType.StandardTrailer, Enums.KontorTrailerType.ShortTrailer : Return True
                ' Double and B-double trailers share the single SupportsDouble flag. Any type not
                ' listed here falls to Case Else and gives False.
                Case Enums.KontorTrailerType.DoubleTrailer, Enums.KontorTrailerType.BDoubleTrailer : Return SupportsDouble
                Case Enums.KontorTrailerType.TripleTrailer : Return SupportsTriple
                Case Else : Return False
            End Select
        End Function
        Public Overrides Function ToString() As String
            ' Produces "City (CC - Company)". When the city has no country, the short-name part is
            ' left out, giving "City (Company)".
            Return City.Name & " (" & If(City.Country Is Nothing, "", City.Country.ShortName & " - ") & Company.VisibleName & ")"
        End Function
        Public Sub New()

        End Sub
        Friend Sub New(id As Integer, Company As Company, City As City, Map As Map, SupportsDouble As Boolean, SupportsTriple As Boolean, IsDeleted As Boolean, X_Coord As Double?, Z_Coord As Double?, DisabledOnMaps As List(Of Map))
            _ID = id
            _Company = Company
            _City = City
            _Map = Map
            _SupportsDouble = SupportsDouble
            _SupportsTriple = SupportsTriple
            _IsDeleted = IsDeleted
            _X_Coord = X_Coord
            _Z_Coord = Z_Coord
            _DisabledOnMaps = DisabledOnMaps
        End Sub

        ''' <summary>
        ''' Two entries with the same company and city are equal even if their IDs or maps differ.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is CompanyCity Then
                Dim cc As CompanyCity = obj
                Return cc.Company.ID = Company.ID AndAlso cc.City.ID = City.ID
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Hashes the same company and city IDs that Equals compares. The null-conditional
        ''' operators let a Nothing Company or City hash instead of throwing.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return (Company?.ID, City?.ID).GetHashCode()
        End Function

        ''' <summary>
        ''' Sorts by the company's VisibleName, through Company.ToString, using a culture-sensitive
        ''' string comparison. The city is not used, so entries of the same company compare as 0.
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            If TypeOf obj Is CompanyCity Then
                Return String.Compare(Company.ToString, CType(obj, CompanyCity).Company.ToString)
            Else

                ' Any object that is not a CompanyCity compares as equal to this one.
                Return 0
            End If
        End Function


    End Class

End Namespace
