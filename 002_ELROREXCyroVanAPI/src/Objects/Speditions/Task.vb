' Holds one freight job as an immutable record: its Spedition, driver, route cities and companies,
' cargo, money items, odometer readings, fuel, speeds, screenshot review state and recorded
' positions. Every stored value is set once by the long constructor. Only KontorPart can be
' attached afterwards, through addKontorPart from inside the assembly. The remaining properties
' are recomputed on each read from the stored values, and UnitsNet converts kilometres, litres and
' km/h to miles, US gallons and mph. isOK folds revenue-per-distance limits, a same-city rule and
' two velocity checks into one flag, and the shared Run hands work to the thread pool.
Imports ELROREX.CyroVan.API.Objects.Kontor
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Telemetry.ETS
Imports ELROREX.CyroVan.API.Objects.Users
Namespace Objects.Speditions

Public Class Task

#Region "Public Properties"

    Public ReadOnly Property Spedition As Spedition
    Public ReadOnly Property ID As Integer
    Public ReadOnly Property VisibleID As String
        Get
            ' Formats ID with the culture's group separators via N0, then turns both dots and
            ' commas into apostrophes, so en-US and de-DE output match: 1234567 gives
            ' "#1'234'567".
            Return "#" & ID.ToString("N0").Replace(".", "'").Replace(",", "'")
        End Get
    End Property
    Public ReadOnly Property IsDeductable As Boolean
    Public ReadOnly Property User As User
    Public ReadOnly Property Maps As List(Of Map)
    Public ReadOnly Property StartCity As City
    Public ReadOnly Property DestCity As City
    Public ReadOnly Property StartCompany As Company
    Public ReadOnly Property DestCompany As Company
    Public ReadOnly Property Freight As Maps.Freight
    Public ReadOnly Property Freightweight As Integer
    Public ReadOnly Property DmgReport As String
    Public ReadOnly Property Value As Double
    Public ReadOnly Property Damage As Double
    Public ReadOnly Property Taxes As Double
    Public ReadOnly Property Maintenance As Double
    Public ReadOnly Property Toll As Double
    Public ReadOnly Property Income As Double
        Get
            ' Net result of the job: Value 10000 with Damage 500, Taxes 1000, Toll 200 and
            ' Maintenance 300 yields 8000.
            Return Value - Damage - Taxes - Toll - Maintenance
        End Get
    End Property
    Public ReadOnly Property State As Enums.ETSTaskState
    Public ReadOnly Property Starttime As DateTime
    Public ReadOnly Property Endtime As DateTime
    Public ReadOnly Property Ferry As Integer
    Public ReadOnly Property FerryKM As Integer
    Public ReadOnly Property Refuel As Integer
    Public ReadOnly Property Boni As Double
    Public ReadOnly Property Currency As String
    Public ReadOnly Property CurrencySymbol As String
        Get
            ' Maps only the codes "EUR" and "USD"; any other code, including an empty or missing
            ' one, gives an empty string.
            Select Case Currency
                Case "EUR"
                    Return "€"
                Case "USD"
                    Return "$"
            End Select
            Return ""
        End Get
    End Property
    Public ReadOnly Property Truck As Truck
    Public ReadOnly Property TruckType As TruckType
    Public ReadOnly Property Startkm As Integer
    Public ReadOnly Property Endkm As Integer
    Public ReadOnly Property Eurokm As Double
        Get
            ' Revenue per kilometre. Spedition?.IsRealEco is a nullable Boolean, and If treats a
            ' missing Spedition like False. With real eco, the ferry cost comes off Value and the
            ' ferry distance is ignored; otherwise the ferry distance is added and Value stays
            ' whole. Without real eco, Value 12000, DistKM 900 and FerryKM 100 give 12000 / 1000 =
            ' 12. With real eco and Ferry 1000, the result is 11000 / 900 ≈ 12.22. A zero distance
            ' returns the adjusted value itself instead of dividing.
            Dim ferKm = If(Spedition?.IsRealEco, 0, FerryKM)
            Dim ferval = If(Spedition?.IsRealEco, Ferry, 0)
            Dim dist = DistKM + ferKm
            Return If(dist <> 0, (Value - ferval) / dist, Value - ferval)
        End Get
    End Property
    Public ReadOnly Property Dollarmi As Double
        Get
            ' Same rule as Eurokm, but both the driven and the ferry distance are in miles before
            ' dividing.
            Dim ferKm = If(Spedition?.IsRealEco, 0, UnitsNet.Length.FromKilometers(FerryKM).Miles)
            Dim ferval = If(Spedition?.IsRealEco, Ferry, 0)
            Dim dist = DistMI + ferKm
            Return If(dist <> 0, (Value - ferval) / dist, Value - ferval)
        End Get
    End Property
    Public ReadOnly Property DistKM As Double
        Get
            ' Plain odometer difference; an Endkm below Startkm gives a negative distance, which
            ' then flows into every per-distance figure.
            Return Endkm - Startkm
        End Get
    End Property
    Public ReadOnly Property DistMI As Double
        Get
            Return UnitsNet.Length.FromKilometers(DistKM).Miles
        End Get
    End Property
    Public ReadOnly Property FuelUsedLi As Integer
    Public ReadOnly Property FuelUsedGal As Double
        Get
            Return UnitsNet.Volume.FromLiters(FuelUsedLi).UsGallons
        End Get
    End Property
    Public ReadOnly Property FuelRefuledLi As Integer
    Public ReadOnly Property FuelRefuledGal As Double
        Get
            Return UnitsNet.Volume.FromLiters(FuelRefuledLi).UsGallons
        End Get
    End Property
    Public ReadOnly Property FuelAvg100KM As Double
        Get
            If DistKM <> 0 AndAlso FuelUsedLi <> 0 Then
                ' DistKM / FuelUsedLi is km per litre, which UnitsNet turns into litres per 100
                ' km: 900 km on 270 L is 3.33 km/L, i.e. 30 L/100 km. Zero distance or zero fuel
                ' returns 0 instead of dividing.
                Return UnitsNet.FuelEfficiency.FromKilometersPerLiters(DistKM / FuelUsedLi).LitersPer100Kilometers
            End If
            Return 0
        End Get
    End Property
    Public ReadOnly Property FuelAvgMiGal As Double
        Get
            If DistMI <> 0 AndAlso FuelUsedGal <> 0 Then
                ' Miles per US gallon, computed directly; the UnitsNet round trip returns the same
                ' number. Zero miles or gallons returns 0.
                Return UnitsNet.FuelEfficiency.FromMilesPerUsGallon(DistMI / FuelUsedGal).MilesPerUsGallon
            End If
            Return 0
        End Get
    End Property
    Public ReadOnly Property TruckDamage As Double
    Public ReadOnly Property MaxVelocityKMH As Integer
    Public ReadOnly Property MaxVelocityMPH As Integer
        Get
            ' CInt rounds the converted value to the nearest integer, halves to even: 100 km/h is
            ' about 62.14 mph and gives 62.
            Return CInt(UnitsNet.Speed.FromKilometersPerHour(MaxVelocityKMH).MilesPerHour)
        End Get
    End Property
    Public ReadOnly Property AvgVelocityKMH As Integer
    Public ReadOnly Property AvgVelocityMPH As Integer
        Get
            Return CInt(UnitsNet.Speed.FromKilometersPerHour(AvgVelocityKMH).MilesPerHour)
        End Get
    End Property
    Public ReadOnly Property DDCleaned As Boolean
    Public ReadOnly Property CargoMarket As Enums.CargoMarketType
    Public ReadOnly Property ScreenshotState As Enums.ScreenshotState
    Public ReadOnly Property ScreenshotCheckedBy As User
    Public ReadOnly Property ScreenshotCheckDate As DateTime
    ''' <summary>
    ''' Starts as Nothing and is the only property set after construction. addKontorPart sets it, is
    ''' reachable only from this assembly, and replaces any earlier part.
    ''' </summary>
    Public ReadOnly Property KontorPart As JobPart = Nothing
    Friend Sub addKontorPart(jp As JobPart)
        _KontorPart = jp
    End Sub
    Public ReadOnly Property UserSetRealEco As Boolean
    Public ReadOnly Property TaskPositions As List(Of TaskPosition)
    Public ReadOnly Property CurrentConvoyInfo As ConvoyInfo
    Public ReadOnly Property MeetsSpeditionVelocityRequirements As Boolean
    Public ReadOnly Property isOK As Boolean
        Get
            ' Starts False, then applies at most one revenue-per-distance test, chosen by real-eco
            ' mode and currency. When the value falls below the limit, the flag becomes True and
            ' the GoTo skips the other tests. With no Spedition, the nullable comparisons never
            ' yield True, so none of the four tests fires.
            Dim ret As Boolean = False
            Dim dist As Integer = Endkm - Startkm
            ' Real-eco limits subtract the ferry cost and measure only the driven distance: EUR
            ' needs under 4 per km, USD under 8 per mile. Value 3000, Ferry 0 and 1000 km in EUR
            ' give 3, so the flag turns True.
            If (Spedition?.IsRealEco And Currency = "USD") AndAlso (Value - Ferry) / UnitsNet.Length.FromKilometers(dist).Miles < 8 Then ret = True : GoTo prec
            If (Spedition?.IsRealEco And Currency = "EUR") AndAlso (Value - Ferry) / dist < 4 Then ret = True : GoTo prec
            ' Without real eco, the ferry distance is added and Value is not reduced; the limits
            ' are 150 per km for EUR and 300 per mile for USD.
            If (Spedition?.IsRealEco = False And Currency = "USD") AndAlso (Value) / UnitsNet.Length.FromKilometers(dist + FerryKM).Miles < 300 Then ret = True : GoTo prec
            If (Spedition?.IsRealEco = False And Currency = "EUR") AndAlso (Value) / (dist + FerryKM) < 150 Then ret = True : GoTo prec
