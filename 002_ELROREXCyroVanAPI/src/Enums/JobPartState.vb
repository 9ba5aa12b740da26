Namespace Enums

    Public Enum JobPartState
        NotAvaliable = -1 'Default State
        WaitingDriver = 0 '(W) Player wants to drive
        WaitingPrecondition 'Spedition/CM will check if Player got the right Truck
        WaitingDrive '(R) Player can now drive
        InDrive '(I) Saved as Job in ETS
        Finished '(E) Done
    End Enum

End Namespace
