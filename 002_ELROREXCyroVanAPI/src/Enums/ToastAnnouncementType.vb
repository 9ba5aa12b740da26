' Toast kinds, implicitly numbered 0 to 6 in declaration order; Error is bracketed because it is a
' keyword.
Namespace Enums
Public Enum ToastAnnouncementType
    Information
    Success
    Warning
    [Error]
    Twitch
    Login
    Logoff
End Enum
End Namespace
