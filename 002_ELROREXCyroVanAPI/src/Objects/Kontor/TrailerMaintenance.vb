' Records one maintenance order for a trailer with its branch, initiating user, kind, queue, start
' and end dates and state, all set once by the Friend constructor. The shared GetMaintenanceTime
' supplies the base duration per kind, which NeededTrailerMaintenance uses to derive its times and
' costs.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.Users

Namespace Objects.Kontor
    Public Class TrailerMaintenance
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Trailer As Trailer
        Public ReadOnly Property OwnedBranch As OwnedBranch
        Public ReadOnly Property InitiatedByUser As User
        Public ReadOnly Property MaintenanceKind As MaintenanceKind
        Public ReadOnly Property SparePartWarningSent As Boolean
        Public ReadOnly Property QueueDate As Date
        ''' <summary>
        ''' StartDate and EndDate are nullable, so an order that has only been queued can carry
        ''' neither.
        ''' </summary>
        Public ReadOnly Property StartDate As Date?
        Public ReadOnly Property EndDate As Date?

        Public ReadOnly Property State As MaintenanceState

        ''' <summary>
        ''' Leaves every property at its default: QueueDate is the minimum date value and the
        ''' references are Nothing.
        ''' </summary>
        Public Sub New()

        End Sub

        Friend Sub New(id As Int32,
                trailer As Trailer,
                ownedbranch As OwnedBranch,
                initbyuser As User,
                maintkind As MaintenanceKind,
                sparepartwarning As Boolean,
                queuedate As Date,
                startdate As Date?,
                enddate As Date?,
                state As MaintenanceState
            )
            Me.ID = id
            Me.Trailer = trailer
            Me.OwnedBranch = ownedbranch
            Me.InitiatedByUser = initbyuser
            Me.MaintenanceKind = maintkind
            Me.SparePartWarningSent = sparepartwarning
            Me.QueueDate = queuedate
            Me.StartDate = startdate
            Me.EndDate = enddate
            Me.State = state
        End Sub

        ''' <summary>
        ''' Gives durations in whole hours, for example BrakeDiscs 5 h and MainCheck 4 h. Any kind
        ''' not listed throws ArgumentOutOfRangeException, which also stops NeededTrailerMaintenance
        ''' construction for that kind.
        ''' </summary>
        Public Shared Function GetMaintenanceTime(kind As MaintenanceKind) As TimeSpan
            Select Case kind
                Case MaintenanceKind.OszilationDamper
                    Return Timespan.FromHours(1)
                Case MaintenanceKind.MainCheck
                    Return Timespan.FromHours(4)
                Case MaintenanceKind.SafetyCheck
                    Return Timespan.FromHours(2)
                Case MaintenanceKind.BrakeVentil
                    Return Timespan.FromHours(2)
                Case MaintenanceKind.BrakePads
                    Return Timespan.FromHours(2)
                Case MaintenanceKind.BrakeDiscs
                    Return Timespan.FromHours(5)
                Case MaintenanceKind.TireChange
                    Return Timespan.FromHours(3)
                Case Else
                    Throw New ArgumentOutOfRangeException("kind")
            End Select
        End Function
    End Class
End Namespace
