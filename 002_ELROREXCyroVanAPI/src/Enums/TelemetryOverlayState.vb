' Overlay hook state; Error is bracketed because it is a Visual Basic keyword.
Namespace Enums

Public Enum TelemetryOverlayState
    [Error] = -1
    Unhooked = 0
    Uninitialized = 1
    Disabled = 2
    Enabled = 3
End Enum

End Namespace
