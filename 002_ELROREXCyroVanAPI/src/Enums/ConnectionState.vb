' Connection states with explicit values from -1 to 7; zero, the unassigned value, is NotOpened.
Namespace Enums

    Public Enum ConnectionState
        NotAvailable = -1
        NotOpened = 0
        Opening = 1
        OpenFailed = 2
        Connected = 3
        Authorized = 4
        Broken = 5
        Reconnecting = 6
        Kicked = 7
    End Enum

End Namespace
