' Tracks one truck delivery job on the local side, from its start until it is finished. Three
' constructors start a task in the InDrive state: from an existing ActiveUserTasks entry, from
' live ETS telemetry, or from a savegame PlayerJob. The last two use ID -1 and set NeedSync. After
' that, Refueling, UseFerry and FinishTask change only the private backing fields, and each of
' them sets NeedSync again. FinishTask switches the state to Done, records the end odometer, fuel,
' wear and cargo damage, and appends a final TaskPosition. Nothing in this class sets NeedSync
' back to False.
Imports ELROREX.CyroVan.API.Objects.Speditions

Namespace Objects.Offline
    Public Class OfflineTask
        ''' <summary>
        ''' UseFerry appends each (source, dest) pair in call order, and repeated pairs are kept.
        ''' </summary>
        Public ReadOnly Property UsedFerrys As New List(Of Tuple(Of String, String))
        Public ReadOnly Property CoolDownValue As Integer
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property VisibleID As String
            Get
                ' -1 is the ID the telemetry and savegame constructors assign, and it is shown as
                ' "#OFFLINE".
                If ID = -1 Then Return "#OFFLINE"
                ' "N0" groups thousands with the current culture's separator. Replacing both "."
                ' and "," with an apostrophe gives the same text in cultures that group with
                ' either one, so 1234567 becomes "#1'234'567".
                Return "#" & ID.ToString("N0").Replace(".", "'").Replace(",", "'")
            End Get
        End Property
        Public ReadOnly Property StartCity As String
        Public ReadOnly Property DestCity As String
        Public ReadOnly Property StartCityID As String
        Public ReadOnly Property DestCityID As String
        Public ReadOnly Property Freight As String
        Public ReadOnly Property FreightTSID As String
        Public ReadOnly Property Freightweight As Integer
        Public ReadOnly Property KontorPart As Objects.Kontor.JobPart
        Public ReadOnly Property UserSetRealEco As Boolean
        Public ReadOnly Property DmgReport As String
            Get
                Return v_dmgreport
            End Get
        End Property
        Private v_dmgreport As String

        Public ReadOnly Property Currency As String
        Public ReadOnly Property Value As Double

        Public ReadOnly Property Damage As Double
            Get
                Return v_damage
            End Get
        End Property
        Private v_damage As Double

        Public ReadOnly Property State As Enums.ETSTaskState
            Get
                Return v_state
            End Get
        End Property
        Private v_state As Enums.ETSTaskState

        Public ReadOnly Property Starttime As DateTime
        Public ReadOnly Property Endtime As DateTime
            Get
                Return v_endtime
            End Get
        End Property
        Private v_endtime As DateTime

        Public ReadOnly Property FerryKM As Integer
        Public ReadOnly Property Refuel As Double
            Get
                Return v_Refuel
            End Get
        End Property
        Private v_Refuel As Double

        Public ReadOnly Property TruckManufactor As String
        Public ReadOnly Property TruckModel As String


        Public ReadOnly Property Startkm As Integer
        Public ReadOnly Property Endkm As Integer
            Get
                Return v_endkm
            End Get
        End Property
        Private v_endkm As Integer
        Public ReadOnly Property Fuelstart As Integer
        Public ReadOnly Property Fuelend As Integer
            Get
                Return v_fuelend
            End Get
        End Property
        Private v_fuelend As Integer
        Public ReadOnly Property Fuelrefueled As Integer
            Get
                Return v_fuelrefuelled
            End Get
        End Property
        Private v_fuelrefuelled As Integer

        Public ReadOnly Property TruckDamageStart As Double
        Public ReadOnly Property TruckDamageEnd As Double
            Get
                Return v_truckdmgend
            End Get
        End Property
        Private v_truckdmgend As Double
        Public ReadOnly Property NeedSync As Boolean
            Get
                Return v_needSync
            End Get
        End Property
        Private v_needSync As Boolean
        Public ReadOnly Property CargoMarket As Enums.CargoMarketType
        Public ReadOnly Property TaskPositions As New List(Of TaskPosition)

        ''' <summary>
        ''' If ati.ActTask is Nothing, the constructor exits and every property keeps its default,
        ''' including State. The two lists stay empty.
        ''' </summary>
        Public Sub New(ati As Objects.Live.ActiveUserTasks)
            If ati.ActTask Is Nothing Then Exit Sub
            StartCity = ati.ActTask.StartCity.Name
            DestCity = ati.ActTask.DestCity.Name
            ' Takes the first in-game name, or Nothing if the city has none.
            StartCityID = ati.ActTask.StartCity.InGameNames.FirstOrDefault
            DestCityID = ati.ActTask.DestCity.InGameNames.FirstOrDefault
            ID = ati.ActTask.ID
            Currency = ati.ActTask.Currency
            Freight = ati.ActTask.Freight.Name
            FreightTSID = ati.ActTask.Freight.TSID
            Freightweight = ati.ActTask.Freightweight
            Startkm = ati.ActTask.Startkm
            Starttime = ati.ActTask.Starttime
            v_state = Enums.ETSTaskState.InDrive
            Value = ati.ActTask.Value
            FerryKM = ati.ActTask.FerryKM
            CoolDownValue = ati.CoolDownValue
            KontorPart = ati.ActTask.KontorPart
            UserSetRealEco = ati.ActTask.UserSetRealEco
            ' Replaces the empty list from the declaration, so FinishTask later appends to the
            ' list taken from ati.ActTask. This constructor leaves NeedSync False and does not set
            ' the truck, fuel or start-wear values.
            TaskPositions = ati.ActTask.TaskPositions
            CargoMarket = ati.ActTask.CargoMarket
        End Sub

        Public Sub New(tsdata As Objects.Telemetry.ETS.ETSData)
            ID = -1
            v_state = Enums.ETSTaskState.InDrive
            StartCity = tsdata.job.sourceCity
            DestCity = tsdata.job.destinationCity
            StartCityID = tsdata.job.sourceCityID
            DestCityID = tsdata.job.destinationCityID
            Freight = tsdata.job.cargo.name
            FreightTSID = tsdata.job.cargo.id
            Freightweight = tsdata.job.cargo.totalMass
            Currency = "EUR"
            ' Currency defaults to EUR and becomes USD only when gameID equals "ats", ignoring
            ' case.
            If tsdata.game.gameID.ToLower = "ats" Then Currency = "USD"
            Value = tsdata.job.income
            ' The start time is the local clock when this object is created, not a value taken
            ' from telemetry.
            Starttime = DateTime.Now
            TruckManufactor = tsdata.truck.brand
            TruckModel = tsdata.truck.name
            Startkm = tsdata.truck.odometer
            Fuelstart = tsdata.truck.fuel
            ' The start wear is the plain mean of five wear values. For example, 0.1, 0.2, 0, 0.05
            ' and 0.15 sum to 0.5, and 0.5 divided by 5 gives 0.1. FinishTask uses the same
            ' formula for the end wear, so the two can be compared.
            TruckDamageStart = (tsdata.truck.wearCabin + tsdata.truck.wearChassis + tsdata.truck.wearEngine + tsdata.truck.wearTransmission + tsdata.truck.wearWheels) / 5
            CoolDownValue = 2350
            v_needSync = True
            CargoMarket = tsdata.job.cargo.marketType
            ' The list starts with a single InDrive position at the truck's current placement.
            ' FinishTask adds the matching Done position.
            TaskPositions = New List(Of TaskPosition) From {New TaskPosition(-1, DateTime.Now, Enums.ETSTaskState.InDrive, tsdata.truck.placement)}
        End Sub

        Public Sub New(data As Objects.SaveGame.PlayerJob, isATS As Boolean)
            ID = -1
            v_state = Enums.ETSTaskState.InDrive
            ' Keeps only the text after the last dot, so "a.b.c" gives "c". A value without a dot
            ' is kept whole.
            StartCity = data.source_company.Split(".").Last
            DestCity = data.target_company.Split(".").Last
            FreightTSID = data.cargo.Split(".").Last
            Freightweight = data.mass
            Currency = If(isATS, "USD", "EUR")
            ' The savegame constructor zeroes Value, Startkm, Fuelstart and TruckDamageStart and
            ' leaves Freight and both city IDs Nothing. TaskPositions stays empty until FinishTask
            ' adds the Done position.
            Value = 0
            Starttime = DateTime.Now
            Startkm = 0
            Fuelstart = 0
            TruckDamageStart = 0
            v_needSync = True
            ' DmgReport starts as this fixed marker text, and FinishTask overwrites it.
            v_dmgreport = "Auftrag generiert aus Savegame"
        End Sub

        ''' <summary>
        ''' Each call adds to the running totals. Two calls with (100, 150) give Fuelrefueled 200
        ''' and Refuel 300.
        ''' </summary>
        Public Sub Refueling(liter As Integer, price As Integer)
            v_fuelrefuelled += liter
            v_Refuel += price
            v_needSync = True
        End Sub

        ''' <summary>
        ''' The current state is not checked here. A second call overwrites the end values and
        ''' appends another Done position.
        ''' </summary>
        Public Sub FinishTask(tsdata As Objects.Telemetry.ETS.ETSData, dmgReport As String)
            v_state = Enums.ETSTaskState.Done
            ' Cargo damage is recorded separately from the truck wear in TruckDamageEnd.
            v_damage = tsdata.job.cargo.totalDamage
            v_dmgreport = dmgReport
            v_endkm = tsdata.truck.odometer
            v_endtime = DateTime.Now
            v_fuelend = tsdata.truck.fuel
            v_truckdmgend = (tsdata.truck.wearCabin + tsdata.truck.wearChassis + tsdata.truck.wearEngine + tsdata.truck.wearTransmission + tsdata.truck.wearWheels) / 5
            v_needSync = True
            TaskPositions.Add(New TaskPosition(-1, DateTime.Now, Enums.ETSTaskState.Done, tsdata.truck.placement))
        End Sub

        Public Sub UseFerry(source As String, dest As String)
            UsedFerrys.Add(New Tuple(Of String, String)(source, dest))
            ' Every recorded ferry marks the task as needing another sync.
            v_needSync = True
        End Sub
        Public Sub New()
        End Sub
    End Class
End Namespace
