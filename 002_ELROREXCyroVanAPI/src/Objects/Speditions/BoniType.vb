' Read-only record of an ID, a MinValue and MaxValue pair, a BoniTypeType, the flags onlyKontor
' and onlyWithoutDamage, and a Value, filled only through the Friend constructor.
Namespace Objects.Speditions
Public Class BoniType
    Public ReadOnly Property ID As Integer
    Public ReadOnly Property MinValue As Integer
    Public ReadOnly Property MaxValue As Integer
    Public ReadOnly Property Type As Enums.BoniTypeType
    Public ReadOnly Property onlyKontor As Boolean
    Public ReadOnly Property onlyWithoutDamage As Boolean
    Public ReadOnly Property Value As Integer
    ''' <summary>
    ''' Leaves every property at its default, which means zero, False and the enum's zero value.
    ''' </summary>
    Public Sub New()

    End Sub
    Friend Sub New(id As Integer, minValue As Integer, maxValue As Integer, type As Enums.BoniTypeType, onlyKontor As Boolean, onlyWithoutDamage As Boolean, value As Integer)
        Me.ID = id
        Me.MinValue = minValue
        Me.MaxValue = maxValue
        Me.Type = type
        Me.onlyKontor = onlyKontor
        Me.onlyWithoutDamage = onlyWithoutDamage
        Me.Value = value
    End Sub
End Class
End Namespace
