' Codes the kind of entry in a spedition's change log, from task deductions through rank, staff,
' setting, application, branch, truck, bonus and permission changes to maintenance planning.
' Values are explicit and grouped by area, but related entries are not always adjacent.
Namespace Enums

Public Enum SpeditionChangeEntryType
    NotSet = -1
    TaskDeducted = 0
    TaskRejected = 1

    RankChanged = 2
    RankDeleted = 3
    UserRankChanged = 4
    UserDismissed = 5

    SpeditionSettingChanged = 6

    ApplicationTextChanged = 7
    ApplicationAcknowledged = 8
    ApplicationRejected = 9

    BranchBought = 10
    BranchExpandedTruckParkplace = 11
    BranchShrinkedTruckParkplace = 12
    BranchDeleted = 13

    TruckBought = 14
    TruckSold = 15
    TruckLicensePlateChanged = 16

    BoniAdded = 17
    BoniDeleted = 18

    RankAddedPermission = 19
    RankDeletedPermission = 20

    ''' <summary>
    ''' Trailer and maintenance place changes take 21 to 24 instead of sitting next to the truck
    ''' parkplace codes 11 and 12, so range-based filters must list both spans.
    ''' </summary>
    BranchExpandedTrailerParkplace = 21
    BranchShrinkedTrailerParkplace = 22
    BranchExpandedMaintenancePlace = 23
    BranchShrinkedMaintenancePlace = 24

    TruckTransfered = 25
    TruckMaintenancePlanned = 26
    TruckMaintenanceAborted = 27

    TrailerMaintenancePlanned = 28
    TrailerMaintenanceAborted = 29
End Enum

End Namespace
