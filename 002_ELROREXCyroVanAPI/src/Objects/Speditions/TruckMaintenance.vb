' Represents one maintenance job for a truck: the truck and branch involved, the user who started
' it, the kind of work, queue, start and end times, and state. Values are fixed by the Friend
' constructor and read-only afterwards. StartDate and EndDate are nullable, so a job can exist
' with only a QueueDate. The shared GetMaintenanceTime function is independent of any instance and
' gives the fixed workshop duration for a MaintenanceKind.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Users

Namespace Objects.Speditions
    Public Class TruckMaintenance

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Truck As Truck
        Public ReadOnly Property OwnedBranch As OwnedBranch
        Public ReadOnly Property InitiatedByUser As ELROREX.CyroVan.API.Objects.Users.User
        Public ReadOnly Property MaintenanceKind As MaintenanceKind
        Public ReadOnly Property SparePartWarningSent As Boolean
        Public ReadOnly Property QueueDate As Date
        Public ReadOnly Property StartDate As Date?
        Public ReadOnly Property EndDate As Date?
        Public ReadOnly Property State As MaintenanceState

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Stores every argument unchanged. Null start and end dates are kept as Nothing and are
        ''' not replaced with defaults.
        ''' </summary>
        Friend Sub New(id As Integer, truck As Truck, ownedbranch As OwnedBranch, initbyuser As ELROREX.CyroVan.API.Objects.Users.User, maintkind As MaintenanceKind, sparepartwarning As Boolean, queuedate As Date, startdate As Date?, enddate As Date?, state As MaintenanceState)
            _ID = id
            _Truck = truck
            _OwnedBranch = ownedbranch
            _InitiatedByUser = initbyuser
            _MaintenanceKind = maintkind
            _SparePartWarningSent = sparepartwarning
            _QueueDate = queuedate
            _StartDate = startdate
            _EndDate = enddate
            _State = state
        End Sub


        ''' <summary>
        ''' Looks up a fixed duration for each listed kind. Engine is longest at 30 hours, then
        ''' Transmission at 10, MainCheck at 4, and the rest between 1 and 3 hours; for example,
        ''' BrakePads returns 2 hours. Any kind without a Case here, including a newly added enum
        ''' member, raises ArgumentOutOfRangeException, so each new kind needs an entry.
        ''' </summary>
        Public Shared Function GetMaintenanceTime(kind As MaintenanceKind) As TimeSpan
            Select Case kind
                Case MaintenanceKind.Engine
                    Return TimeSpan.FromHours(30)
                Case MaintenanceKind.OszilationDamper
                    Return TimeSpan.FromHours(1)
                Case MaintenanceKind.Stabilizer
                    Return TimeSpan.FromHours(2)
                Case MaintenanceKind.StoneChip
                    Return TimeSpan.FromHours(3)
                Case MaintenanceKind.Transmission
                    Return TimeSpan.FromHours(10)
                Case MaintenanceKind.Wishbone
                    Return TimeSpan.FromHours(1)
                Case MaintenanceKind.BrakePads
                    Return TimeSpan.FromHours(2)
                Case MaintenanceKind.BrakeDiscs
                    Return TimeSpan.FromHours(3)
                Case MaintenanceKind.EngineMaintenance
                    Return TimeSpan.FromHours(3)
                Case MaintenanceKind.TireChange
                    Return TimeSpan.FromHours(3)
                Case MaintenanceKind.MainCheck
                    Return TimeSpan.FromHours(4)
                Case MaintenanceKind.SafetyCheck
                    Return TimeSpan.FromHours(2)
                Case MaintenanceKind.SaddlePlate
                    Return TimeSpan.FromHours(2)
                Case MaintenanceKind.AirPressureUnit
                    Return TimeSpan.FromHours(3)
                Case MaintenanceKind.Alternator
                    Return TimeSpan.FromHours(2)
                Case Else
                    Throw New System.ArgumentOutOfRangeException("kind")
            End Select
        End Function

    End Class
End Namespace
