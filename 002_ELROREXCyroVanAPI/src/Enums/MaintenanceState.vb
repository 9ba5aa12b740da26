' Maintenance states with explicit, non-contiguous values; an unassigned field holds Enqueued (0),
' not NotSet.
Namespace Enums

    Public Enum MaintenanceState
        NotSet = -1
        Enqueued = 0
        InDrive = 11
        NotInOwnedBranch = 12
        OtherMaintenanceActive = 13
        MissingSpareParts = 21
        NotEnoughMaintenancePlaces = 22
        Processing = 91
        ProcessingButDelayed = 92
        Finished = 93
    End Enum

End Namespace
