' Planned convoy visibility: -1 unset, 0 public, 1 spedition only.
Namespace Enums
Public Enum PlannedConvoyType
    NotSet = -1
    PublicAvailable = 0
    Spedition = 1
End Enum
End Namespace
