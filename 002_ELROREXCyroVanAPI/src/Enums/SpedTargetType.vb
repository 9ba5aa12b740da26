' Whether a spedition target is measured by value or by distance.
Namespace Enums
Public Enum SpedTargetType
    Value = 0
    Distance = 1
End Enum
End Namespace
