' Wraps one ConvoyInfo record as a read-only, change-notifying view for data binding. The
' constructor stores the record and puts an empty one in place of Nothing. Every property getter
' reads straight from that record. RefreshData is the path in this class that pushes changes into
' it: it compares each incoming ConvoyInfoPart with the current value, applies it through
' ConvoyInfo.Update and raises PropertyChanged under the part's Key. OnPropertyChanged also raises
' the ShowAsOnline notification whenever ShowAsOffline is raised, because that property is
' computed rather than stored.
Imports System.ComponentModel
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Users
Namespace Objects.Live
    Public Class DriverInfo
        Implements INotifyPropertyChanged

        Protected Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) _
            Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Being Public, this can also be called from outside the class. Raising ShowAsOffline
        ''' recurses once with ShowAsOnline, and that second call stops because its name no longer
        ''' matches, so two events fire for ShowAsOffline and one for any other name.
        ''' </summary>
        Public Sub OnPropertyChanged(name As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
            If name = NameOf(ShowAsOffline) Then OnPropertyChanged(NameOf(ShowAsOnline))
        End Sub

        ''' <summary>
        ''' The single backing record for every property below. It is only assigned in the
        ''' constructor, which never leaves it Nothing, so no getter has to check it.
        ''' </summary>
        Private v_data As ConvoyInfo

        ''' <summary>
        ''' Returns the same record the properties read from, not a copy; ConvoyInfo is a reference
        ''' type, as the Is Nothing check in the constructor requires. Edits made through the
        ''' returned object change what the properties return but raise no PropertyChanged.
        ''' </summary>
        Public Function GetFullData() As ConvoyInfo
            Return v_data
        End Function

        ''' <summary>
        ''' Applies a batch of incremental updates in list order, so if two parts carry the same key
        ''' the later one wins and each applied change is announced separately. An empty list does
        ''' nothing, and a Nothing list throws at the For Each. A notification is raised only when
        ''' Update returns True.
        ''' </summary>
        Public Sub RefreshData(datas As List(Of ConvoyInfoPart))

            For Each part As ConvoyInfoPart In datas
                ' IsValid is checked first with AndAlso, so Prop is never read for an invalid
                ' part. Values are compared as text, so 5 and "5" count as equal and the part is
                ' skipped. VB's string = also treats Nothing as equal to "", so a change from ""
                ' to Nothing, or back, is not applied.
                If part.IsValid AndAlso Not part.Prop.GetValue(v_data)?.ToString = part.Value?.ToString Then
                    If v_data.Update(part) Then
                        ' The event name is the part's Key, so a binding only refreshes if Key
                        ' matches one of this class's property names. Values computed from State,
                        ' such as SCS_TotalDistance, are only re-read when their own key arrives.
                        OnPropertyChanged(part.Key)
                    End If
                End If
            Next
        End Sub

#Region "Properties"

