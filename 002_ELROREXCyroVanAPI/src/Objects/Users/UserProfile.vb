' Holds a read-only public profile of one user: identity, income, damage and kmSum totals,
' personal details, last task time, main bank account and a change log, optionally linked to a
' Spedition. Two Friend constructors fill it: one forces Spedition to Nothing and the other takes
' it as an argument. InSped and FormatName branch on that reference. The User class can reduce a
' profile to its ID, name and Spedition.
Namespace Objects.Users
    Public Class UserProfile

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property SteamID As ULong
        Public ReadOnly Property IncomeSum As Double
        Public ReadOnly Property DamageSum As Double
        Public ReadOnly Property kmSum As Double

        Public ReadOnly Property RealName As String
        Public ReadOnly Property AboutMe As String
        Public ReadOnly Property Birthday As Date
        Public ReadOnly Property SteamImgURL As String
        Public ReadOnly Property Residence As String
        Public ReadOnly Property UserName As String
        ''' <summary>
        ''' Holds the very list passed to the constructor, not a copy, so entries added to that list
        ''' later show up here too. It is Nothing after the parameterless constructor.
        ''' </summary>
        Public ReadOnly Property ChangeLog As List(Of UserChangeLogEntry)

        Public ReadOnly Property Spedition As Objects.Speditions.Spedition

        Public ReadOnly Property InSped As Boolean
            Get
                Return Me.Spedition IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' There is no ToString override here, so callers must read FormatName explicitly to get
        ''' the tagged name.
        ''' </summary>
        Public ReadOnly Property FormatName As String
            Get
                ' ShortName "XY" and UserName "driver1" yield "[XY] driver1". The check tests
                ' Spedition directly, the same test InSped uses.
                If Me.Spedition Is Nothing Then
                    Return Me.UserName
                End If
                Return $"[{Me.Spedition.ShortName}] {Me.UserName}"
            End Get
        End Property

        Public ReadOnly Property LastTaskTime As Date
        Public ReadOnly Property MainBankAccount As Money.LiteBankAccount

        ''' <summary>
        ''' Builds a profile outside any Spedition. Spedition is set to Nothing last, so InSped is
        ''' False.
        ''' </summary>
        Friend Sub New(ID As Integer, UserName As String, steamID As ULong, incomeSum As Double, damageSum As Double, KMSum As Double, realName As String, aboutMe As String, Birthday As Date, SteamImg As String, Residence As String, lastTaskTime As DateTime, mainBankAccount As Money.LiteBankAccount, ChangeLog As List(Of UserChangeLogEntry))
            Me.UserName = UserName
            Me.SteamID = steamID
            Me.IncomeSum = incomeSum
            Me.DamageSum = damageSum
            Me.kmSum = KMSum
            Me.RealName = realName
            Me.AboutMe = aboutMe
            Me.Birthday = Birthday
            Me.SteamImgURL = SteamImg
            Me.Residence = Residence
            Me.LastTaskTime = lastTaskTime
            Me.MainBankAccount = mainBankAccount
            Me.ChangeLog = ChangeLog
            Me.ID = ID

            Me.Spedition = Nothing
        End Sub

        ''' <summary>
        ''' Takes the same arguments plus the Spedition. Unlike FullUserInfo, there is no join date
        ''' to store.
        ''' </summary>
        Friend Sub New(ID As Integer, userName As String, spedition As Objects.Speditions.Spedition, steamID As ULong, incomeSum As Double, damageSum As Double, KMSum As Double, realName As String, aboutMe As String, Birthday As Date, SteamImg As String, Residence As String, lastTaskTime As DateTime, mainBankAccount As Money.LiteBankAccount, ChangeLog As List(Of UserChangeLogEntry))
            Me.UserName = userName
            Me.Spedition = spedition
            Me.SteamID = steamID
            Me.IncomeSum = incomeSum
            Me.DamageSum = damageSum
            Me.kmSum = KMSum
            Me.RealName = realName
            Me.AboutMe = aboutMe
            Me.Birthday = Birthday
            Me.SteamImgURL = SteamImg
            Me.Residence = Residence
            Me.LastTaskTime = lastTaskTime
            Me.MainBankAccount = mainBankAccount
            Me.ChangeLog = ChangeLog
            Me.ID = ID
        End Sub

        ''' <summary>
        ''' Leaves the totals at 0, strings and ChangeLog at Nothing, and Birthday and LastTaskTime
        ''' at Date.MinValue.
        ''' </summary>
        Public Sub New()

        End Sub

    End Class
End Namespace
