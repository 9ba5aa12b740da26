' Cargo market sources; an unassigned field holds CargoMarket (0), not NotSet.
Namespace Enums

    Public Enum CargoMarketType
        NotSet = -1 'Default State

        CargoMarket = 0
        QuickJob
        FreightMarket
        ExternalContract
        ExternalMarket
    End Enum

End Namespace
