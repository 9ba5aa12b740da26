' Maintenance needs of a trailer. Values are sparse and match TruckNeedsEnum for 1 to 5, 10 and
' 13, but 15 here is FixBrakeVentil, whereas the truck enum uses 15 for TruckOnRoute.
Namespace Enums
Public Enum TrailerNeedsEnum
    NotSet = -1
    [Nothing] = 0
    MainCheck = 1
    SafetyCheck = 2
    BrakeDiscChange = 3
    BrakePadsChange = 4
    TireChange = 5

    FixOszilationDamper = 10

    TrailerInRepairOrMaintenance = 13

    FixBrakeVentil = 15
End Enum
End Namespace
