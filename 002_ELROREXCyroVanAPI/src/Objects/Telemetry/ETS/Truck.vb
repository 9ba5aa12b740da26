' Holds one snapshot of a truck's telemetry as a plain data object that Newtonsoft.Json fills in
' and writes out property by property. Nearly every member is a mutable auto-property with no
' checks, so values arrive and leave as given. The exceptions are shifterTypeValue, which works
' out an enum from the raw shifterType string and is kept out of JSON, and
' navigationEstimatedTime, which is read and written through UTCTimeSpanConverter. Position and
' motion data are nested Placement and Vektor objects.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Helpers
Imports Newtonsoft.Json

Namespace Objects.Telemetry.ETS
Public Class Truck
    ''' <summary>
    ''' Property names are written in lower camel case, so serialization emits JSON keys exactly as
    ''' spelled here. On reading, Newtonsoft matches keys to these names without regard to case by
    ''' default.
    ''' </summary>
    Public Property brand As String
    Public Property brandID As String
    Public Property id As String
    Public Property name As String
    Public Property licensePlate As String
    Public Property licensePlateCountry As String
    Public Property licensePlateCountryID As String
    Public Property wheelCount As Integer
    Public Property [speed] As Double
    Public Property cruiseControlSpeed As Double
    Public Property cruiseControlOn As Boolean
    Public Property odometer As Double

    Public Property gear As Integer
    Public Property displayedGear As Integer
    Public Property forwardGears As Integer
    Public Property reverseGears As Integer
    Public Property shifterType As String

    ''' <summary>
    ''' This property is recomputed from shifterType on every read and stores nothing. Keeping it
    ''' out of JSON means the output carries only the raw string, and the two values cannot
    ''' disagree.
    ''' </summary>
    <JsonIgnore>
    Public ReadOnly Property shifterTypeValue As Enums.ShifterType
        Get
            ' Under the default Option Compare Binary, these string cases are case-sensitive. For
            ' example, "hshifter" gives HShifter, but "Manual" falls through to NotSet.
            Select Case shifterType
                Case "arcade"
                    Return Enums.ShifterType.Arcade
                Case "automatic"
                    Return Enums.ShifterType.Automatic
                Case "manual"
                    Return Enums.ShifterType.Manual
                Case "hshifter"
                    Return Enums.ShifterType.HShifter
                ' Nothing, an empty string and any unrecognised value all end up here. Callers
                ' therefore always get an enum value rather than an exception.
                Case Else
                    Return Enums.ShifterType.NotSet
            End Select
        End Get
    End Property

    Public Property engineRpm As Double
    Public Property engineRpmMax As Double

    Public Property fuel As Double
    Public Property fuelCapacity As Double
    Public Property fuelAverageConsumption As Double
    Public Property fuelWarningFactor As Double
    Public Property fuelWarningOn As Boolean
    Public Property fuelRange As Double

    Public Property wearEngine As Double
    Public Property wearTransmission As Double
    Public Property wearCabin As Double
    Public Property wearChassis As Double
    Public Property wearWheels As Double

    Public Property userSteer As Double
    Public Property userThrottle As Double
    Public Property userBrake As Double
    Public Property userClutch As Double

    Public Property gameSteer As Double
    Public Property gameThrottle As Double
    Public Property gameBrake As Double
    Public Property gameClutch As Double

    Public Property shifterSlot As Integer
    Public Property engineOn As Boolean
    Public Property electricOn As Boolean
    Public Property wipersOn As Boolean
    Public Property retarderBrake As Integer
    Public Property retarderStepCount As Integer
    Public Property parkBrakeOn As Boolean
    Public Property motorBrakeOn As Boolean
    Public Property brakeTemperature As Double

    Public Property adblue As Double
    Public Property adblueCapacity As Double
    Public Property adblueWarningFactor As Double
    Public Property adblueWarningOn As Boolean

    Public Property airPressure As Double
    Public Property airPressureWarningOn As Boolean
    Public Property airPressureWarningValue As Double
    Public Property airPressureEmergencyOn As Boolean
    Public Property airPressureEmergencyValue As Double

    Public Property oilTemperature As Double
    Public Property oilPressure As Double
    Public Property oilPressureWarningOn As Boolean
    Public Property oilPressureWarningValue As Double
    Public Property waterTemperature As Double
    Public Property waterTemperatureWarningOn As Boolean
    Public Property waterTemperatureWarningValue As Double
    Public Property batteryVoltage As Double
    Public Property batteryVoltageWarningOn As Boolean
    Public Property batteryVoltageWarningValue As Double

    Public Property lightsDashboardValue As Double
    Public Property lightsDashboardOn As Boolean
    Public Property blinkerLeftActive As Boolean
    Public Property blinkerRightActive As Boolean
    Public Property blinkerLeftOn As Boolean
    Public Property blinkerRightOn As Boolean
    Public Property lightsParkingOn As Boolean
    Public Property lightsBeamLowOn As Boolean
    Public Property lightsBeamHighOn As Boolean
    Public Property lightsAuxFrontValue As Integer
    Public Property lightsAuxFrontOn As Boolean
    Public Property lightsAuxRoofValue As Integer
    Public Property lightsAuxRoofOn As Boolean
    Public Property lightsBeaconOn As Boolean
    Public Property lightsBrakeOn As Boolean
    Public Property lightsReverseOn As Boolean
    Public Property lightsHazardOn As Boolean

    Public Property differentialLock As Boolean
    Public Property liftAxle As Boolean
    Public Property liftAxleIndicator As Boolean
    Public Property trailerLiftAxle As Boolean
    Public Property trailerLiftAxleIndicator As Boolean

    ''' <summary>
    ''' Both deserialization and serialization of this TimeSpan pass through UTCTimeSpanConverter
    ''' instead of Newtonsoft's default TimeSpan handling.
    ''' </summary>
    <JsonConverter(GetType(UTCTimeSpanConverter))>
    Public Property navigationEstimatedTime As TimeSpan
    Public Property navigationEstimatedDistance As Double
    Public Property speedLimit As Double

    ''' <summary>
    ''' These nested objects stay Nothing when the incoming JSON omits them, so callers should check
    ''' them before reading their members.
    ''' </summary>
    Public Property placement As Placement
    Public Property acceleration As Vektor
    Public Property head As Vektor
    Public Property cabin As Vektor
    Public Property hook As Vektor
End Class
End Namespace
