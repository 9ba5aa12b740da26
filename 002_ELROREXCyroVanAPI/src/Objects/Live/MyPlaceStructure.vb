' A plain value type holding nine groups of three figures, each an Integer Place plus Double
' DiffNext and DiffLast, with no logic of its own.
Namespace Objects.Live
    ''' <summary>
    ''' As a Structure it is copied on assignment and when passed ByVal, so setting a property on a
    ''' copy leaves the original unchanged. A default instance has every Place at 0 and every
    ''' difference at 0.0.
    ''' </summary>
    Public Structure MyPlaceStructure
        ''' <summary>
        ''' Members are grouped by their shared name prefix. In each group the Place is the only
        ''' Integer, and its two differences are Double.
        ''' </summary>
        Public Property SpedEURPlace As Integer
        Public Property SpedEURDiffNext As Double
        Public Property SpedEURDiffLast As Double

        Public Property SpedKMPlace As Integer
        Public Property SpedKMDiffNext As Double
        Public Property SpedKMDiffLast As Double

        Public Property SpedWeeklyEURPlace As Integer
        Public Property SpedWeeklyEURDiffNext As Double
        Public Property SpedWeeklyEURDiffLast As Double

        Public Property SpedWeeklyKontorEURPlace As Integer
        Public Property SpedWeeklyKontorEURDiffNext As Double
        Public Property SpedWeeklyKontorEURDiffLast As Double

        Public Property SpedWeeklyExternalEURPlace As Integer
        Public Property SpedWeeklyExternalEURDiffNext As Double
        Public Property SpedWeeklyExternalEURDiffLast As Double

        Public Property SpedWeeklyKMPlace As Integer
        Public Property SpedWeeklyKMDiffNext As Double
        Public Property SpedWeeklyKMDiffLast As Double

        Public Property SpedExternalEURPlace As Integer
        Public Property SpedExternalEURDiffNext As Double
        Public Property SpedExternalEURDiffLast As Double

        Public Property UserEURPlace As Integer
        Public Property UserEURDiffNext As Double
        Public Property UserEURDiffLast As Double

        Public Property UserKMPlace As Integer
        Public Property UserKMDiffNext As Double
        Public Property UserKMDiffLast As Double

    End Structure
End Namespace
