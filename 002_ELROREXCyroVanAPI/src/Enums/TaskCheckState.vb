' Result of checking a finished task; 6 hands the check to an admin.
Namespace Enums

Public Enum TaskCheckState
    Unknown = 0
    Successful = 1
    WrongID = 2
    TaskNotYetDone = 3
    Aborted = 4
    MaxVelocityExceeded = 5
    DelegateToAdmin = 6
End Enum

End Namespace
