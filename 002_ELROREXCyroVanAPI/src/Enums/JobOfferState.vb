Namespace Enums

    Public Enum JobOfferState
        NotAvaliable = -1 'Default State
        WaitingSpedition = 0 '(P) Only Player with process rights can see
        WaitingDrive '(W) Player wants to drive
        InDrive 'Parts inside the WorkEmailData are started
        Finished 'All Parts done
    End Enum

End Namespace
