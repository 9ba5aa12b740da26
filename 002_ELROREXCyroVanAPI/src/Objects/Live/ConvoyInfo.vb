' Holds one driver's live convoy state and exchanges it as named key/value parts. The writable
' properties of ConvoyInfo are collected once by reflection into a map keyed by name.
' ConvoyInfoPart resolves its key against that map and carries its value as a JSON token. Update
' converts that token to the property's type and assigns it. GetFullUpdate walks the same map and
' produces a part for each writable property not listed in ProtectedValues.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.TruckersMP
Imports Newtonsoft.Json.Linq

Namespace Objects.Live
Public Class ConvoyInfo
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The Steam ID must be assigned before the lookup below, which reads Steam_ID. The call blocks
    ''' on .Result, so construction waits for PlayerAnswer.GetAnswer to finish. TMPStaffRole stays
    ''' Nothing if the answer is missing, reports an error, or does not mark the player as staff.
    ''' </summary>
    Friend Sub New(user As User, isTeamMember As Boolean, steamID As Long, steamPic As String)
        _User = user
        _isTeamMember = isTeamMember
        _Steam_ID = steamID
        _Steam_Pic = steamPic

        Dim TMPUser As PlayerAnswer = PlayerAnswer.GetAnswer(Me.Steam_ID.ToString).Result
        If TMPUser IsNot Nothing Then
            If Not TMPUser.error Then
                If TMPUser.response.permissions.isStaff = True Then
                    _TMPStaffRole = TMPUser.response.groupName
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Only properties with a setter are kept. The ReadOnly ones (User, isTeamMember, TMPStaffRole,
    ''' Steam_ID, Steam_Pic) are therefore absent, and no part can address them. Keys match property
    ''' names exactly and case-sensitively.
    ''' </summary>
    Friend Shared ReadOnly Properties As IReadOnlyDictionary(Of String, System.Reflection.PropertyInfo) =
        (From x As System.Reflection.PropertyInfo In GetType(ConvoyInfo).GetProperties
         Where x.CanWrite
         Select x).ToDictionary(Function(x) x.Name, Function(x) x)

    Public ReadOnly Property User As User
    Public ReadOnly Property isTeamMember As Boolean
    Public ReadOnly Property TMPStaffRole As String

    Public Property ShowAsOffline As Boolean

    Public Property State As ConvoyInfoDriveState = ConvoyInfoDriveState.NoGame
    Public ReadOnly Property Steam_ID As Long
    Public ReadOnly Property Steam_Pic As String = ""
    Public Property Twitch_URL As String = ""
    Public Property Discord_UID As ULong

    Public Property Bot_Message As String = ""

    Public Property SCS_Game As GameEnum = GameEnum.NotSet
    Public Property SCS_TotalDistance As Integer
    Public Property SCS_CurrentDistance As Integer
    Public Property SCS_Odometer As Double
    Public Property SCS_MaxFuel As Integer
    Public Property SCS_ActFuel As Integer
    Public Property SCS_Velocity As Double
    Public Property SCS_SpeedLimit As Integer
    Public Property SCS_CruiseControl As Integer
    Public Property SCS_MPServer As String = ""
    ''' <summary>
    ''' One tick past Date.MinValue.
    ''' </summary>
    Public Property SCS_EstArrival As Date = New Date(1)
    Public Property SCS_DamageTruck As Double
    Public Property SCS_DamageTrailer As Double
    Public Property SCS_DamageFreight As Double
    Public Property SCS_TruckManufactor As String = ""
    Public Property SCS_TruckModel As String = ""
    Public Property SCS_TruckPlate As String = ""
    Public Property SCS_XCoord As Double
    Public Property SCS_ZCoord As Double
    Public Property SCS_NearBy As String = ""

    Public Property Task_Weight As String = ""
    Public Property Task_Freight As String = ""
    Public Property Task_Start As String = ""
    Public Property Task_Dest As String = ""
    Public Property Task_StartCompany As String = ""
    Public Property Task_DestCompany As String = ""
    Public Property Task_Map As String = ""

    Public Property OMSI_Line As String = ""
    Public Property OMSI_Circ As String = ""
    Public Property OMSI_Dest As String = ""
    Public Property OMSI_Next As String = ""
    Public Property OMSI_Delay As String = ""

    Public Property STW_Anlage As String = ""
    Public Property STW_CurTrains As Integer
    Public Property STW_TotalTrains As Integer
    Public Property STW_CurDelay As Integer

    Public Property Spotify_Title As String = ""
    Public Property Spotify_Artist As String = ""
    Public Property Spotify_Album As String = ""
    Public Property Spotify_CoverURL As String = ""
    Public Property Spotify_PlayPosition As Integer
    Public Property Spotify_TitleURI As String = ""

    ''' <summary>
    ''' Each value is turned into a JToken by the ConvoyInfoPart constructor. Five task fields and
    ''' SCS_NearBy are left out through ProtectedValues, while Task_StartCompany and
    ''' Task_DestCompany are still included.
    ''' </summary>
    Public Function GetFullUpdate() As List(Of ConvoyInfoPart)
        Return (From x As System.Reflection.PropertyInfo In Properties.Values.ToList
                Where Not ConvoyInfoPart.ProtectedValues.Contains(x.Name)
                Select New ConvoyInfoPart(x.Name, x.GetValue(Me))).ToList
    End Function

    ''' <summary>
    ''' Returns False and changes nothing when the key names no writable property. Otherwise
    ''' ToObject converts the token, so a part ("SCS_Velocity", 80) stores the Double 80.0.
    ''' ProtectedValues is not consulted here, so those fields can still be set through Update.
    ''' </summary>
    Public Function Update(part As ConvoyInfoPart) As Boolean
        If part.IsValid Then
            part.Prop.SetValue(Me, part.Value.ToObject(part.Prop.PropertyType))
            Return True
        Else
            Return False
        End If
    End Function
End Class

''' <summary>
''' One named property change, serialized as Key plus a JSON Value.
''' </summary>
Public Class ConvoyInfoPart
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The key is validated before the value is stored, so an unknown name throws
    ''' ArgumentOutOfRangeException and no token is created.
    ''' </summary>
    Public Sub New(key As String, value As Object)
        _Key = key
        If Not IsValid() Then Throw New ArgumentOutOfRangeException("key")
        _Value = Newtonsoft.Json.Linq.JToken.FromObject(value)
    End Sub

    ''' <summary>
    ''' Property names omitted from GetFullUpdate.
    ''' </summary>
    Public Shared ReadOnly ProtectedValues As New List(Of String) From {"Task_Dest", "Task_Freight", "Task_Map", "Task_Start", "Task_Weight", "SCS_NearBy"}

    Public ReadOnly Property Key As String
    Public Property Value As Newtonsoft.Json.Linq.JToken

    ''' <summary>
    ''' Excluded from JSON because it is looked up again from Key on every read.
    ''' </summary>
    <Newtonsoft.Json.JsonIgnore()>
    Public ReadOnly Property Prop As System.Reflection.PropertyInfo
        Get
            Dim TMPProp As System.Reflection.PropertyInfo = Nothing

            ' An unmatched key leaves TMPProp as Nothing, which is what makes IsValid return
            ' False.
            ConvoyInfo.Properties.TryGetValue(Key, TMPProp)
            Return TMPProp
        End Get
    End Property

    Public Function IsValid() As Boolean
        Return Prop IsNot Nothing
    End Function

    Public Overrides Function ToString() As String
        Return Key & ":" & Value.ToString
    End Function
End Class
End Namespace
