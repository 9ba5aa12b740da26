Namespace Enums

    Public Enum FineOffenceType
        NotSet = -1 'Default State

        Crash '500 Euro
        AvoidSleeping '10.000 Euro
        WrongWay '1000 Euro
        SpeedingCamera '500 Euro
        NoLights '10 - 5000 Euro
        RedSignal '1000 Euro
        Speeding '1000 Euro
        AvoidWeighing '10000 Euro
        IllegalTrailer '5000 Euro
        AvoidInspection '9999 Euro
        IllegalBorderCrossing '10000 Euro
        HardShoulderViolation '5000 Euro
        DamagedVehicleUsage '10000 Euro
        Generic 'custom Value
    End Enum

End Namespace
