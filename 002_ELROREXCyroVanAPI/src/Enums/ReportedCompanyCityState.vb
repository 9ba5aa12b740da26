' Review state of a reported company city; -1 means no state is available.
Namespace Enums

Public Enum ReportedCompanyCityState
    NotAvailable = -1
    NotHandled = 0
    Accepted = 1
    Declined = 2
End Enum

End Namespace
