' Holds a read-only snapshot of system statistics: restart and refresh times, name/value lists for
' load cities, destination cities, freights, maps and weekly figures, plus user counts, memory use
' and an exchange rate. Only the assembly-internal constructor fills the values. The public
' parameterless one leaves every list and Places as Nothing and every number as zero.
' SystemStatisticEntry pairs a label with a whole-number value and is the element type of every
' list.
Namespace Objects.Live
    Public Class SystemStatistic

        Public ReadOnly Property LastRestart As Date
        Public ReadOnly Property Lastrefresh As Date

        Public ReadOnly Property Loadcitys As List(Of SystemStatisticEntry)
        Public ReadOnly Property Destcitys As List(Of SystemStatisticEntry)
        Public ReadOnly Property Freights As List(Of SystemStatisticEntry)
        Public ReadOnly Property Usedmaps As List(Of SystemStatisticEntry)
        Public ReadOnly Property WeeklyStatsEUR As List(Of SystemStatisticEntry)
        Public ReadOnly Property WeeklyStatsKontorEUR As List(Of SystemStatisticEntry)
        Public ReadOnly Property WeeklyStatsExternalEUR As List(Of SystemStatisticEntry)

        Public ReadOnly Property WeeklyStatsKM As List(Of SystemStatisticEntry)

        Public ReadOnly Property Places As MyPlaceStructure

        Public ReadOnly Property onlineUser As Integer
        Public ReadOnly Property ActiveSpedLastMonth As Integer
        Public ReadOnly Property ActiveUserLastMonth As Integer

        Public ReadOnly Property NextTaskID As Integer


        Public ReadOnly Property ActRAM As Long
        ''' <summary>
        ''' Divides ActRAM by 1024 twice and formats the result with no decimals, so 524288000 gives
        ''' "500 MB" and the default zero gives "0 MB".
        ''' </summary>
        Public ReadOnly Property FormatActRAM As String
            Get
                Return (ActRAM / 1024 / 1024).ToString("0") & " MB"
            End Get
        End Property
        Public ReadOnly Property TaskLastDay As Integer

        Public ReadOnly Property ExchangeRate As Double


        ''' <summary>
        ''' Friend, so only code inside this assembly can build a filled instance. The lists are
        ''' stored as the same references that were passed in, so a caller that later changes one of
        ''' them changes what these properties return.
        ''' </summary>
        Friend Sub New(lastrestart As Date, lastrefresh As Date, v_loadcitys As List(Of SystemStatisticEntry), v_destcitys As List(Of SystemStatisticEntry), v_freights As List(Of SystemStatisticEntry), v_maps As List(Of SystemStatisticEntry), v_weeklystatseur As List(Of SystemStatisticEntry), v_weeklystatskontoreur As List(Of SystemStatisticEntry), v_weeklystatsexternaleur As List(Of SystemStatisticEntry), v_weeklystatskm As List(Of SystemStatisticEntry), places As MyPlaceStructure, v_onlineUser As Integer, v_activeSpedLastMonth As Integer, v_activeUserLastMonth As Integer, v_nextTaskID As Integer, v_actRAM As Long, v_taskLastDay As Integer, v_exchange As Double)
            _LastRestart = lastrestart
            _Lastrefresh = lastrefresh
            _Loadcitys = v_loadcitys
            _Destcitys = v_destcitys
            _Freights = v_freights
            _Usedmaps = v_maps
            _WeeklyStatsEUR = v_weeklystatseur
            _WeeklyStatsKontorEUR = v_weeklystatskontoreur
            _WeeklyStatsExternalEUR = v_weeklystatsexternaleur
            _WeeklyStatsKM = v_weeklystatskm
            _Places = places
            _onlineUser = v_onlineUser
            _ActiveSpedLastMonth = v_activeSpedLastMonth
            _ActiveUserLastMonth = v_activeUserLastMonth
            _NextTaskID = v_nextTaskID
            _ActRAM = v_actRAM
            _TaskLastDay = v_taskLastDay
            _ExchangeRate = v_exchange
        End Sub
        ''' <summary>
        ''' Leaves every property at its type default.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class

    Public Class SystemStatisticEntry
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Integer

        Public Sub New()

        End Sub
        ''' <summary>
        ''' The Double argument is narrowed into the Integer Value property on assignment, so
        ''' fractions are rounded to the nearest whole number with halves going to the even
        ''' neighbour: 2.5 becomes 2 and 3.5 becomes 4.
        ''' </summary>
        Friend Sub New(name As String, value As Double)
            _Name = name
            _Value = value
        End Sub
    End Class

End Namespace