prec:
            ' A round trip with matching start and destination city IDs is accepted when Value is
            ' under 10000. Both cities must be present, since a missing one makes the nullable
            ' comparison non-True.
            If StartCity?.ID = DestCity?.ID AndAlso Value < 10000 Then ret = True
            ' These two checks run last, so an average above 150 km/h or failed velocity
            ' requirements reject the job even after a passing test.
            If AvgVelocityKMH > 150 Then ret = False
            If Not MeetsSpeditionVelocityRequirements Then ret = False

            Return ret
        End Get
    End Property
    Public ReadOnly Property Fail As Double
        Get
            ' Only deductible jobs report a loss, made of Maintenance plus Toll; Damage and Taxes
            ' are not part of it.
            If Not IsDeductable Then Return 0
            Return Maintenance + Toll
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New(ID As Integer,
                   spedition As Spedition,
                   deductable As Boolean,
                   user As User,
                   maps As List(Of Map),
                   start As City,
                   dest As City,
                   startComp As Company,
                   destComp As Company,
                   freight As Maps.Freight,
                   freightweight As Integer,
                   dmgreport As String,
                   value As Double,
                   damage As Double,
                   taxes As Double,
                   maintenance As Double,
                   toll As Double,
                   state As Enums.ETSTaskState,
                   starttime As DateTime,
                   endtime As DateTime,
                   ferry As Integer,
                   ferryKM As Integer,
                   Refuel As Integer,
                   RefuelLi As Integer,
                   boni As Integer,
                   currency As String,
                   truck As Truck,
                   trucktype As TruckType,
                   startkm As Integer,
                   endkm As Integer,
                   fuelUsed As Integer,
                   truckDmg As Double,
                   cargoMarket As Enums.CargoMarketType,
                   maxVelocity As Integer,
                   avgVelocity As Integer,
                   ddcleaned As Boolean,
                   screenshotstate As Enums.ScreenshotState,
                   screenshotcheckedby As User,
                   screenshotcheckdate As DateTime,
                   userSetRealEco As Boolean,
                   taskpositions As List(Of TaskPosition),
                   curconvinfo As ConvoyInfo,
                   meetsspedvelocityrequirement As Boolean
                   )
        ' Writes each argument to the backing field of its ReadOnly property, the only place these
        ' fields are set. RefuelLi lands in FuelRefuledLi, and the integer boni widens to the
        ' Double Boni.
        Me._ID = ID
        Me._Spedition = spedition
        Me._IsDeductable = deductable
        Me._User = user
        Me._Maps = maps
        Me._StartCity = start
        Me._DestCity = dest
        Me._StartCompany = startComp
        Me._DestCompany = destComp
        Me._Freight = freight
        Me._Freightweight = freightweight
        Me._DmgReport = dmgreport
        Me._Value = value
        Me._Damage = damage
        Me._Taxes = taxes
        Me._Maintenance = maintenance
        Me._Toll = toll
        Me._State = state
        Me._Starttime = starttime
        Me._Endtime = endtime
        Me._Ferry = ferry
        Me._FerryKM = ferryKM
        Me._Refuel = Refuel
        Me._FuelRefuledLi = RefuelLi
        Me._Boni = boni
        Me._Currency = currency
        Me._Truck = truck
        Me._Startkm = startkm
        Me._Endkm = endkm
        Me._TruckType = trucktype
        ' Negative fuel readings are stored as 0, which keeps FuelAvg100KM and FuelAvgMiGal at
        ' their zero fallback.
        Me._FuelUsedLi = If(fuelUsed > 0, fuelUsed, 0)
        ' Negative damage is clamped to 0 before scaling by 100, so 0.125 is stored as 12.5.
        Me._TruckDamage = If(truckDmg > 0, truckDmg, 0) * 100
        Me._CargoMarket = cargoMarket
        Me._ScreenshotState = screenshotstate
        Me._MaxVelocityKMH = maxVelocity
        Me._AvgVelocityKMH = avgVelocity
        Me._DDCleaned = ddcleaned
        Me._ScreenshotCheckDate = screenshotcheckdate
        Me._ScreenshotCheckedBy = screenshotcheckedby
        Me._UserSetRealEco = userSetRealEco
        Me._TaskPositions = taskpositions
        Me._CurrentConvoyInfo = curconvinfo
        Me._MeetsSpeditionVelocityRequirements = meetsspedvelocityrequirement
    End Sub

    ''' <summary>
    ''' Leaves every property at its default. With no Spedition, zero distance and a False velocity
    ''' flag, Eurokm is 0, CurrencySymbol is empty and isOK is False.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "Functions"
    Public Shared Sub Run(p As Action)
        ' The class name Task hides the framework type, so the full System.Threading.Tasks name is
        ' needed. The action is queued on the thread pool and the returned Task is discarded, so
        ' the caller neither waits for it nor sees its exceptions.
        System.Threading.Tasks.Task.Run(p)
    End Sub
#End Region

End Class
End Namespace
