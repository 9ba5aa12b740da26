' Holds one read-only record of a partnership between an initiating spedition and an object
' spedition, with its acceptance state, a set of Boolean permission flags and three fee values.
' Values are set only through the Friend constructor. The public parameterless constructor leaves
' every flag False, every fee 0 and both speditions Nothing.
Namespace Objects.Speditions
    Public Class SpeditionPartnershipEntry
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property InitSpedition As Spedition
        Public ReadOnly Property ObjectSpedition As Spedition
        Public ReadOnly Property Accepted As Boolean
        Public ReadOnly Property KontorTrailerUsage As Boolean
        Public ReadOnly Property KontorUserAssignment As Boolean
        Public ReadOnly Property KontorAcceptInternDeduction As Boolean
        ''' <summary>
        ''' This and the other fee values are stored as Doubles exactly as passed, and no range or
        ''' unit is enforced here.
        ''' </summary>
        Public ReadOnly Property KontorKMFee As Double
        Public ReadOnly Property AssignTruck As Boolean
        Public ReadOnly Property UseFreeTruck As Boolean
        Public ReadOnly Property UseBranches As Boolean
        Public ReadOnly Property AccessMoney As Boolean
        Public ReadOnly Property ShareConvoyInfo As Boolean
        Public ReadOnly Property FeePercent As Double
        Public ReadOnly Property FeeMonthly As Double
        Public Sub New()

        End Sub
        Friend Sub New(ID As Integer, InitSpedition As Spedition, ObjectSpedition As Spedition, Accepted As Boolean, KontorTrailerUsage As Boolean, KontorUserAssignment As Boolean, KontorAcceptInternDeduction As Boolean, KontorKMFee As Double, AssignTruck As Boolean, UseFreeTrucks As Boolean, UseBranches As Boolean, AccessMoney As Boolean, ShareConvoyInfo As Boolean, FeePercent As Double, FeeMonthly As Double)
            ' The parameters share the property names, and VB names are case-insensitive. Me. is
            ' therefore needed to reach the property; without it each line would assign the
            ' parameter to itself.
            Me.ID = ID
            Me.InitSpedition = InitSpedition
            Me.ObjectSpedition = ObjectSpedition
            Me.Accepted = Accepted
            Me.KontorTrailerUsage = KontorTrailerUsage
            Me.KontorUserAssignment = KontorUserAssignment
            Me.KontorAcceptInternDeduction = KontorAcceptInternDeduction
            Me.KontorKMFee = KontorKMFee
            Me.AssignTruck = AssignTruck
            ' The parameter is UseFreeTrucks while the property is UseFreeTruck, so callers using
            ' named arguments must use the plural.
            Me.UseFreeTruck = UseFreeTrucks
            Me.UseBranches = UseBranches
            Me.AccessMoney = AccessMoney
            Me.ShareConvoyInfo = ShareConvoyInfo
            Me.FeePercent = FeePercent
            Me.FeeMonthly = FeeMonthly
        End Sub
    End Class

End Namespace
