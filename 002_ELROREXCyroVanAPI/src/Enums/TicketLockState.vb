' Lock state of a support ticket, with 2 marking a new answer.
Namespace Enums

Public Enum TicketLockState
    NotAvailable = -1
    NotLocked = 0
    CurrentlyLocked = 1
    NewAnswer = 2
End Enum

End Namespace
