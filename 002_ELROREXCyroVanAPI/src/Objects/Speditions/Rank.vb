Option Strict On
Imports ELROREX.CyroVan.API.Helpers

Namespace Objects.Speditions
    ''' <summary>
    ''' Represents a Rank with several permissions
    ''' </summary>
    Public Class Rank
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String
        ''' <summary>
        ''' Contains the Salary
        ''' </summary>
        Public ReadOnly Property Salary As Integer
        ''' <summary>
        ''' Contains the KMSalary
        ''' </summary>
        Public ReadOnly Property KMSalary As Double
        Public ReadOnly Property Sorting As Integer
        Public ReadOnly Property IsStartUpRank As Boolean
        Public ReadOnly Property IsLeader As Boolean
        Public ReadOnly Property IsInactiveRank As Boolean
        Public ReadOnly Property InactiveTime As Integer
        Public ReadOnly Property Color As String
        Public ReadOnly Property RankPermissions As List(Of RankPermission)
        ''' <summary>
        ''' Creates a blank Rank
        ''' </summary>
        Public Sub New()
        End Sub
        Friend Sub New(id As Integer, name As String, salary As Integer, KMSalary As Double, sorting As Integer, color As String, permissions As JSONKeyValue, isStartUpRank As Boolean, isLeaderRank As Boolean, isInactiveRank As Boolean, InactiveTime As Integer, rankPermissions As List(Of RankPermission))
            Me.ID = id
            Me.Name = name
            Me.Salary = salary
            Me.KMSalary = KMSalary
            Me.Sorting = sorting
            Me.IsStartUpRank = isStartUpRank
            Me.IsLeader = isLeaderRank
            Me.IsInactiveRank = isInactiveRank
            Me.Color = color
            Me.InactiveTime = InactiveTime
            Me.RankPermissions = rankPermissions
        End Sub
        ''' <summary>
        ''' Checks if the Rank has a right
        ''' </summary>
        ''' <param name="key">Key of the Right</param>
        Public Function HasRight(key As String) As Boolean
            Return RankPermissions.Exists(Function(x) x.Permission.Key = key)
        End Function
        ''' <summary>
        ''' Checks if the Rank has a permission
        ''' </summary>
        ''' <param name="perm">Permission</param>
        Public Function HasRight(perm As Permission) As Boolean
            Return RankPermissions.Exists(Function(x) x.Permission.ID = perm.ID)
        End Function
        ''' <summary>
        ''' Checks if the rank can give a permission to other rank
        ''' </summary>
        Public Function CanGiveRight(perm As Permission) As Boolean
            Return RankPermissions.Exists(Function(x) x.Permission.ID = perm.ID AndAlso x.CanGive)
        End Function
        ''' <summary>
        ''' Returns the Name of the Rank
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
    ''' <summary>
    ''' Contains the Rank and if the user can give this permission
    ''' </summary>
    Public Class RankPermission
        Public ReadOnly Property Permission As Permission
        Public ReadOnly Property CanGive As Boolean
        Public Sub New()
        End Sub
        Friend Sub New(permission As Permission, cangive As Boolean)
            Me.Permission = permission
            Me.CanGive = cangive
        End Sub
    End Class

End Namespace
