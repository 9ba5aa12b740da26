' Holds a snapshot of one connected user: id, IP-derived location, name, optional spedition
' membership and convoy data. One of two Friend constructors sets these values, and read-only
' properties expose them. FormatName and InSped both depend on whether a spedition was supplied.
' ToString combines name, location and ConvoyInfo into a multi-line text whose last part depends
' on the drive state, which DrivState reads from ConvoyInfo.
Imports ELROREX.CyroVan.API.Objects.Speditions

Namespace Objects.Live
    Public Class OnlineUser

        Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

        Private _ID As Integer
        Private _Location As IPLocation
        Private _UserName As String
        Private _Spedition As Spedition
        Private _ConvoyInfo As ConvoyInfo

        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property
        Public ReadOnly Property Location As IPLocation
            Get
                Return _Location
            End Get
        End Property
        Public ReadOnly Property UserName As String
            Get
                Return _UserName
            End Get
        End Property
        Public ReadOnly Property Spedition As Spedition
            Get
                Return _Spedition
            End Get
        End Property
        Public ReadOnly Property ConvoyInfo As ConvoyInfo
            Get
                Return _ConvoyInfo
            End Get
        End Property
        ''' <summary>
        ''' Puts the spedition's short name in brackets before the user name only when InSped is
        ''' true; for example, short name "ABC" and user "Max" give "[ABC] Max", and without a
        ''' spedition the result is just "Max".
        ''' </summary>
        Public ReadOnly Property FormatName As String
            Get
                If Me.InSped = False Then Return Me.UserName
                Return "[" & Me.Spedition.ShortName & "] " & Me.UserName
            End Get
        End Property
        ''' <summary>
        ''' True exactly when a Spedition reference is held, so users built with the first
        ''' constructor never count as members.
        ''' </summary>
        Public ReadOnly Property InSped As Boolean
            Get
                Return Not Spedition Is Nothing
            End Get
        End Property

        ''' <summary>
        ''' Constructor for a user without a spedition; it clears the spedition explicitly, so
        ''' InSped is false.
        ''' </summary>
        Friend Sub New(ID As Integer, UserName As String, location As IPLocation, ci As ConvoyInfo)
            Me._Location = location
            Me._UserName = UserName
            Me._Spedition = Nothing
            Me._ID = ID
            Me._ConvoyInfo = ci
        End Sub
        ''' <summary>
        ''' Constructor for a spedition member; passing Nothing for Spedition gives the same result
        ''' as the first constructor.
        ''' </summary>
        Friend Sub New(ID As Integer, userName As String, Spedition As Spedition, location As IPLocation, ci As ConvoyInfo)
            Me._Location = location
            Me._UserName = userName
            Me._Spedition = Spedition
            Me._ID = ID
            Me._ConvoyInfo = ci
        End Sub

        ''' <summary>
        ''' Passes through ConvoyInfo.State, so ConvoyInfo must be set before this is read.
        ''' </summary>
        Public ReadOnly Property DrivState As Enums.ConvoyInfoDriveState
            Get
                Return Me.ConvoyInfo.State
            End Get
        End Property

        ''' <summary>
        ''' Lines in order: formatted name, ZIP and city, region, country, blank line, ISP, IP,
        ''' timezone, blank line, state name. A state-specific part follows: InDrive and Paused add
        ''' truck make and model, the nearby place, start -&gt; destination, and weight with
        ''' freight; STW adds STW_Anlage; OMSI adds line/circ | next -&gt; destination; any other
        ''' state adds an empty string, so the text ends with the newline after the state line.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' Read once so that all three state comparisons below test the same value.
            Dim state = Me.DrivState
            Return Me.FormatName & Environment.NewLine &
                Me.Location.ZIPCode & " " & Me.Location.City & Environment.NewLine &
                Me.Location.Region & Environment.NewLine &
                Me.Location.Country & Environment.NewLine &
                Environment.NewLine &
                Me.Location.ISP & Environment.NewLine &
                Me.Location.IP & Environment.NewLine &
                Me.Location.Timezone & Environment.NewLine &
                Environment.NewLine &
                state.ToString() & Environment.NewLine &
                If((state = Enums.ConvoyInfoDriveState.InDrive) Or (state = Enums.ConvoyInfoDriveState.Paused),
                    Me.ConvoyInfo.SCS_TruckManufactor & " " & Me.ConvoyInfo.SCS_TruckModel & Environment.NewLine &
                    "bei " & Me.ConvoyInfo.SCS_NearBy & Environment.NewLine &
                    Me.ConvoyInfo.Task_Start & " -> " & Me.ConvoyInfo.Task_Dest & Environment.NewLine &
                    Me.ConvoyInfo.Task_Weight & " " & Me.ConvoyInfo.Task_Freight,
                    If((state = Enums.ConvoyInfoDriveState.STW),
                        Me.ConvoyInfo.STW_Anlage,
                        If((state = Enums.ConvoyInfoDriveState.OMSI),
                            Me.ConvoyInfo.OMSI_Line & "/" & Me.ConvoyInfo.OMSI_Circ & " | " &
                            Me.ConvoyInfo.OMSI_Next & " -> " & Me.ConvoyInfo.OMSI_Dest, "")))
        End Function

        ''' <summary>
        ''' Leaves every field at its default, so Location and ConvoyInfo are Nothing and InSped is
        ''' false.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

End Namespace
