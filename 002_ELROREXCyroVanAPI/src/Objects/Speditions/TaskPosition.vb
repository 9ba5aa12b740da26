' Records one state change of a job: its timestamp, the state entered and the coordinates where it
' happened; Task keeps these in TaskPositions.
Imports ELROREX.CyroVan.API.Objects.Telemetry.ETS

Namespace Objects.Speditions

Public Class TaskPosition

#Region "Public Properties"

    Public ReadOnly Property ID As Integer
    Public ReadOnly Property Timestamp As DateTime
    Public ReadOnly Property StateChangeTo As Enums.ETSTaskState
    Public ReadOnly Property Coordinates As Vektor

#End Region

#Region "Constructors"

    ''' <summary>
    ''' There is no parameterless constructor, so every position needs all four values.
    ''' </summary>
    Public Sub New(ID As Integer, Timestamp As DateTime, StateChangeTo As Enums.ETSTaskState, coordinates As Vektor)
        Me._ID = ID
        Me._Timestamp = Timestamp
        Me._StateChangeTo = StateChangeTo
        Me._Coordinates = coordinates
    End Sub

#End Region

End Class
End Namespace
