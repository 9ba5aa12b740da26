' Result states; zero, the unassigned value, means Successful, not NotAvailable.
Namespace Enums

    Public Enum GenericState
        NotAvailable = -1 'Default
        Successful = 0
        ErrorOccurred = 1
        NoConnection = 2
        AuthentificationNeeded = 3
    End Enum

End Namespace
