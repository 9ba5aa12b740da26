' Fine event holding the raw offence string and the fine amount, with a computed enum view of that
' string.
Imports ELROREX.CyroVan.API.Enums
Imports Newtonsoft.Json

Namespace Objects.Telemetry.ETS
Public Class PlayerFinedEvent
    Inherits GameEventObject

    Public Property fineOffence As String
    Public Property fineAmount As Long

    ''' <summary>
    ''' JsonIgnore keeps this out of JSON, and the enum is worked out again from fineOffence on
    ''' every read, so it always follows the current string.
    ''' </summary>
    <JsonIgnore>
    Public ReadOnly Property fineOffenceType As FineOffenceType
        Get
            ' Each listed snake_case string maps to one FineOffenceType member. Any other value,
            ' including an empty or null string, falls through to NotSet. For example,
            ' "speeding_camera" gives SpeedingCamera, but "speeding camera" or an unknown new
            ' offence gives NotSet. A new offence string needs both a new case here and a matching
            ' enum member.
            Select Case fineOffence
                Case "crash"
                    Return FineOffenceType.Crash
                Case "avoid_sleeping"
                    Return FineOffenceType.AvoidSleeping
                Case "wrong_way"
                    Return FineOffenceType.WrongWay
                Case "speeding_camera"
                    Return FineOffenceType.SpeedingCamera
                Case "no_lights"
                    Return FineOffenceType.NoLights
                Case "red_signal"
                    Return FineOffenceType.RedSignal
                Case "speeding"
                    Return FineOffenceType.Speeding
                Case "avoid_weighing"
                    Return FineOffenceType.AvoidWeighing
                Case "illegal_trailer"
                    Return FineOffenceType.IllegalTrailer
                Case "avoid_inspection"
                    Return FineOffenceType.AvoidInspection
                Case "illegal_border_crossing"
                    Return FineOffenceType.IllegalBorderCrossing
                Case "hard_shoulder_violation"
                    Return FineOffenceType.HardShoulderViolation
                Case "damaged_vehicle_usage"
                    Return FineOffenceType.DamagedVehicleUsage
                Case "generic"
                    Return FineOffenceType.Generic
                Case Else
                    Return FineOffenceType.NotSet
            End Select
        End Get
    End Property
End Class
End Namespace
