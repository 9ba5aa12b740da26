' Maintenance needs and status of a truck, with repair items from 7 upward. Values are explicit
' and not in declaration order (FixAlternator is 14 but comes after 16 and 17), and 15 marks the
' truck as on route.
Namespace Enums
Public Enum TruckNeedsEnum
    NotSet = -1
    [Nothing] = 0
    MainCheck = 1
    SafetyCheck = 2
    BrakeDiscChange = 3
    BrakePadsChange = 4
    TireChange = 5
    EngineMaintenance = 6

    FixStoneChip = 7
    FixWishbone = 8
    FixStabilizer = 9
    FixOszilationDamper = 10
    FixEngine = 11
    FixTransmission = 12
    TruckInRepairOrMaintenance = 13
    FixSaddlePlate = 16
    FixAirPressureUnit = 17
    FixAlternator = 14

    TruckOnRoute = 15
End Enum
End Namespace
