Namespace Enums

    Public Enum JobPublicState
        NotAvailable = -1 'Default State

        Assigned = 0 'Have to give Driver
        Intern = 1 'Inside the Spedition (maybe take the Load ?)
        [Extern] 'External for the Spedition (we get value?)
    End Enum

End Namespace
