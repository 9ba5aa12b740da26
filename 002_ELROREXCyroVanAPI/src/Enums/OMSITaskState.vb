Namespace Enums

    Public Enum OMSITaskState
        NotAvaliable = -1 'Default State
        InDrive = 0 '(O) Send on Division "Unterwegs"
        Finished = 1 '(E) only for statistic relevant
        Cancelled = 2 '(C) TaskFinished but Invalid so no full Money
    End Enum

End Namespace
