' Holds a read-only snapshot of a trailer without location or maintenance data. The Friend
' constructor fills every property once, ToString shows the licence plate, Equals compares by ID
' and MaxWeight derives a limit from the trailer type.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Users

Namespace Objects.Kontor
    Public Class LightTrailer


        ''' <summary>
        ''' Returns only the plate, unlike Trailer.ToString, which also appends the last location
        ''' when one is set.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.LicensePlate
        End Function


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Each parameter goes to the property of the same name. The public parameterless
        ''' constructor instead leaves ID at 0, the strings and users at Nothing and the type at its
        ''' default enum value.
        ''' </summary>
        Friend Sub New(id As Int32, Spedition As Speditions.Spedition, licensePlate As String, comment As String, Category As String, skin As String, trailertype As KontorTrailerType, game As GameEnum, DefaultDriver As User, AssignedScheduler As User, traileravailable As DateTime, trailerhasneededmaintenance As Boolean, KM As Integer)
            Me.ID = id
            Me.Spedition = Spedition
            Me.LicensePlate = licensePlate
            Me.Comment = comment
            Me.Category = Category
            Me.Skin = skin
            Me.TrailerType = trailertype
            Me.Game = game
            Me.DefaultDriver = DefaultDriver
            Me.AssignedScheduler = AssignedScheduler
            Me.TrailerAvailable = traileravailable
            Me.TrailerHasNeededMaintenance = trailerhasneededmaintenance
            Me.KM = KM
        End Sub

        ''' <summary>
        ''' Identity is the ID alone, so two instances with different plates but the same ID are
        ''' equal. A Trailer with the same ID also matches here, though Trailer.Equals accepts only
        ''' other Trailer objects.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is LightTrailer Then
                Return CType(obj, LightTrailer).ID.Equals(ID)
            ElseIf TypeOf obj Is Trailer Then
                Return CType(obj, Trailer).ID.Equals(ID)
            Else
                Return False
            End If
        End Function

        Public ReadOnly Property ID As Integer

        Public ReadOnly Property Spedition As Speditions.Spedition

        Public ReadOnly Property Game As GameEnum
        Public ReadOnly Property LicensePlate As String
        Public ReadOnly Property Comment As String
        Public ReadOnly Property Category As String
        Public ReadOnly Property Skin As String
        Public ReadOnly Property TrailerType As KontorTrailerType

        Public ReadOnly Property DefaultDriver As User
        Public ReadOnly Property AssignedScheduler As User

        Public ReadOnly Property TrailerAvailable As Date


        Public ReadOnly Property TrailerHasNeededMaintenance As Boolean

        Public ReadOnly Property KM As Integer

        ''' <summary>
        ''' Returns a fixed limit per trailer type, for example 27000 for StandardTrailer or 60000
        ''' for TripleTrailer. Any other enum value yields 0.
        ''' </summary>
        Public ReadOnly Property MaxWeight As Integer
            Get
                Select Case Me.TrailerType
                    Case KontorTrailerType.ShortTrailer
                        Return 15000
                    Case KontorTrailerType.StandardTrailer
                        Return 27000
                    Case KontorTrailerType.DoubleTrailer
                        Return 40000
                    Case KontorTrailerType.BDoubleTrailer
                        Return 42000
                    Case KontorTrailerType.TripleTrailer
                        Return 60000
                    Case Else
                        Return 0
                End Select
            End Get
        End Property

    End Class
End Namespace
