Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Kontor
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.Enums

Namespace ServerCommunication.Answers
    ''' <summary>
    ''' Answer to GetActiveTaskInfo
    ''' </summary>
    Public Class ActTaskAnswer
        Inherits GenericAnswer
        ''' <summary>
        ''' Will return false if the answer has no active task
        ''' </summary>
        Public ReadOnly Property IsTaskActive As Boolean

        Public ReadOnly Property IsTaskPaused As Boolean
        ''' <summary>
        ''' The ID of the task, if there is one
        ''' </summary>
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property VisibleID As String
            Get
                ' A paused task also gives an empty string, because pausing leaves IsTaskActive
                ' False.
                If IsTaskActive Then
                    ' Grouping separators "." and "," become an apostrophe, so 1234567 shows as
                    ' "#1'234'567" in both en-US and de-DE.
                    Return "#" & ID.ToString("N0").Replace(".", "'").Replace(",", "'")
                Else
                    Return ""
                End If
            End Get
        End Property
        ''' <summary>
        ''' The Freight of the task, if there is one
        ''' </summary>
        Public ReadOnly Property Freight As Objects.Maps.Freight
        ''' <summary>
        ''' The Freight of the task plus something we do not know
        ''' </summary>
        Public ReadOnly Property FreightWeight As Integer
        ''' <summary>
        ''' The start city of the task, if there is one
        ''' </summary>
        Public ReadOnly Property StartCity As City
        ''' <summary>
        ''' The destination of the task, if there is one
        ''' </summary>
        Public ReadOnly Property DestCity As City
        ''' <summary>
        ''' Returns the kilometers the truck had, when starting the task. If the user has not read it, it is -1
        ''' </summary>
        Public ReadOnly Property Startkm As Integer
        ''' <summary>
        ''' The value of the active task
        ''' </summary>
        Public ReadOnly Property Value As Integer
        ''' <summary>
        ''' The currency the task is payed in
        ''' </summary>
        Public ReadOnly Property Currency As String
        ''' <summary>
        ''' The time, when the task was started
        ''' </summary>
        Public ReadOnly Property TaskStart As Date
        ''' <summary>
        ''' Returns the number of kilometers the player used the fähre
        ''' </summary>
        Public ReadOnly Property FerryKM As Integer
        ''' <summary>
        ''' Returns the amount of taskvalue, the truck can cool down
        ''' </summary>
        Public ReadOnly Property CoolDownValue As Integer
        Public ReadOnly Property KontorPart As JobPart
        Public ReadOnly Property UserSetRealEco As Boolean

        Public ReadOnly Property Shortcurency As String
            Get
                ' Only "USD" and "EUR" are shortened; any other currency code is returned
                ' unchanged.
                Return If(Currency, "").Replace("USD", "$").Replace("EUR", "€")
            End Get
        End Property
#Region "Hidden"
        Sub New(ByVal SC As ServerComm)
            MyBase.New(SC)
            'return defaults
            If (SC.SA Is Nothing) Then
                _IsTaskActive = False
                _IsTaskPaused = False
            Else
                ' The marker orders are checked before the arguments, because a paused or absent
                ' task carries no task values.
                If SC.SA.Order = "/noacttask" Then
                    _IsTaskActive = False
                    _IsTaskPaused = False
                ElseIf SC.SA.Order = "/pausedTask" Then
                    _IsTaskActive = False
                    _IsTaskPaused = True
                ElseIf (SC.SA.Arguments.Count = 0) Then
                    _IsTaskActive = False
                    _IsTaskPaused = False
                Else
                    'return values
                    _IsTaskActive = True
                    ' Arguments 0 to 10 are read by fixed position, so a task reply must carry at
                    ' least eleven of them.
                    _ID = CInt(SC.SA.Arguments(0))
                    _Freight = JSONManagement.FromJSON(Of Objects.Maps.Freight)(SC.SA.Arguments(1))
                    _FreightWeight = SC.SA.Arguments(2)
                    _Startkm = SC.SA.Arguments(3)
                    _StartCity = JSONManagement.FromJSON(Of City)(SC.SA.Arguments(4))
                    _DestCity = JSONManagement.FromJSON(Of City)(SC.SA.Arguments(5))
                    _Value = SC.SA.Arguments(6)
                    _Currency = SC.SA.Arguments(7)
                    _TaskStart = SC.SA.Arguments(8)
                    _FerryKM = SC.SA.Arguments(9)
                    _CoolDownValue = SC.SA.Arguments(10)
                    ' Arguments 11 and 12 are optional; when absent, KontorPart stays Nothing and
                    ' UserSetRealEco stays False.
                    _KontorPart = If(SC.SA.Arguments.Count > 11, JSONManagement.FromJSON(Of JobPart)(SC.SA.Arguments(11)), Nothing)
                    _UserSetRealEco = If(SC.SA.Arguments.Count > 12, SC.SA.Arguments(12), False)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Built from a state, every task value keeps its default, so IsTaskActive and IsTaskPaused
        ''' are False.
        ''' </summary>
        Sub New(ByVal state As GenericState)
            MyBase.New(state)
        End Sub
#End Region
    End Class
End Namespace
