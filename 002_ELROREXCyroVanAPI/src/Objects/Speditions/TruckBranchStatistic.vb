' Holds one read-only set of cost, income, toll and distance figures for a branch. MaintenanceCost
' is the only Double; the other five figures are whole Integers.
Namespace Objects.Speditions

    Public Class TruckBranchStatistic
        Public ReadOnly Property MaintenanceCost As Double
        Public ReadOnly Property FuelUsage As Integer
        Public ReadOnly Property Income As Integer
        Public ReadOnly Property Toll As Integer
        Public ReadOnly Property DistanceTravelled As Integer
        Public ReadOnly Property FerryKM As Integer

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Each argument maps one-to-one onto the property of the same name. The parameterless
        ''' constructor leaves all six values at zero.
        ''' </summary>
        Friend Sub New(maintenancecost As Double, fuelusage As Integer, income As Integer, toll As Integer, distancetravelled As Integer, ferrykm As Integer)
            _MaintenanceCost = maintenancecost
            _FuelUsage = fuelusage
            _Income = income
            _Toll = toll
            _DistanceTravelled = distancetravelled
            _FerryKM = ferrykm
        End Sub
    End Class

End Namespace
