' Holds a read-only snapshot of a trailer with its locations, inspection deadlines, defect flags
' and pending maintenance jobs, all set once by the Friend constructor. ToString, IsPlanned and
' MaxWeight derive display text, planning state and a weight limit from those values. Equals
' compares trailers by ID only.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Users

Namespace Objects.Kontor
    Public Class Trailer

        ''' <summary>
        ''' Without a last location only the plate is returned. Otherwise it gives "plate (city,
        ''' company)" from the city's Name and the company's VisibleName, so a set location needs
        ''' both City and Company.
        ''' </summary>
        Public Overrides Function ToString() As String
            If Me.lastLocation Is Nothing Then
                Return Me.LicensePlate
            End If
            Return Me.LicensePlate + " (" + Me.lastLocation.City.Name + ", " + Me.lastLocation.Company.VisibleName + ")"
        End Function

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Parameters map one to one onto properties. The jobs list is stored as the same
        ''' reference, so later changes the caller makes to it appear in NeededMaintenanceJobs.
        ''' </summary>
        Friend Sub New(id As Int32, Spedition As Speditions.Spedition, licensePlate As String, comment As String, Category As String, lastLocation As CompanyCity, actLocation As CompanyCity, skin As String, trailertype As KontorTrailerType, game As GameEnum, DefaultDriver As User, AssignedScheduler As User, traileravailable As DateTime, nextmaininspection As DateTime, nextsafetycheck As DateTime, nexttirechange As Integer, nextbrakepadschange As Integer, nextbrakediskchange As Integer, hasoszilationdamperdefect As Boolean, hasbrakeventildefect As Boolean, jobs As List(Of NeededTrailerMaintenance), KM As Integer)
            Me.ID = id
            Me.Spedition = Spedition
            Me.LicensePlate = licensePlate
            Me.Comment = comment
            Me.Category = Category
            Me.lastLocation = lastLocation
            Me.actLocation = actLocation
            Me.Skin = skin
            Me.TrailerType = trailertype
            Me.Game = game
            Me.DefaultDriver = DefaultDriver
            Me.AssignedScheduler = AssignedScheduler
            Me.TrailerAvailable = traileravailable
            Me.NextMainInspection = nextmaininspection
            Me.NextSafetyCheck = nextsafetycheck
            Me.NextTireChange = nexttirechange
            Me.NextBrakePadsChange = nextbrakepadschange
            Me.NextBrakeDiscChange = nextbrakediskchange
            Me.HasOszilationDamperDefect = hasoszilationdamperdefect
            Me.HasBrakeVentilDefect = hasbrakeventildefect
            Me.NeededMaintenanceJobs = jobs
            Me.KM = KM
        End Sub

        ''' <summary>
        ''' Matches only other Trailer instances with the same ID. A LightTrailer never compares
        ''' equal here, even though LightTrailer.Equals accepts a Trailer.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is Trailer Then
                Return CType(obj, Trailer).ID.Equals(ID)
            Else
                Return False
            End If
        End Function

        Public ReadOnly Property ID As Integer

        Public ReadOnly Property Spedition As Speditions.Spedition

        ''' <summary>
        ''' IsPlanned compares lastLocation and actLocation by ID, and ToString also reads
        ''' lastLocation.
        ''' </summary>
        Public ReadOnly Property lastLocation As CompanyCity
        Public ReadOnly Property actLocation As CompanyCity

        Public ReadOnly Property Game As GameEnum
        Public ReadOnly Property LicensePlate As String
        Public ReadOnly Property Comment As String
        Public ReadOnly Property Category As String
        Public ReadOnly Property Skin As String
        Public ReadOnly Property TrailerType As KontorTrailerType

        Public ReadOnly Property DefaultDriver As User
        Public ReadOnly Property AssignedScheduler As User

        Public ReadOnly Property TrailerAvailable As Date


        ''' <summary>
        ''' The first two deadlines are dates; the next three are plain integers.
        ''' </summary>
        Public ReadOnly Property NextMainInspection As DateTime
        Public ReadOnly Property NextSafetyCheck As DateTime
        Public ReadOnly Property NextTireChange As Integer
        Public ReadOnly Property NextBrakePadsChange As Integer
        Public ReadOnly Property NextBrakeDiscChange As Integer
        Public ReadOnly Property HasOszilationDamperDefect As Boolean
        Public ReadOnly Property HasBrakeVentilDefect As Boolean

        ''' <summary>
        ''' This is Nothing when the object was built with the parameterless constructor.
        ''' </summary>
        Public ReadOnly Property NeededMaintenanceJobs As List(Of NeededTrailerMaintenance)


        Public ReadOnly Property KM As Integer

        ''' <summary>
        ''' Uses the same table as LightTrailer.MaxWeight; for example, DoubleTrailer gives 40000
        ''' and any unlisted type gives 0. Keep both tables in step when trailer types change.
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

        ''' <summary>
        ''' True only when both locations are set and their IDs differ. If either is Nothing, or
        ''' both have the same ID, the trailer counts as not planned.
        ''' </summary>
        Public ReadOnly Property IsPlanned As Boolean
            Get
                Return Me.lastLocation IsNot Nothing AndAlso Me.actLocation IsNot Nothing AndAlso Me.lastLocation.ID <> Me.actLocation.ID
            End Get
        End Property

    End Class
End Namespace
