' Describes one maintenance job for a truck, plus a small summary of a task.
' NeededTruckMaintenance is built by one of three Friend constructors, each picking a mode: a
' kilometre deadline with a repeat interval, a date deadline with a repeat interval, or needed
' immediately. All three share InternalNew for times and costs. The derived properties read
' whichever mode's fields are set and compare them against CurrentKM or the clock at the moment
' they are read, so results change over time without new data. PartialETSTaskInfo is a plain
' holder with a formatted ID.
Imports ELROREX.CyroVan.API.Enums
Imports UnitsNet
Namespace Objects.Speditions
    Public Class NeededTruckMaintenance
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
        Public ReadOnly Property KMSinceLast As Integer?
            Get
                If NeededTillKM.HasValue AndAlso RepeatKM.HasValue Then
                    ' The last service is taken to be one interval before the deadline. For
                    ' example, NeededTillKM 150000, RepeatKM 50000 and CurrentKM 120000 give
                    ' 120000 - 100000 = 20000.
                    Return CurrentKM - (NeededTillKM - RepeatKM)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        Public ReadOnly Property TimeSinceLast As TimeSpan?
            Get
                If NeededTillDate.HasValue AndAlso RepeatTimeSpan.HasValue Then
                    ' Same rule as KMSinceLast, applied to time: the last service is
                    ' NeededTillDate minus RepeatTimeSpan, measured up to now.
                    Return Date.Now - (NeededTillDate - RepeatTimeSpan)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        Public ReadOnly Property VisibleRemaining As String
            Get
                If NeededTillKM.HasValue AndAlso RepeatKM.HasValue Then
                    If Game = GameEnum.ATS Then
                        ' For ATS the kilometre difference is shown in miles, so 1609 km remaining
                        ' shows as about 1,000 mi. The N0 format follows the current culture, and
                        ' the value goes negative once the job is overdue.
                        Return Length.FromKilometers(NeededTillKM - CurrentKM).Miles.ToString("N0") & " mi"
                    Else
                        Return (NeededTillKM - CurrentKM).Value.ToString("N0") & " km"
                    End If

                ElseIf NeededTillDate.HasValue AndAlso RepeatTimeSpan.HasValue Then
                    Return (NeededTillDate - Date.Now).Value.TotalDays.ToString("N0") & " d"
                Else
                    ' Immediate jobs have neither pair set, so they have no remaining value.
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Gives kilometres in the distance mode, hours in the date mode and 0 for immediate jobs.
        ''' SpanSinceLast uses the same unit for any one instance, because each constructor sets a
        ''' deadline together with its own interval.
        ''' </summary>
        Public ReadOnly Property RepeatSpan As Double
            Get
                If RepeatKM.HasValue Then
                    Return RepeatKM.Value
                ElseIf RepeatTimeSpan.HasValue Then
                    Return RepeatTimeSpan.Value.TotalHours
                Else
                    Return 0
                End If

            End Get
        End Property
        Public ReadOnly Property SpanSinceLast As Double
            Get
                If KMSinceLast.HasValue Then
                    Return KMSinceLast.Value
                ElseIf TimeSinceLast.HasValue Then
                    Return TimeSinceLast.Value.TotalHours
                Else
                    Return 0
                End If

            End Get
        End Property
        Public ReadOnly Property isNeeded As Boolean
            Get
                ' Distance and date deadlines ignore NeededImmediately. The job counts as needed
                ' within 3000 of the deadline (in kilometres, also for ATS) or within 3 days. For
                ' example, NeededTillKM 100000 and CurrentKM 97500 give needed but not overdue.
                If NeededTillKM.HasValue Then
                    Return NeededTillKM.Value - CurrentKM < 3000
                ElseIf NeededTillDate.HasValue Then
                    Return (NeededTillDate.Value - Date.Now).TotalDays < 3
                Else
                    Return NeededImmediately
                End If
            End Get
        End Property
        Public ReadOnly Property isOverdue As Boolean
            Get
                If NeededTillKM.HasValue Then
                    Return NeededTillKM.Value - CurrentKM < 0
                ElseIf NeededTillDate.HasValue Then
                    Return (NeededTillDate.Value - Date.Now).TotalDays < 0
                Else
                    Return NeededImmediately
                End If
            End Get
        End Property
        Public Sub New()
        End Sub
        Friend Sub New(kind As MaintenanceKind, sparePartCost As Integer, maintenanceSalary As Integer, currentKM As Integer, game As GameEnum, neededTill As Integer, repeat As Integer)
            InternalNew(kind, sparePartCost, maintenanceSalary, currentKM, game)
            _NeededTillKM = neededTill
            _RepeatKM = repeat
        End Sub
        Friend Sub New(kind As MaintenanceKind, sparePartCost As Integer, maintenanceSalary As Integer, currentKM As Integer, game As GameEnum, neededTill As Date, repeat As TimeSpan)
            InternalNew(kind, sparePartCost, maintenanceSalary, currentKM, game)
            _NeededTillDate = neededTill
            _RepeatTimeSpan = repeat
        End Sub
        Friend Sub New(kind As MaintenanceKind, sparePartCost As Integer, maintenanceSalary As Integer, currentKM As Integer, game As GameEnum)
            InternalNew(kind, sparePartCost, maintenanceSalary, currentKM, game)
            _NeededImmediately = True
        End Sub
        Private Sub InternalNew(kind As MaintenanceKind, sparePartCost As Integer, maintenanceSalary As Integer, currentKM As Integer, game As GameEnum)
            _Kind = kind
            ' External work takes one hour longer than internal work, but ExternalCost is based on
            ' the internal hours. Spare parts 500, salary 20 and 2 hours give ExternalCost 500 +
            ' 20*2*1.4 = 556 and InternalCost 40; InternalCost includes no spare part cost.
            _ExternalTime = TruckMaintenance.GetMaintenanceTime(kind).Add(TimeSpan.FromHours(1))
            _InternalTime = TruckMaintenance.GetMaintenanceTime(kind)
            _ExternalCost = CInt(sparePartCost + maintenanceSalary * InternalTime.TotalHours * 1.4)
            _InternalCost = CInt(maintenanceSalary * InternalTime.TotalHours)
            _CurrentKM = currentKM
            _Game = game

        End Sub
    End Class
    Public Class PartialETSTaskInfo
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property VisibleID As String
            Get
                ' Group separators become apostrophes whether the culture uses dots or commas, so
                ' 1234567 shows as #1'234'567.
                Return "#" & ID.ToString("N0").Replace(".", "'").Replace(",", "'")
            End Get
        End Property
        Public ReadOnly Property State As ETSTaskState
        Public ReadOnly Property Start As String
        Public ReadOnly Property Dest As String
        Public ReadOnly Property Freight As String
        Public ReadOnly Property HasScreenshot As Integer
        Public ReadOnly Property IsDeductable As Boolean
        Public ReadOnly Property DDCleaned As Boolean
        Friend Sub New(id As Integer, state As ETSTaskState, start As String, dest As String, freight As String, hasScreenshot As Integer, deductable As Boolean, ddcleaned As Boolean)
            _ID = id
            _State = state
            _Start = start
            _Dest = dest
            _Freight = freight
            _HasScreenshot = hasScreenshot
            _IsDeductable = deductable
            _DDCleaned = ddcleaned
        End Sub
        Public Sub New()
        End Sub
    End Class
End Namespace
