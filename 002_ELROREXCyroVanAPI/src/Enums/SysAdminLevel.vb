' Staff levels numbered from bot (-2) up to supporter with database access (4).
Namespace Enums

Public Enum SysAdminLevel
    Bot = -2
    NotSet = -1
    User = 0
    Trainee = 1
    TechnicalSup = 2
    Supporter = 3
    SupporterWithDBAccess = 4
End Enum

End Namespace
