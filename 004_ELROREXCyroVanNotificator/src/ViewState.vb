''' <summary>
''' State of Child form
''' </summary>
Friend Enum ViewState
    ''' <summary>
    ''' Null is the first member (0), so it is the default ViewState.
    ''' </summary>
    Null
    Splash
    Task
End Enum
