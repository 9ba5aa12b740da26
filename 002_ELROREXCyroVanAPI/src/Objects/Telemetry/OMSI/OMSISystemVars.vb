Imports Newtonsoft.Json

Namespace Objects.Telemetry.OMSI
''' <summary>
''' Provides access to OMSI related numeric variables</summary>
Public Class SystemVars
    ''' <summary>
    ''' Description: Time on 24 Hours</summary>
    Public Property Time As Double
    ''' <summary>
    ''' Description: Temperature in Fahrenheit Format</summary>
    Public Property Weather_Temperature As Double
    ''' <summary>
    ''' Description: Current X-Position</summary>
    Public Property coll_pos_x As Double
    ''' <summary>
    ''' Description: Current Y-Position</summary>
    Public Property coll_pos_y As Double
    ''' <summary>
    ''' Description: Current Z-Position</summary>
    Public Property coll_pos_z As Double
    ''' <summary>
    ''' Description: Current Pantograph Energy</summary>
    Public Property coll_energy As Double
    Public Property DayOfYear As Double
    Public Property Year As Double
    Public Property Pause As Double
End Class

Public Class TriggerData
    <JsonProperty(PropertyName:="index")>
    Public ReadOnly Property Index As UShort
    <JsonProperty(PropertyName:="active")>
    Public ReadOnly Property Active As Boolean

    Public Sub New(index As UShort, active As Boolean)
        Me.Index = index
        Me.Active = active
    End Sub
End Class

End Namespace
