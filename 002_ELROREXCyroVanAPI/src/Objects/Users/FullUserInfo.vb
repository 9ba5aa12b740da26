' Holds a read-only snapshot of one user's full account record: identity, ban and plus dates,
' contact and personal details, a main bank account, achievements and an optional Spedition link.
' The two constructors that fill it are Friend, so outside callers can only get an empty instance
' from the public parameterless one. The first filling constructor leaves Spedition and
' SpeditionJoinDate empty, and the second sets both. InSped and FormatName both derive from
' whether Spedition is Nothing, and ToString passes FormatName through. Equality is decided by ID
' alone.
Namespace Objects.Users
    Public Class FullUserInfo
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property SteamID As ULong
        Public ReadOnly Property AuthCode As String
        Public ReadOnly Property PlusUntil As Date
        Public ReadOnly Property BannedTill As Date
        Public ReadOnly Property BannedReason As String
        Public ReadOnly Property EMail As String
        Public ReadOnly Property RealName As String
        Public ReadOnly Property AboutMe As String
        Public ReadOnly Property Birthday As Date
        Public ReadOnly Property SteamImgURL As String
        Public ReadOnly Property Residence As String
        Public ReadOnly Property UserName As String
        Public ReadOnly Property KontorActivated As Boolean
        Public ReadOnly Property DeletionFrist As Integer
        Public ReadOnly Property TFAActivated As Boolean


        ''' <summary>
        ''' Nothing means the user belongs to no Spedition, and InSped and FormatName branch on
        ''' exactly this reference.
        ''' </summary>
        Public ReadOnly Property Spedition As Speditions.Spedition

        Public ReadOnly Property Achievements As Achievements

        Public ReadOnly Property InSped As Boolean
            Get
                Return Me.Spedition IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' With a Spedition whose ShortName is "XY" and UserName "driver1", the result is "[XY]
        ''' driver1". Without a Spedition it is the bare UserName, which is Nothing on an instance
        ''' made by the parameterless constructor.
        ''' </summary>
        Public ReadOnly Property FormatName As String
            Get
                If Me.Spedition Is Nothing Then
                    Return Me.UserName
                End If
                Return $"[{Me.Spedition.ShortName}] {Me.UserName}"
            End Get
        End Property

        ''' <summary>
        ''' Lets lists, string interpolation and debug output show the Spedition-tagged name without
        ''' calling FormatName explicitly.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.FormatName
        End Function

        Public ReadOnly Property LastTaskTime As DateTime
        Public ReadOnly Property MainBankAccount As Money.LiteBankAccount
        ''' <summary>
        ''' Nullable because only the second filling constructor supplies a value; the first and the
        ''' parameterless constructor leave it Nothing.
        ''' </summary>
        Public ReadOnly Property SpeditionJoinDate As Date?

        ''' <summary>
        ''' Builds a user outside any Spedition. Every other property comes from the arguments, and
        ''' Spedition is then set to Nothing explicitly, so InSped reports False and FormatName
        ''' returns the plain UserName.
        ''' </summary>
        Friend Sub New(ID As Integer, UserName As String, steamID As ULong, authCode As String, plusUntil As DateTime, bannedTill As DateTime, bannedReason As String, email As String, realName As String, aboutMe As String, Birthday As Date, SteamImg As String, Residence As String, lastTaskTime As DateTime, mainBankAccount As Money.LiteBankAccount, achievements As Achievements, KontorActivated As Boolean, deletionFrist As Integer, TFAActivated As Boolean)
            Me.UserName = UserName
            Me.SteamID = steamID
            Me.AuthCode = authCode
            Me.PlusUntil = plusUntil
            Me.BannedTill = bannedTill
            Me.BannedReason = bannedReason
            Me.EMail = email
            Me.RealName = realName
            Me.AboutMe = aboutMe
            Me.Birthday = Birthday
            Me.SteamImgURL = SteamImg
            Me.Residence = Residence
            Me.LastTaskTime = lastTaskTime
            Me.MainBankAccount = mainBankAccount
            Me.ID = ID
            Me.Achievements = achievements
            Me.KontorActivated = KontorActivated
            Me.DeletionFrist = deletionFrist
            Me.TFAActivated = TFAActivated

            Me.Spedition = Nothing
        End Sub

        ''' <summary>
        ''' Builds a user inside a Spedition, additionally storing the Spedition and its join date.
        ''' Passing Nothing for spedition still gives InSped False, just as the other constructor
        ''' does.
        ''' </summary>
        Friend Sub New(ID As Integer, userName As String, spedition As Speditions.Spedition, steamID As ULong, authCode As String, plusUntil As DateTime, bannedTill As DateTime, bannedReason As String, email As String, realName As String, aboutMe As String, Birthday As Date, SteamImg As String, Residence As String, lastTaskTime As DateTime, mainBankAccount As Money.LiteBankAccount,
                       speditionJoinDate As Date?, achievements As Achievements, KontorActivated As Boolean, deletionFrist As Integer, TFAActivated As Boolean)
            Me.UserName = userName
            Me.Spedition = spedition
            Me.SteamID = steamID
            Me.AuthCode = authCode
            Me.PlusUntil = plusUntil
            Me.BannedTill = bannedTill
            Me.BannedReason = bannedReason
            Me.EMail = email
            Me.RealName = realName
            Me.AboutMe = aboutMe
            Me.Birthday = Birthday
            Me.SteamImgURL = SteamImg
            Me.Residence = Residence
            Me.LastTaskTime = lastTaskTime
            Me.MainBankAccount = mainBankAccount
            Me.SpeditionJoinDate = speditionJoinDate
            Me.Achievements = achievements
            Me.KontorActivated = KontorActivated
            Me.DeletionFrist = deletionFrist
            Me.TFAActivated = TFAActivated
            Me.ID = ID
        End Sub

        ''' <summary>
        ''' Leaves every property at its default (0, Nothing, False, Date.MinValue), so InSped is
        ''' False and FormatName returns Nothing.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Compares only ID, so two instances with ID 5 are equal even when their names, bans or
        ''' Spedition differ. Any other type, including Nothing, gives False.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean

            If TypeOf obj Is FullUserInfo Then
                Return DirectCast(obj, FullUserInfo).ID.Equals(Me.ID)
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
