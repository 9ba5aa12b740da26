' Operating system reported by the telemetry side; 0 means unknown.
Namespace Enums
Public Enum TelemetryOperatingSystem
    Unknown = 0
    Windows = 1
    Linux = 2
End Enum
End Namespace
