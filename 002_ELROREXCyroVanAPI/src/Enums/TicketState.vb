' Lifecycle state of a support ticket; -1 marks a missing state.
Namespace Enums

Public Enum TicketState
    NotAvaliable = -1
    NewOpened = 0
    NeedsAnswer = 1
    Answered = 2
    Closed = 3
    InProcess = 4
End Enum

End Namespace
