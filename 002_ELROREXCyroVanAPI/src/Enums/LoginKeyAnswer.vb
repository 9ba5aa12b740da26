' Login key results; zero, the unassigned value, is Successful, not NotAvailable.
Namespace Enums

    Public Enum LoginKeyAnswer
        NotAvailable = -1
        Successful = 0
        ErrorOccurred = 1
        NoConnection = 2
        WrongKey = 3
        WrongHWID = 4
    End Enum

End Namespace
