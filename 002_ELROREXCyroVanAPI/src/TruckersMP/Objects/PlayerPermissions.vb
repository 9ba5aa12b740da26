' Staff and map-visibility flags of a TruckersMP player record.
Namespace TruckersMP.Objects
Public Structure PlayerPermissions
    Public isStaff As Boolean
    Public isGameAdmin As Boolean
    Public isUpperStaff As Boolean
    Public showDetailedOnWebMaps As Boolean
End Structure
End Namespace
