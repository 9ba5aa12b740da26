' Bank account owners; an unassigned field holds System (0), not NotSet.
Namespace Enums

    Public Enum BankAccountType
        NotSet = -1 'Default State

        System = 0
        Spedition
        User
    End Enum

End Namespace
