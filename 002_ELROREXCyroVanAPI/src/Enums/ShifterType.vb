' Gear-shifting modes of the player's setup; -1 means not set.
Namespace Enums
Public Enum ShifterType
    NotSet = -1
    Arcade = 0
    Automatic = 1
    Manual = 2
    HShifter = 3
End Enum
End Namespace
