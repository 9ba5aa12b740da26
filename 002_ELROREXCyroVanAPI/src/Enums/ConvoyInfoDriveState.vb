' Drive states numbered from zero, so an unassigned field holds NoGame.
Namespace Enums

    Public Enum ConvoyInfoDriveState
        NoGame = 0
        Paused
        InDrive
        OMSI
        STW
        Bot
    End Enum

End Namespace
