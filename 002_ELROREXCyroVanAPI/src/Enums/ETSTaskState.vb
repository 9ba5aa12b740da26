Namespace Enums

    Public Enum ETSTaskState
        NotAvaliable = -1 'Default State
        InDrive = 0 'Not yet finished (as a Part)
        Done = 1 'Finished (only Job without remaining Parts)
        Settled = 2 'Deduction taken from Sped
        Fail = 3 'Duty not done
        AdminCheck = 4 'Admin got to check the Job
        Paused = 5 'Job paused
        Cancelled = 6 'Job cancelled (can be Paused again)
        Invalid = 7 'Job Cancelled by Admin (or just by Sped??)
    End Enum

End Namespace
