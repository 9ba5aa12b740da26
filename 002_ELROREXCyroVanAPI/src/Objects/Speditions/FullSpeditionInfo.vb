' Holds a read-only snapshot of one spedition's settings, founder and color collections, filled
' only through the Friend constructor. That constructor copies each argument into its backing
' field and converts two inputs on the way. Cooldown values are scaled down and color tuples are
' turned into SaveGameColor objects, so what is stored differs from what callers pass in.
Imports ELROREX.CyroVan.API.Objects.Users
Namespace Objects.Speditions
    Public Class FullSpeditionInfo
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String
        Public ReadOnly Property ShortName As String
        Public ReadOnly Property ApplImg As String
        Public ReadOnly Property ApplText As String
        Public ReadOnly Property AdminAnnounce As String
        Public ReadOnly Property DiscordWebHook As String
        Public ReadOnly Property Expenses As Integer
        Public ReadOnly Property MaxTruckPerUser As Integer
        Public ReadOnly Property MaxAllowedVelocity As Integer
        Public ReadOnly Property MaxAllowedVelocityATS As Integer
        Public ReadOnly Property DmgReportFromPercent As Integer
        Public ReadOnly Property MinCoolDown As Double
        Public ReadOnly Property CoolDown As Double
        Public ReadOnly Property IsRealEco As Boolean
        Public ReadOnly Property IsVisible As Boolean
        Public ReadOnly Property AcceptsApplicants As Boolean
        Public ReadOnly Property OneTimeJoinPassword As String
        Public ReadOnly Property SpeditionFounder As User
        Public ReadOnly Property ColorCollections As List(Of SaveGame.SaveGameColor)
        ''' <summary>
        ''' Joins Name and ShortName with no space between them, so Name "North" and ShortName "N"
        ''' give "North(N)".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name + "(" + ShortName + ")"
        End Function
        Friend Sub New(id As Integer, name As String, shortName As String, applImg As String, applText As String, adminAnnounce As String, expenses As Integer, maxTruckPerUser As Integer, maxallowedvelocity As Integer, maxallowedvelocityats As Integer, dmgReportFromPercent As Integer, mincooldown As Double, cooldown As Double, isRealEco As Boolean, isVisible As Boolean, AcceptsApplicants As Boolean, discordWebHook As String, ColorCollections As List(Of Tuple(Of Integer, String, String, String, String)), OneTimeJoinPassword As String, SpeditionFounder As User)
            _ID = id
            _Name = name
            _ShortName = shortName
            _ApplImg = applImg
            _ApplText = applText
            _AdminAnnounce = adminAnnounce
            _DiscordWebHook = discordWebHook
            _Expenses = expenses
            _MaxTruckPerUser = maxTruckPerUser
            _MaxAllowedVelocity = maxallowedvelocity
            _MaxAllowedVelocityATS = maxallowedvelocityats
            _DmgReportFromPercent = dmgReportFromPercent
            ' Both cooldowns are stored as the passed value divided by 1000, so 90000 becomes 90.
            ' Anyone reading MinCoolDown or CoolDown gets the scaled value, not the raw input.
            _MinCoolDown = mincooldown / 1000
            _CoolDown = cooldown / 1000
            _IsRealEco = isRealEco
            _IsVisible = isVisible
            _AcceptsApplicants = AcceptsApplicants
            ' The five items of each tuple map in order onto the SaveGameColor constructor. ToList
            ' builds a new list, so later additions to or removals from the passed list do not
            ' show here. A Nothing list makes Select throw.
            _ColorCollections = ColorCollections.Select(Function(x) New SaveGame.SaveGameColor(x.Item1, x.Item2, x.Item3, x.Item4, x.Item5)).ToList
            _OneTimeJoinPassword = OneTimeJoinPassword
            _SpeditionFounder = SpeditionFounder
        End Sub
        ''' <summary>
        ''' Leaves every property at its default, so ColorCollections and SpeditionFounder are
        ''' Nothing. ToString then yields "()", because VB string concatenation treats Nothing as
        ''' empty.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class
End Namespace
