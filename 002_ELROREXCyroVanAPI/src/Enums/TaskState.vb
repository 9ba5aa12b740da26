' Integer task state codes; NotAvaliable is -1, and the other states run from 0 to 6.
Namespace Enums
    Public Enum TaskState
        NotAvaliable = -1
        InDrive = 0
        Done = 1
        Settled = 2
        Fail = 3
        AdminCheck = 4
        Paused = 5
        Cancelled = 6
    End Enum

End Namespace
