' Holds one user's aggregated statistics as read-only values that are set once through the
' internal constructor. The parameterless constructor leaves every figure at zero and UserObject
' at Nothing. Two values are derived on each read rather than stored: fuel per 100 km from the
' stored per-km rate, and damage as a percentage of income.
Namespace Objects.Users
''' <summary>
''' Statistikmodell für 1 Nutzer
''' </summary>
Public Class UserStatUser
    ''' <summary>
    ''' Das echte Nutzerobjekt
    ''' </summary>
    Public ReadOnly Property UserObject As User
    ''' <summary>
    ''' Falls back to a fixed label when no user object is attached, for example after the
    ''' parameterless constructor.
    ''' </summary>
    Public ReadOnly Property User As String
        Get
            If UserObject IsNot Nothing Then Return UserObject.FormatName
            Return "Gelöschte Nutzer"
        End Get
    End Property
    Public ReadOnly Property LastTaskTime As Date
    Public ReadOnly Property DrivenKM As Double
    Public ReadOnly Property Income As Double
    Public ReadOnly Property Damage As Double
    Public ReadOnly Property Tasks As Double
    Public ReadOnly Property Fuel As Double
    Public ReadOnly Property FuelPer100KM As Double
        Get
            ' The constructor stores fuel per kilometre, so scaling by 100 gives the per-100-km
            ' figure: 0.32 per km becomes 32.
            Return v_fuelperkm * 100
        End Get
    End Property
    Private v_fuelperkm As Double
    Public ReadOnly Property DamagePercent As Double
        Get
            ' Example: damage 150 and income 3000 give 150 / 3000 * 100 = 5. With income 0 this is
            ' Double division, so the result is Infinity or NaN rather than an exception.
            Return Damage / Income * 100
        End Get
    End Property
    Friend Sub New(user As User, lastTaskTime As Date, drivenKM As Double, income As Double, damage As Double, tasks As Double, fuel As Double, fuelperkm As Double)
        Me.UserObject = user
        Me.LastTaskTime = lastTaskTime
        Me.DrivenKM = drivenKM
        Me.Income = income
        Me.Damage = damage
        Me.Tasks = tasks
        Me.Fuel = fuel
        v_fuelperkm = fuelperkm
    End Sub
    Public Sub New()

    End Sub
End Class
End Namespace
