' Represents a user placed on the map by X and Z coordinates, with optional spedition membership.
' One of three internal constructors fixes identity and position. RefreshOwnPosition must then be
' called with the viewer's own placement before Distance shows anything but its initial
' placeholder. Dist computes the planar distance, and RefreshOwnPosition turns it into a display
' string in metres or kilometres.
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.Telemetry.ETS

Namespace Objects.Users
''' <summary>
''' Beinhaltet Information über einen User mit einer Location auf der Karte
''' </summary>
Public Class UserWithMapLocation

    ''' <summary>
    ''' Shown until RefreshOwnPosition runs for the first time.
    ''' </summary>
    Private v_Distance As String = "n.N."
    Public ReadOnly Property UserName As String
    Public ReadOnly Property ID As Integer
    Public ReadOnly Property SpedName As String
    Public ReadOnly Property SpedShortName As String
    Public ReadOnly Property InSped As Boolean
    Public ReadOnly Property LocationX As Double
    Public ReadOnly Property LocationZ As Double
    Public ReadOnly Property Distance As String
        Get
            Return v_Distance
        End Get
    End Property
    Public Sub RefreshOwnPosition(t As Placement)
        Dim distpre As Double = Me.Dist(t)
        ' Above 1000 m the value switches to kilometres with one decimal, so 2345 m becomes "2.3
        ' km". Up to 1000 m it is rounded to whole metres, so 987.6 becomes "988 m". CStr uses the
        ' current culture, so the decimal separator may vary.
        If distpre > 1000 Then
            v_Distance = CStr(Math.Round(UnitsNet.Length.FromMeters(distpre).Kilometers, 1)) & " km"
        Else
            v_Distance = CStr(Math.Round(distpre, 0)) & " m"
        End If
    End Sub

    Public Function Dist(t As Placement) As Double
        ' Euclidean distance in the X–Z plane; the placement's height is not used. Example: own
        ' position (0,0) and user position (300,400) give sqrt(90000 + 160000) = 500.
        Return Math.Sqrt((Math.Abs(t.x - LocationX) ^ 2) + Math.Abs(t.z - LocationZ) ^ 2)
    End Function

    Public ReadOnly Property FormatName As String
        Get
            ' Users outside a spedition show the bare name; otherwise the short name is prefixed
            ' in brackets, as in "[XY] name".
            If Me.InSped = False Then Return UserName
            Return "[" & SpedShortName & "] " & UserName
        End Get
    End Property

    Friend Sub New(ID As Integer, UserName As String, LocationX As Double, LocationZ As Double)
        Me.InSped = False
        Me.UserName = UserName
        Me.ID = ID
        Me.LocationX = LocationX
        Me.LocationZ = LocationZ
    End Sub

    Friend Sub New(ID As Integer, userName As String, SpedShortName As String, SpedName As String, LocationX As Double, LocationZ As Double)
        Me.InSped = True
        Me.UserName = userName
        Me.SpedShortName = SpedShortName
        Me.SpedName = SpedName
        Me.ID = ID
        Me.LocationX = LocationX
        Me.LocationZ = LocationZ
    End Sub

    Friend Sub New(user As User, LocationX As Double, LocationZ As Double)
        Me.InSped = user.InSped
        Me.UserName = user.UserName
        Me.ID = user.ID
        ' A user flagged InSped but without a Spedition object gets empty names, so FormatName
        ' would produce "[] name".
        Me.SpedName = If(user.Spedition Is Nothing, "", user.Spedition.Name)
        Me.SpedShortName = If(user.Spedition Is Nothing, "", user.Spedition.ShortName)
        Me.LocationX = LocationX
        Me.LocationZ = LocationZ
    End Sub

    Public Sub New()

    End Sub
End Class
End Namespace
