' Maintenance kinds numbered implicitly from Engine (0) to BrakeVentil (15); inserting a member
' shifts every later value and changes any stored numbers.
Namespace Enums

    Public Enum MaintenanceKind
        NotSet = -1 'Default State

        Engine = 0
        OszilationDamper
        Stabilizer
        StoneChip
        Transmission
        Wishbone

        BrakePads
        BrakeDiscs

        EngineMaintenance
        TireChange
        MainCheck
        SafetyCheck
        SaddlePlate

        AirPressureUnit
        Alternator
        BrakeVentil

    End Enum

End Namespace
