' Holds one read-only announcement record: its text, its sender, its confirmation and display
' flags, and its send and validity dates. The three internal constructors differ only in the
' target they take, and each one sets Type to match. Type therefore tells which of TargetSped or
' TargetRank is filled, while the other stays Nothing. Datum turns SendOn into display text.
' Equals and GetHashCode make two instances with the same ID count as the same announcement,
' whatever their other fields hold.
Imports ELROREX.CyroVan.API.Enums

Namespace Objects.Live
    Public Class Announcement
        Private _ID As Integer
        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property
        Private _Title As String
        Public ReadOnly Property Title As String
            Get
                Return _Title
            End Get
        End Property
        Private _Text As String
        Public ReadOnly Property Text As String
            Get
                Return _Text
            End Get
        End Property
        Private _Type As AnnouncementType
        Public ReadOnly Property Type As AnnouncementType
            Get
                Return _Type
            End Get
        End Property
        Private _Sender As Users.User
        Public ReadOnly Property Sender As Users.User
            Get
                Return _Sender
            End Get
        End Property
        Private _TargetSped As Objects.Speditions.Spedition
        Public ReadOnly Property TargetSped As Objects.Speditions.Spedition
            Get
                Return _TargetSped
            End Get
        End Property
        Private _TargetRank As Speditions.LiteRank
        Public ReadOnly Property TargetRank As Speditions.LiteRank
            Get
                Return _TargetRank
            End Get
        End Property
        Private _NeedsConfirmation As Boolean
        Public ReadOnly Property NeedsConfirmation As Boolean
            Get
                Return _NeedsConfirmation
            End Get
        End Property
        Private _ShowDirectly As Boolean
        Public ReadOnly Property ShowDirectly As Boolean
            Get
                Return _ShowDirectly
            End Get
        End Property
        Private _AlrConfirmed As Boolean
        Public ReadOnly Property AlrConfirmed As Boolean
            Get
                Return _AlrConfirmed
            End Get
        End Property
        Private _SendOn As Date
        Public ReadOnly Property SendOn As Date
            Get
                Return _SendOn
            End Get
        End Property
        Private _ValidFrom As Date
        Public ReadOnly Property ValidFrom As Date
            Get
                Return _ValidFrom
            End Get
        End Property
        Private _ValidTill As Date
        Public ReadOnly Property ValidTill As Date
            Get
                Return _ValidTill
            End Get
        End Property

        ''' <summary>
        ''' Joins the short date and the short time of SendOn with one space, both formatted by the
        ''' current culture; an instance from the parameterless constructor has SendOn at
        ''' Date.MinValue, so that value is what gets shown.
        ''' </summary>
        Public ReadOnly Property Datum As String
            Get
                Return SendOn.ToShortDateString & " " & SendOn.ToShortTimeString
            End Get
        End Property

        ''' <summary>
        ''' Leaves every field at its default: strings and object references are Nothing, flags are
        ''' False, ID is 0 and dates are Date.MinValue.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' With no target argument the announcement is typed System, and neither TargetSped nor
        ''' TargetRank is set.
        ''' </summary>
        Friend Sub New(ID As Integer, Title As String, Text As String, Sender As Users.User, needsConfirmation As Boolean, alrConfirmed As Boolean, showDirectly As Boolean, SendOn As Date, ValidFrom As Date, ValidTill As Date)
            _ID = ID
            _Title = Title
            _Text = Text
            _Type = AnnouncementType.System
            _Sender = Sender
            _NeedsConfirmation = needsConfirmation
            _ShowDirectly = showDirectly
            _AlrConfirmed = alrConfirmed
            _SendOn = SendOn
            _ValidFrom = ValidFrom
            _ValidTill = ValidTill
        End Sub

        ''' <summary>
        ''' Passing a Spedition selects this overload, which types the announcement as Spedition and
        ''' leaves TargetRank as Nothing.
        ''' </summary>
        Friend Sub New(ID As Integer, Title As String, Text As String, Sender As Users.User, targetSped As Speditions.Spedition, needsConfirmation As Boolean, alrConfirmed As Boolean, showDirectly As Boolean, SendOn As Date, ValidFrom As Date, ValidTill As Date)
            _ID = ID
            _Title = Title
            _Text = Text
            _Type = AnnouncementType.Spedition
            _Sender = Sender
            _TargetSped = targetSped
            _NeedsConfirmation = needsConfirmation
            _ShowDirectly = showDirectly
            _AlrConfirmed = alrConfirmed
            _SendOn = SendOn
            _ValidFrom = ValidFrom
            _ValidTill = ValidTill
        End Sub

        ''' <summary>
        ''' Passing a LiteRank selects this overload, which types the announcement as Rank and
        ''' leaves TargetSped as Nothing.
        ''' </summary>
        Friend Sub New(ID As Integer, Title As String, Text As String, Sender As Users.User, targetRank As Speditions.LiteRank, needsConfirmation As Boolean, alrConfirmed As Boolean, showDirectly As Boolean, SendOn As Date, ValidFrom As Date, ValidTill As Date)
            _ID = ID
            _Title = Title
            _Text = Text
            _Type = AnnouncementType.Rank
            _Sender = Sender
            _TargetRank = targetRank
            _NeedsConfirmation = needsConfirmation
            _ShowDirectly = showDirectly
            _AlrConfirmed = alrConfirmed
            _SendOn = SendOn
            _ValidFrom = ValidFrom
            _ValidTill = ValidTill
        End Sub


        ''' <summary>
        ''' Only the ID is compared, so a refetched copy with a changed title or flags still equals
        ''' the old one in Contains, IndexOf or Distinct; Nothing and objects of other types fail
        ''' the TypeOf check and give False.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is Announcement Then
                Return Me.ID = CType(obj, Announcement).ID
            Else
                Return False
            End If
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' Built from the ID alone, matching Equals, so announcements with equal IDs land in
            ' the same hash bucket; for example, IDs 5 and 6 give hash codes one apart.
            Return "Announcement".GetHashCode + ID
        End Function
    End Class
End Namespace
