' Describes one company truck as an immutable record: type, branch, plate, assigned user, last
' city and transfer, service due values, damage flags, current task and pending maintenance jobs.
' Every value is set once through the Friend constructor and exposed read-only. The public
' parameterless constructor leaves each property at its default. DrivenDistance and ImageURL are
' computed on every read from stored values, so they stay consistent with DrivenKM, ID and Type
' without extra state. The defect flags are independent Booleans; nothing here ties them to
' NeededMaintenanceJobs.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Users
Imports UnitsNet
Imports UnitsNet.Units
Imports ELROREX.CyroVan.API.Objects.Maps

Namespace Objects.Speditions

    Public Class Truck

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Type As TruckType
        Public ReadOnly Property Branch As OwnedBranch
        Public ReadOnly Property LicensePlate As String
        Public ReadOnly Property User As ELROREX.CyroVan.API.Objects.Users.User
        Public ReadOnly Property DrivenKM As Integer
        Public ReadOnly Property LastCity As City
        Public ReadOnly Property LastTransfer As Date
        Public ReadOnly Property FreeUsageAllowed As Boolean
        Public ReadOnly Property IsParked As Boolean
        Public ReadOnly Property TruckAvailable As Date
        ''' <summary>
        ''' Datum, wann der nächste Termin für die große Inspektion ansteht (+- 24h)
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property NextMainInspection As Date
        ''' <summary>
        ''' Datum, wann der nächste Termin für die Sicherheitsinspektion ansteht (+- 24h)
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property NextSafetyCheck As Date
        Public ReadOnly Property NextEngineMaintenance As Integer
        Public ReadOnly Property NextTireChange As Integer
        Public ReadOnly Property NextBrakePadsChange As Integer
        Public ReadOnly Property NextBrakeDiscChange As Integer

        Public ReadOnly Property HasWishboneDefect As Boolean
        Public ReadOnly Property HasStabilizerDefect As Boolean
        Public ReadOnly Property HasOszilationDamperDefect As Boolean
        Public ReadOnly Property HasEngineMalfunction As Boolean
        Public ReadOnly Property HasTransmissionDamage As Boolean
        Public ReadOnly Property HasSaddlePlateDamage As Boolean
        Public ReadOnly Property HasAPUDamage As Boolean
        Public ReadOnly Property HasAlternatorDamage As Boolean 'Lichtmaschine
        Public ReadOnly Property HasStoneChip As Boolean

        Public ReadOnly Property CurrentTaskID As Integer
        Public ReadOnly Property NeededMaintenanceJobs As IReadOnlyCollection(Of NeededTruckMaintenance)
        ''' <summary>
        ''' The attribute keeps this derived value out of Newtonsoft.Json output, so only DrivenKM
        ''' carries the distance.
        ''' </summary>
        <Newtonsoft.Json.JsonIgnore>
        Public ReadOnly Property DrivenDistance As Length
            Get
                ' Wraps the stored kilometre count in a UnitsNet Length so callers can convert
                ' units; for example, DrivenKM 1500 gives a Length of 1500 km, or about 932 miles.
                Return Length.FromKilometers(DrivenKM)
            End Get
        End Property

        Public ReadOnly Property ImageURL As String
            Get
                ' All three of Type, Manufactor and Model must be present; if any is Nothing the
                ' property returns Nothing instead of throwing a NullReferenceException.
                If Not Type Is Nothing AndAlso Not Type.Manufactor Is Nothing AndAlso Not Type.Model Is Nothing Then
                    ' Spaces become underscores and text is lowercased; for example, manufacturer
                    ' "Big Rig" and model "X 500" become "big_rig" and "x_500". ID is concatenated
                    ' as its decimal text.
                    Return "https://client.cyrovan.de/Trucks/img.php?id=" & ID & "&manufactor=" & Type.Manufactor.Replace(" ", "_").ToLower & "&model=" & Type.Model.Replace(" ", "_").ToLower
                End If

                Return Nothing
            End Get
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Arguments are copied straight into the backing fields. The parameter userid is a User
        ''' object and becomes User. The NeededMaintJobs list is stored by reference without a copy,
        ''' so later changes made through the caller's list show through NeededMaintenanceJobs.
        ''' </summary>
        Friend Sub New(id As Integer, Type As TruckType, Branch As OwnedBranch, LicensePlate As String, drivenkm As Integer, userid As ELROREX.CyroVan.API.Objects.Users.User, LastCity As City, LastTransfer As Date, FreeUsageAllowed As Boolean, isParked As Boolean, NextMainInspection As Date, NextSafetyCheck As Date, NextEngineMaintenance As Integer, NextTireChange As Integer, NextBrakePadsChange As Integer, NextBrakeDiscChange As Integer, HasWishboneDefect As Boolean, HasStabilizerDefect As Boolean, HasOszilationDamperDefect As Boolean, HasEngineMalfunction As Boolean, HasTransmissionDamage As Boolean, HasSaddlePlateDamage As Boolean, HasAPUDamage As Boolean, HasAlternatorDamage As Boolean, HasStoneChip As Boolean, TruckAvailable As Date, NeededMaintJobs As List(Of NeededTruckMaintenance), CurrentTaskID As Integer)
            _ID = id
            _Type = Type
            _Branch = Branch
            _LicensePlate = LicensePlate
            _DrivenKM = drivenkm
            _User = userid
            _LastCity = LastCity
            _LastTransfer = LastTransfer
            _FreeUsageAllowed = FreeUsageAllowed
            _IsParked = isParked
            _NextMainInspection = NextMainInspection
            _NextSafetyCheck = NextSafetyCheck
            _NextEngineMaintenance = NextEngineMaintenance
            _NextTireChange = NextTireChange
            _NextBrakePadsChange = NextBrakePadsChange
            _NextBrakeDiscChange = NextBrakeDiscChange
            _HasWishboneDefect = HasWishboneDefect
            _HasStabilizerDefect = HasStabilizerDefect
            _HasOszilationDamperDefect = HasOszilationDamperDefect
            _HasEngineMalfunction = HasEngineMalfunction
            _HasTransmissionDamage = HasTransmissionDamage
            _HasSaddlePlateDamage = HasSaddlePlateDamage
            _HasAPUDamage = HasAPUDamage
            _HasAlternatorDamage = HasAlternatorDamage
            _HasStoneChip = HasStoneChip
            _TruckAvailable = TruckAvailable
            _NeededMaintenanceJobs = NeededMaintJobs
            _CurrentTaskID = CurrentTaskID
        End Sub

    End Class

End Namespace
