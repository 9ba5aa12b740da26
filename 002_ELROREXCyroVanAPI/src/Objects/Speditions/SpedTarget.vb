' Holds read-only snapshots of a spedition target and of each user's contribution toward it.
' Values arrive through the Friend constructors. The target works out its progress from its user
' list on every read: Alrreached sums the Amount of each SpedTargetUser, Reached compares that sum
' with Moneyamount, and IsActive compares the current clock with DoneDate. The parameterless
' constructors leave every property at its default.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Users

Namespace Objects.Speditions
    Public Class SpedTarget
        Public ReadOnly Property ID As Integer
        ''' <summary>
        ''' Speditiontarget must be fullfilled by this comment
        ''' </summary>
        Public ReadOnly Property Comment As String
        ''' <summary>
        ''' Money needed for target
        ''' </summary>
        Public ReadOnly Property Moneyamount As Integer
        Public ReadOnly Property StartDate As Date
        Public ReadOnly Property DoneDate As Date
        ''' <summary>
        ''' Money Bonus for the User
        ''' </summary>
        Public ReadOnly Property Bonus As Integer
        Public ReadOnly Property Users As List(Of SpedTargetUser)
        Public ReadOnly Property IgnoredUsers As List(Of Users.User)
        Public ReadOnly Property Type As SpedTargetType
        Public ReadOnly Property KontorHandling As SpedTargetKontorHandling
        Public ReadOnly Property OMSIHandling As SpedTargetOMSIHandling
        Public ReadOnly Property Alrreached As Integer
            Get
                ' Handles Nothing at both levels: a missing Users list gives 0, and a Nothing
                ' entry counts as 0. For example, amounts 300, Nothing and 450 sum to 750.
                ' Enumerable.Sum uses checked arithmetic, so a total beyond the Integer range
                ' throws OverflowException.
                Return If(Users?.Sum(Function(x) If(x?.Amount, 0)), 0)
            End Get
        End Property
        Public ReadOnly Property Reached As Boolean
            Get
                ' With Moneyamount 1000, a sum of 1000 or more counts as reached. With the default
                ' Moneyamount of 0 from the parameterless constructor, any target reads as
                ' reached, even one with no users.
                Return Alrreached >= Moneyamount
            End Get
        End Property
        Public ReadOnly Property IsActive As Boolean
            Get
                ' Uses local time, and the target stops being active exactly at DoneDate.
                ' StartDate is not checked, so a target that starts in the future still reads as
                ' active.
                Return DateTime.Now < DoneDate
            End Get
        End Property
        Friend Sub New(id As Integer, comment As String, money As Integer, startdate As Date, donedate As Date, bonus As Integer, type As SpedTargetType, kontorhandling As SpedTargetKontorHandling, omsihandling As SpedTargetOMSIHandling, users As List(Of SpedTargetUser), ignoredUsers As List(Of Users.User))
            Me.ID = id
            Me.Comment = comment
            Me.Moneyamount = money
            Me.StartDate = startdate
            Me.DoneDate = donedate
            Me.Bonus = bonus
            ' Both lists are stored by reference, so later changes to the caller's Users list show
            ' up in Alrreached and Reached.
            Me.Users = users
            Me.Type = type
            Me.KontorHandling = kontorhandling
            Me.OMSIHandling = omsihandling
            Me.IgnoredUsers = ignoredUsers
        End Sub
        Public Sub New()

        End Sub
    End Class
    Public Class SpedTargetUser
        Public ReadOnly Property UserObject As Users.User
        Public ReadOnly Property User As String
            Get
                ' Returns an empty string rather than Nothing when no user object is attached.
                If UserObject IsNot Nothing Then
                    Return UserObject.FormatName
                End If
                Return ""
            End Get
        End Property
        Public ReadOnly Property Amount As Integer
        Public ReadOnly Property Unit As String
        Public ReadOnly Property Value As String
            Get
                ' N0 formats the number with group separators and no decimals in the current
                ' culture. For example, 12500 with unit t gives "12,500 t" under en-US.
                Return Amount.ToString("N0") & " " & Unit
            End Get
        End Property
        Public ReadOnly Property Max As Integer
        Public Sub New(user As Users.User, amount As Integer, max As Integer, unit As String)
            UserObject = user
            Me.Amount = amount
            Me.Max = max
            Me.Unit = unit
        End Sub
        Public Sub New()
        End Sub
    End Class
End Namespace
