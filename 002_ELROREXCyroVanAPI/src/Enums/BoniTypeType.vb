' Bonus kinds; an unassigned field holds Value (0), not NotSet.
Namespace Enums

    Public Enum BoniTypeType
        NotSet = -1 'Default State

        Value = 0
        KM
    End Enum

End Namespace
