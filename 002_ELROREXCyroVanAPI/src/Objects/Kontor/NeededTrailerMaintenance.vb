' Describes one maintenance job a trailer needs, due by a kilometre reading, by a date or
' immediately, depending on which Friend constructor built it. Each constructor first runs
' InternalNew to take durations from TrailerMaintenance.GetMaintenanceTime and derive both costs,
' then sets its own deadline pair. The derived properties read that pair against CurrentKM or the
' current clock to report progress since the last service, what remains and whether the job is due
' soon.
Imports ELROREX.CyroVan.API.Enums

Namespace Objects.Kontor
    Public Class NeededTrailerMaintenance
        Public ReadOnly Property Kind As MaintenanceKind
        Public ReadOnly Property ExternalTime As TimeSpan
        Public ReadOnly Property InternalTime As TimeSpan
        Public ReadOnly Property ExternalCost As Integer
        Public ReadOnly Property InternalCost As Integer
        Public ReadOnly Property NeededImmediately As Boolean
        Public ReadOnly Property NeededTillKM As Integer?
        Public ReadOnly Property NeededTillDate As Date?
        Public ReadOnly Property RepeatTimeSpan As TimeSpan?
        Public ReadOnly Property RepeatKM As Integer?
        Public ReadOnly Property CurrentKM As Integer
        Public ReadOnly Property Game As GameEnum

        ''' <summary>
        ''' Treats NeededTillKM minus RepeatKM as the reading at the last service. With due 120000,
        ''' interval 100000 and current 50000, it returns 50000 - 20000 = 30000.
        ''' </summary>
        Public ReadOnly Property KMSinceLast As Integer?
            Get
                If Me.NeededTillKM IsNot Nothing AndAlso Me.RepeatKM IsNot Nothing Then
                    Return Me.CurrentKM - (Me.NeededTillKM - Me.RepeatKM)
                End If
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property TimeSinceLast As TimeSpan?
            Get
                If Me.NeededTillDate IsNot Nothing AndAlso Me.RepeatTimeSpan IsNot Nothing Then
                    ' Uses the same idea with dates. The result changes on each read because it
                    ' uses DateTime.Now.
                    Return DateTime.Now - (Me.NeededTillDate - Me.RepeatTimeSpan)
                End If
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property VisibleRemaining As String
            Get
                ' Distance deadlines take precedence over date deadlines. Immediate jobs and a
                ' default-constructed object return Nothing.
                If Me.NeededTillKM IsNot Nothing AndAlso Me.RepeatKM IsNot Nothing Then
                    If Me.Game = GameEnum.ATS Then
                        ' For ATS the remaining kilometres are converted to miles through UnitsNet
                        ' before formatting. N0 gives whole numbers with the current culture's
                        ' group separators.
                        Return UnitsNet.Length.FromKilometers((Me.NeededTillKM - Me.CurrentKM).Value).Miles.ToString("N0") + " mi"
                    End If
                    Return (Me.NeededTillKM - Me.CurrentKM).Value.ToString("N0") + " km"
                End If
                If Me.NeededTillDate IsNot Nothing AndAlso Me.RepeatTimeSpan IsNot Nothing Then
                    ' Shows whole days, rounded by N0, and goes negative once the date has passed.
                    Return (Me.NeededTillDate - DateTime.Now).Value.TotalDays.ToString("N0") + " d"
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns kilometres or hours, the same unit SpanSinceLast uses, so the two can be set in
        ''' proportion. Returns 0 when no repeat interval is known.
        ''' </summary>
        Public ReadOnly Property RepeatSpan As Double
            Get
                If Me.RepeatKM IsNot Nothing Then
                    Return Me.RepeatKM.Value
                ElseIf Me.RepeatTimeSpan IsNot Nothing Then
                    Return Me.RepeatTimeSpan.Value.TotalHours
                End If
                Return 0
            End Get
        End Property

        Public ReadOnly Property SpanSinceLast As Double
            Get
                If Me.KMSinceLast IsNot Nothing Then
                    Return Me.KMSinceLast.Value
                ElseIf Me.TimeSinceLast IsNot Nothing Then
                    Return Me.TimeSinceLast.Value.TotalHours
                End If
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' A job counts as needed when it is due within 3000 km or 3 days; for example, 2500 km
        ''' left returns True. Overdue values are negative and also count. Jobs without a deadline
        ''' fall back to NeededImmediately.
        ''' </summary>
        Public ReadOnly Property isNeeded As Boolean
            Get
                If Me.NeededTillKM IsNot Nothing Then
                    Return Me.NeededTillKM.Value - Me.CurrentKM < 3000
                ElseIf Me.NeededTillDate IsNot Nothing Then
                    Return (Me.NeededTillDate.Value - DateTime.Now).TotalDays < 3
                Else
                    Return Me.NeededImmediately
                End If
            End Get
        End Property

        Public Sub New()

        End Sub

        Friend Sub New(kind As MaintenanceKind, sparePartCost As Integer, maintenanceSalary As Integer, currentKM As Integer, game As GameEnum, neededTill As Integer, repeat As Integer)
            Call Me.InternalNew(kind, sparePartCost, maintenanceSalary, currentKM, game)
            Me.NeededTillKM = neededTill
            Me.RepeatKM = repeat
        End Sub

        Friend Sub New(kind As MaintenanceKind, sparePartCost As Integer, maintenanceSalary As Integer, currentKM As Integer, game As GameEnum, neededTill As Date, repeat As TimeSpan)
            Call Me.InternalNew(kind, sparePartCost, maintenanceSalary, currentKM, game)
            Me.NeededTillDate = neededTill
            Me.RepeatTimeSpan = repeat
        End Sub

        Friend Sub New(kind As MaintenanceKind, sparePartCost As Integer, maintenanceSalary As Integer, currentKM As Integer, game As GameEnum)
            Call Me.InternalNew(kind, sparePartCost, maintenanceSalary, currentKM, game)
            Me.NeededImmediately = True
        End Sub


        ''' <summary>
        ''' Writes the backing fields because the read-only properties cannot be set from an
        ''' ordinary Sub. For TireChange (3 h) with salary 20 and parts 100, internal time is 3 h
        ''' and external time 4 h. Internal cost is 60, and external cost is 100 + 20 * 3 * 1.4 =
        ''' 184. Spare parts enter only the external cost.
        ''' </summary>
        Private Sub InternalNew(kind As MaintenanceKind, sparePartCost As Integer, maintenanceSalary As Integer, currentKM As Integer, game As GameEnum)
            Me._Kind = kind
            Me._ExternalTime = TrailerMaintenance.GetMaintenanceTime(kind).Add(Timespan.FromHours(1))
            Me._InternalTime = TrailerMaintenance.GetMaintenanceTime(kind)
            Me._ExternalCost = CInt(sparePartCost + maintenanceSalary * Me.InternalTime.TotalHours * 1.4)
            Me._InternalCost = CInt(maintenanceSalary * Me.InternalTime.TotalHours)
            Me._CurrentKM = currentKM
            Me._Game = game
        End Sub

    End Class
End Namespace
