' Announcement categories; an unassigned field holds System (0), not NotSet.
Namespace Enums

    Public Enum AnnouncementType
        NotSet = -1

        System = 0
        Spedition
        Rank
    End Enum

End Namespace
