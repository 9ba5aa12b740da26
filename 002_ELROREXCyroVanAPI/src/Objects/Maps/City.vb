' Describes a city by ID, with its country, real-world latitude and longitude, and its in-game
' names keyed by map ID. The default property resolves the name for a given Map, following that
' map's Needs chain when the city has no entry for it. Equality and hashing use only ID.
Namespace Objects.Maps

    Public Class City
        Public ReadOnly Property ID As Integer

        Public ReadOnly Property Name As String

        Public ReadOnly Property InGameNameDictionary As Dictionary(Of Integer, String)

        Public ReadOnly Property [Country] As Country


        Public ReadOnly Property RealWorld_Lati As Double

        Public ReadOnly Property RealWorld_Long As Double

        Public Sub New()

        End Sub
        Friend Sub New(id As Integer, Name As String, Country As Country, RealWorld_Lati As Double, RealWorld_Long As Double, inGameNames As Dictionary(Of Integer, String))
            _ID = id
            _Name = Name
            _Country = Country
            _InGameNameDictionary = inGameNames
            _RealWorld_Lati = RealWorld_Lati
            _RealWorld_Long = RealWorld_Long
        End Sub

        ''' <summary>
        ''' Gibt den in-game Stadtnamen für die gewünschte map zurück.
        ''' Kann nichts gefunden werden und die Ziel-Map benötigt eine andere Map als Berufungsgrundlage, wird für diese gesucht
        ''' </summary>
        ''' <param name="map"></param>
        ''' <returns></returns>
        Default Public ReadOnly Property InGameName(map As Map) As String
            Get
                ' Direct hit: the city has its own name for this map's ID.
                If InGameNameDictionary.ContainsKey(map.ID) Then
                    Return InGameNameDictionary(map.ID)
                ElseIf map.Needs Is Nothing Then
                    ' No entry and no base map to fall back on, so the first stored name in the
                    ' dictionary's enumeration order is returned.
                    Return InGameNameDictionary.Values(0)
                Else
                    ' Recurses into the base map, walking the Needs chain until a map with an
                    ' entry or one without Needs is reached. For example, map 5 needs map 1: a
                    ' city known only under map 1 returns that name for map 5.
                    Return Me.InGameName(map.Needs)
                End If
            End Get
        End Property
        Public ReadOnly Property InGameNames As List(Of String)
            Get
                Return InGameNameDictionary.Values.ToList
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function
        ''' <summary>
        ''' Two cities are equal when their IDs match; name, country and coordinates are not
        ''' compared.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is City Then
                Return CType(obj, City).ID = ID
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Hashes a string built from the ID, so equal IDs always give equal hashes, matching
        ''' Equals.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return ("CITY" & ID).GetHashCode
        End Function
    End Class

End Namespace
