' Makes the same choice as the Kontor handling, applied to OMSI tasks.
Namespace Enums

Public Enum SpedTargetOMSIHandling
    AllTasks = 0
    OnlyOMSITasks = 1
    NoOMSITasks = 2
End Enum

End Namespace
