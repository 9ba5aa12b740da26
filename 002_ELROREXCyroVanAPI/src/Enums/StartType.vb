' Release channel of the running build, with Steam variants of Alpha and Stable.
Namespace Enums
Public Enum StartType
    Debug = 1
    Alpha = 2
    AlphaSteam = 3
    Stable = 4
    StableSteam = 5
End Enum
End Namespace
