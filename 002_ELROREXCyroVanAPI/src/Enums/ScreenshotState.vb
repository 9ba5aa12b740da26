' Upload and review state of a task screenshot, starting at 0 for none.
Namespace Enums
Public Enum ScreenshotState
    None = 0
    Uploaded = 1
    Processed = 2
    Rejected = 3
End Enum
End Namespace
