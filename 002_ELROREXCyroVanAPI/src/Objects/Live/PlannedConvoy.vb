' Describes a scheduled convoy: owner, route between two cities with extra start and destination
' point texts, title, description and time. Type records whether the convoy is open to everyone or
' tied to a spedition. Only the choice of Friend constructor fixes Type, so it cannot be changed
' afterwards. The parameterless constructor exists for deserialisation and leaves every field at
' its default. Datum turns the timestamp into display text.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Speditions

Namespace Objects.Live
    Public Class PlannedConvoy
        Private _ID As Integer
        Private _Owner As Users.User
        ''' <summary>
        ''' Assigned only by the spedition constructor, so it stays Nothing for public convoys.
        ''' </summary>
        Private _Spedition As Spedition
        ''' <summary>
        ''' Set to PublicAvailable by the constructor without a spedition and to Spedition by the
        ''' other one; the parameterless constructor leaves the enum's default value.
        ''' </summary>
        Private _Type As PlannedConvoyType
        Private _Start As API.Objects.Maps.City
        Private _Dest As City
        ''' <summary>
        ''' StartPoint and DestPoint are plain strings stored next to the City objects; nothing here
        ''' checks that they match those cities.
        ''' </summary>
        Private _StartPoint As String
        Private _DestPoint As String
        Private _Title As String
        Private _Description As String
        Private _Timestamp As Date

        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property
        Public ReadOnly Property Owner As Users.User
            Get
                Return _Owner
            End Get
        End Property
        Public ReadOnly Property Spedition As Spedition
            Get
                Return _Spedition
            End Get
        End Property
        Public ReadOnly Property Type As PlannedConvoyType
            Get
                Return _Type
            End Get
        End Property
        Public ReadOnly Property Start As API.Objects.Maps.City
            Get
                Return _Start
            End Get
        End Property
        Public ReadOnly Property Dest As City
            Get
                Return _Dest
            End Get
        End Property
        Public ReadOnly Property StartPoint As String
            Get
                Return _StartPoint
            End Get
        End Property
        Public ReadOnly Property DestPoint As String
            Get
                Return _DestPoint
            End Get
        End Property
        Public ReadOnly Property Title As String
            Get
                Return _Title
            End Get
        End Property
        Public ReadOnly Property Description As String
            Get
                Return _Description
            End Get
        End Property
        Public ReadOnly Property Timestamp As Date
            Get
                Return _Timestamp
            End Get
        End Property

        ''' <summary>
        ''' Joins the short date and the short time with one space, each formatted with the current
        ''' culture's pattern, so the same timestamp shows differently under different cultures.
        ''' </summary>
        Public ReadOnly Property Datum As String
            Get
                Return Me.Timestamp.ToShortDateString & " " & Me.Timestamp.ToShortTimeString
            End Get
        End Property

        ''' <summary>
        ''' Leaves Timestamp at Date.MinValue until it is filled, so Datum formats that value for an
        ''' unfilled object.
        ''' </summary>
        Public Sub New()
            'For Deserialisation
        End Sub
        ''' <summary>
        ''' Public convoy: Type becomes PublicAvailable and Spedition is never set.
        ''' </summary>
        Friend Sub New(ID As Integer, owner As Users.User, start As API.Objects.Maps.City, dest As City, startpoint As String, destpoint As String, title As String, description As String, timestamp As Date)
            Me._ID = ID
            Me._Owner = owner
            Me._Type = PlannedConvoyType.PublicAvailable
            Me._Start = start
            Me._Dest = dest
            Me._StartPoint = startpoint
            Me._DestPoint = destpoint
            Me._Title = title
            Me._Description = description
            Me._Timestamp = timestamp
        End Sub
        ''' <summary>
        ''' Type becomes Spedition even if the spedition argument is Nothing.
        ''' </summary>
        Friend Sub New(ID As Integer, owner As Users.User, spedition As Spedition, start As API.Objects.Maps.City, dest As City, startpoint As String, destpoint As String, title As String, description As String, timestamp As Date)
            Me._ID = ID
            Me._Owner = owner
            Me._Type = PlannedConvoyType.Spedition
            Me._Spedition = spedition
            Me._Start = start
            Me._Dest = dest
            Me._StartPoint = startpoint
            Me._DestPoint = destpoint
            Me._Title = title
            Me._Description = description
            Me._Timestamp = timestamp
        End Sub
    End Class
End Namespace