#Region "User"
        Public ReadOnly Property User As User
            Get
                Return v_data.User
            End Get

        End Property

        Public ReadOnly Property isTeamMember As Boolean
            Get
                Return v_data.isTeamMember
            End Get
        End Property

        Public ReadOnly Property TMPStaffRole As String
            Get
                Return v_data.TMPStaffRole
            End Get
        End Property

        Public ReadOnly Property ShowAsOffline As Boolean
            Get
                Return v_data.ShowAsOffline
            End Get
        End Property
        ''' <summary>
        ''' Computed as the negation of ShowAsOffline and never stored; its change event comes from
        ''' the chaining in OnPropertyChanged.
        ''' </summary>
        Public ReadOnly Property ShowAsOnline As Boolean
            Get
                Return Not v_data.ShowAsOffline
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Controls whether SCS_TotalDistance and SCS_MaxFuel pass their stored values through.
        ''' </summary>
        Public ReadOnly Property State As ConvoyInfoDriveState
            Get
                Return v_data.State
            End Get

        End Property
        Public ReadOnly Property Steam_ID As Int64
            Get
                Return v_data.Steam_ID
            End Get
        End Property
        Public ReadOnly Property Steam_Pic As String
            Get
                Return v_data.Steam_Pic
            End Get
        End Property
        Public ReadOnly Property Twitch_URL As String
            Get
                Return v_data.Twitch_URL
            End Get
        End Property
        Public ReadOnly Property Discord_UID As UInt64
            Get
                Return v_data.Discord_UID
            End Get
        End Property
        Public ReadOnly Property Bot_Message As String
            Get
                Return v_data.Bot_Message
            End Get
        End Property
#Region "SCS"

        Public ReadOnly Property SCS_Game As GameEnum
            Get
                Return v_data.SCS_Game
            End Get
        End Property
        ''' <summary>
        ''' Returns the stored value only while State is Paused, InDrive or OMSI; in any other state
        ''' it returns a fixed 100. For example, a record holding 0 in another state still reads 100
        ''' here. SCS_CurrentDistance is not gated and returns its stored value in every state.
        ''' </summary>
        Public ReadOnly Property SCS_TotalDistance As Integer
            Get
                If State = ConvoyInfoDriveState.Paused OrElse State = ConvoyInfoDriveState.InDrive OrElse State = ConvoyInfoDriveState.OMSI Then Return v_data.SCS_TotalDistance
                Return 100
            End Get
        End Property
        Public ReadOnly Property SCS_CurrentDistance As Integer
            Get
                Return v_data.SCS_CurrentDistance
            End Get
        End Property
        Public ReadOnly Property SCS_Odometer As Double
            Get
                Return v_data.SCS_Odometer
            End Get
        End Property
        ''' <summary>
        ''' Uses the same State check and 100 fallback as SCS_TotalDistance. SCS_ActFuel is not
        ''' gated, so outside those three states the stored fuel amount sits beside a fixed maximum
        ''' of 100.
        ''' </summary>
        Public ReadOnly Property SCS_MaxFuel As Integer
            Get
                If State = ConvoyInfoDriveState.Paused OrElse State = ConvoyInfoDriveState.InDrive OrElse State = ConvoyInfoDriveState.OMSI Then Return v_data.SCS_MaxFuel
                Return 100
            End Get
        End Property
        Public ReadOnly Property SCS_ActFuel As Integer
            Get
                Return v_data.SCS_ActFuel
            End Get
        End Property
        Public ReadOnly Property SCS_Velocity As Double
            Get
                Return v_data.SCS_Velocity
            End Get
        End Property
        Public ReadOnly Property SCS_SpeedLimit As Integer
            Get
                Return v_data.SCS_SpeedLimit
            End Get
        End Property
        Public ReadOnly Property SCS_CruiseControl As Integer
            Get
                Return v_data.SCS_CruiseControl
            End Get
        End Property
        Public ReadOnly Property SCS_MPServer As String
            Get
                Return v_data.SCS_MPServer
            End Get
        End Property
        Public ReadOnly Property SCS_DamageTruck As Double
            Get
                Return v_data.SCS_DamageTruck
            End Get
        End Property
        Public ReadOnly Property SCS_DamageTrailer As Double
            Get
                Return v_data.SCS_DamageTrailer
            End Get
        End Property
        Public ReadOnly Property SCS_DamageFreight As Double
            Get
                Return v_data.SCS_DamageFreight
            End Get
        End Property
        Public ReadOnly Property SCS_EstArrival As Date
            Get
                Return v_data.SCS_EstArrival
            End Get
        End Property
        Public ReadOnly Property SCS_TruckManufactor As String
            Get
                Return v_data.SCS_TruckManufactor
            End Get
        End Property
        Public ReadOnly Property SCS_TruckModel As String
            Get
                Return v_data.SCS_TruckModel
            End Get
        End Property
        Public ReadOnly Property SCS_TruckPlate As String
            Get
                Return v_data.SCS_TruckPlate
            End Get
        End Property
        Public ReadOnly Property SCS_XCoord As Double
            Get
                Return v_data.SCS_XCoord
            End Get
        End Property
        Public ReadOnly Property SCS_ZCoord As Double
            Get
                Return v_data.SCS_ZCoord
            End Get
        End Property
        Public ReadOnly Property SCS_NearBy As String
            Get
                Return v_data.SCS_NearBy
            End Get
        End Property

#End Region
#Region "TMP"

        Public ReadOnly Property Task_Weight As String
            Get
                Return v_data.Task_Weight
            End Get
        End Property
        Public ReadOnly Property Task_Freight As String
            Get
                Return v_data.Task_Freight
            End Get
        End Property
        Public ReadOnly Property Task_Start As String
            Get
                Return v_data.Task_Start
            End Get
        End Property
        Public ReadOnly Property Task_Dest As String
            Get
                Return v_data.Task_Dest
            End Get
        End Property


        Public ReadOnly Property Task_StartCompany As String
            Get
                Return v_data.Task_StartCompany
            End Get
        End Property
        Public ReadOnly Property Task_DestCompany As String
            Get
                Return v_data.Task_DestCompany
            End Get
        End Property

        Public ReadOnly Property Task_Map As String
            Get
                Return v_data.Task_Map
            End Get
        End Property


#End Region
#Region "OMSI"
        Public ReadOnly Property OMSI_Line As String
            Get
                Return v_data.OMSI_Line
            End Get
        End Property
        Public ReadOnly Property OMSI_Circ As String
            Get
                Return v_data.OMSI_Circ
            End Get
        End Property
        Public ReadOnly Property OMSI_Delay As String
            Get
                Return v_data.OMSI_Delay
            End Get
        End Property
        Public ReadOnly Property OMSI_Next As String
            Get
                Return v_data.OMSI_Next
            End Get
        End Property
        Public ReadOnly Property OMSI_Dest As String
            Get
                Return v_data.OMSI_Dest
            End Get
        End Property


#End Region
#Region "STW"
        Public ReadOnly Property STW_Anlage As String
            Get
                Return v_data.STW_Anlage
            End Get
        End Property
        Public ReadOnly Property STW_CurTrains As Integer
            Get
                Return v_data.STW_CurTrains
            End Get
        End Property
        Public ReadOnly Property STW_TotalTrains As Integer
            Get
                Return v_data.STW_TotalTrains
            End Get
        End Property
        Public ReadOnly Property STW_CurDelay As Integer
            Get
                Return v_data.STW_CurDelay
            End Get
        End Property


#End Region
#Region "Spotify"
        Public ReadOnly Property Spotify_Album As String
            Get
                Return v_data.Spotify_Album
            End Get
        End Property
        Public ReadOnly Property Spotify_Artist As String
            Get
                Return v_data.Spotify_Artist
            End Get
        End Property
        Public ReadOnly Property Spotify_CoverURL As String
            Get
                Return v_data.Spotify_CoverURL
            End Get
        End Property
        Public ReadOnly Property Spotify_Title As String
            Get
                Return v_data.Spotify_Title
            End Get
        End Property
        Public ReadOnly Property Spotify_PlayPosition As Integer
            Get
                Return v_data.Spotify_PlayPosition
            End Get
        End Property
        Public ReadOnly Property Spotify_TitleURI As String
            Get
                Return v_data.Spotify_TitleURI
            End Get
        End Property

#End Region

#End Region

        ''' <summary>
        ''' A Nothing argument is replaced with a fresh ConvoyInfo so every getter can use v_data
        ''' without a check. A record supplied by the caller is kept by reference and shared with
        ''' the caller.
        ''' </summary>
        Sub New(FullConvInfo As ConvoyInfo)
            If FullConvInfo Is Nothing Then FullConvInfo = New ConvoyInfo
            v_data = FullConvInfo
        End Sub


    End Class
End Namespace
