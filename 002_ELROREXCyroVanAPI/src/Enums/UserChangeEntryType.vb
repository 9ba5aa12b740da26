' Kind of entry in a user's change history; -1 means unset.
Namespace Enums

Public Enum UserChangeEntryType
    NotSet = -1
    ChangedName = 0
    JoinedSpedition = 1
    DismissedBySpedition = 2
    Quitted = 3
    ChangedProfileData = 4
    FoundedSpedition = 5
End Enum

End Namespace
