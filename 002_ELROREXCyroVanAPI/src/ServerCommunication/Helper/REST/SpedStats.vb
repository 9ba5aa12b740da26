' Holds summed statistics as plain numbers, with distance, weight and fuel each kept in both
' metric and imperial units; it exists only when _SERVER is not defined.
#If Not _SERVER Then
Namespace ServerCommunication.Helper.REST
    Public Class SpedStats
        Property drivenTasks As Double
        Property drivenKM As Double
        Property drivenMI As Double
        Property drivenWeightKG As Double
        Property drivenWeightLBS As Double
        Property sumBoni As Double
        Property sumDamage As Double
        Property sumFerry As Double
        Property usedFuelLi As Double
        Property usedFuelGal As Double
        Property sumIncome As Double
        Property sumMaintenance As Double
        Property sumRefuel As Double
        Property sumTaxes As Double
        Property sumToll As Double
        Property sumValue As Double


    End Class
End Namespace
#End If
