' Outcome of preparing a task start. Members have no explicit values, so they take 0 to 8 in
' declaration order, and reordering them changes their numbers.
Namespace Enums

Public Enum TaskPrepareState
    SuccessfullOwnTruck
    SuccessfullRentTruck
    RentTruckDueToMaintenance
    RentTruckDueToDistance
    OldTask
    MissingCity
    FreightNotAllowed
    KontorNotReady
    NotNearPause
End Enum

End Namespace
