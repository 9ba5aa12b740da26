' Integer codes for kinds of truck maintenance, with NotSet as -1.
Namespace Enums
    Public Enum TruckMaintenanceKind
        NotSet = -1
        Engine = 0
        OszilationDamper = 1
        Stabilizer = 2
        StoneChip = 3
        Transmission = 4
        Wishbone = 5
        BrakePads = 6
        ''' <summary>
        ''' No member takes the value 7, so BrakePadsDiscs is 8.
        ''' </summary>
        BrakePadsDiscs = 8
        EngineMaintenance = 9
        TireChange = 10
        MainCheck = 11
        SafetyCheck = 12
    End Enum

End Namespace
