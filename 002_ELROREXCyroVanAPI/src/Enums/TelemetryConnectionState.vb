' Telemetry link state, from no connection (0) up to in game (3).
Namespace Enums
Public Enum TelemetryConnectionState
    NotSet = -1
    NoConnect = 0
    NoGame = 1
    Paused = 2
    InGame = 3
End Enum
End Namespace
