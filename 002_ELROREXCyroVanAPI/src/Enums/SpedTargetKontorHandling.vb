' Chooses whether a spedition target counts all, only, or no Kontor tasks.
Namespace Enums
Public Enum SpedTargetKontorHandling
    AllTasks = 0
    OnlyKontorTasks = 1
    NoKontorTasks = 2
End Enum
End Namespace
