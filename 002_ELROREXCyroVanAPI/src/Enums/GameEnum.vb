' Supported games; an unassigned field holds ETS2 (0), not NotSet.
Namespace Enums

    Public Enum GameEnum
        NotSet = -1 'Default State

        ETS2
        ATS
    End Enum

End Namespace
