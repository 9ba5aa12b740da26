' Progress states of a server exchange; the value 4 has no member.
Namespace Enums

Public Enum ServerCommunicationState
    NotAvailable = -1
    WaitForProcess = 0
    Processing = 1
    ErrorOccured = 2
    Done = 3
    NotAuthorized = 5
End Enum

End Namespace
