' Connects to the dispatch server as an API client and turns the messages it pushes into typed
' events. The inherited client holds the connection, its state and the request plumbing. This
' class supplies the login step in Internallogin and the push dispatch in HandleServerInfo, both
' overrides of the base. Each push names its kind with an order string that starts with a
' backslash and carries positional JSON arguments, which are deserialized into the matching object
' types before the event is raised. A few request wrappers fetch the caller's identity, convoy
' info and active tasks.
Imports LoginKeyAnswer = ELROREX.CyroVan.API.Enums.LoginKeyAnswer

Namespace ServerCommunication
Public Class APIConnection
    Inherits Helper.AbstractClient

    ''' <summary>
    ''' When svr and port are omitted, the dispatch host and port 45349 are used; all four values
    ''' are handed straight to the base constructor.
    ''' </summary>
    Public Sub New(clientkey As String, OTPHandler As Func(Of Task(Of String)), Optional svr As String = "client.dispatch.example", Optional port As Integer = 45349)
        MyBase.New(svr, port, clientkey, OTPHandler)
    End Sub

    ''' <summary>
    ''' Raised from the \newDeduct and \ownTourDeduct pushes; OwnTourDeducted gets the user from
    ''' argument 0 and the task from argument 1.
    ''' </summary>
    Public Event NewDeduct(task As Objects.Speditions.Task)
    Public Event NewChatMessage(chat As Objects.ChatSystem.Chat, msg As Objects.ChatSystem.ChatMessage)
    Public Event OwnTourDeducted(usr As Objects.Users.User, task As Objects.Speditions.Task)

    ''' <summary>
    ''' Matches the push order exactly, including the leading backslash; an order with no Case here
    ''' is ignored without an error. Arguments are read by position, so a push with fewer arguments
    ''' than its case expects throws when that index is read.
    ''' </summary>
    Protected Overrides Sub HandleServerInfo(info As Helper.ServerAnswer)
        Select Case info.Order
            Case "\newDeduct"
                ' Each event's generated backing field is passed with a lambda that raises it, so
                ' the JSON is only parsed inside the lambda, when the helper runs it.
                Helpers.Funktionen.CallEvent(NewDeductEvent, Sub() RaiseEvent NewDeduct(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Task)(info.Arguments(0), Nothing)))
            Case "\newPM"
                Helpers.Funktionen.CallEvent(NewChatMessageEvent, Sub() RaiseEvent NewChatMessage(Helpers.JSONManagement.FromJSON(Of Objects.ChatSystem.Chat)(info.Arguments(0), Nothing), Helpers.JSONManagement.FromJSON(Of Objects.ChatSystem.ChatMessage)(info.Arguments(1), Nothing)))
            Case "\ownTourDeduct"
                Helpers.Funktionen.CallEvent(OwnTourDeductedEvent, Sub() RaiseEvent OwnTourDeducted(Helpers.JSONManagement.FromJSON(Of Objects.Users.User)(info.Arguments(0), Nothing), Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Task)(info.Arguments(1), Nothing)))
            Case "\ferryUsed"
                ' The arguments are plain values, not JSON: four are taken with ToString and
                ' argument 2 with CInt, which rounds half to even, so 2.5 becomes 2, and throws if
                ' the value can't convert.
                Helpers.Funktionen.CallEvent(FerryUsedEvent, Sub() RaiseEvent FerryUsed(info.Arguments(0).ToString, info.Arguments(1).ToString, CInt(info.Arguments(2)), info.Arguments(3).ToString, info.Arguments(4).ToString))
            Case "\ownTaskChanged"
                ' Any exception while parsing or raising falls back to raising the event with
                ' Nothing, so subscribers see the same signal they get from \ownTaskRemoved.
                Try
                    Helpers.Funktionen.CallEvent(OwnActTaskChangedEvent, Sub() RaiseEvent OwnActTaskChanged(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Task)(info.Arguments(0), Nothing)))
                Catch
                    Helpers.Funktionen.CallEvent(OwnActTaskChangedEvent, Sub() RaiseEvent OwnActTaskChanged(Nothing))
                End Try
            Case "\ownTaskRemoved"
                ' There is no separate removal event; Nothing on OwnActTaskChanged means the own
                ' task is gone.
                Helpers.Funktionen.CallEvent(OwnActTaskChangedEvent, Sub() RaiseEvent OwnActTaskChanged(Nothing))
            Case "\ownConvoyInfoChanged"
                Helpers.Funktionen.CallEvent(OwnConvoyInfoChangedEvent, Sub() RaiseEvent OwnConvoyInfoChanged(Helpers.JSONManagement.FromJSON(Of Objects.Live.ConvoyInfo)(info.Arguments(0), Nothing)))
            Case "\ownConvoyInfoUpdated"
                ' Unlike \ownConvoyInfoChanged, which sends a whole ConvoyInfo, this push sends a
                ' list of ConvoyInfoPart changes.
                Helpers.Funktionen.CallEvent(OwnConvoyInfoUpdatedEvent, Sub() RaiseEvent OwnConvoyInfoUpdated(Helpers.JSONManagement.FromJSON(Of List(Of Objects.Live.ConvoyInfoPart))(info.Arguments(0), Nothing)))
            Case "\userLeftSpedition"
                Helpers.Funktionen.CallEvent(UserLeftSpeditionEvent, Sub() RaiseEvent UserLeftSpedition(Helpers.JSONManagement.FromJSON(Of Objects.Users.User)(info.Arguments(0), Nothing)))
            Case "\userJoinedSpedition"
                Helpers.Funktionen.CallEvent(UserJoinedSpeditionEvent, Sub() RaiseEvent UserJoinedSpedition(Helpers.JSONManagement.FromJSON(Of Objects.Users.User)(info.Arguments(0), Nothing)))
            Case "\userChangedVacation"
                Helpers.Funktionen.CallEvent(VacationChangedEvent, Sub() RaiseEvent VacationChanged(Helpers.JSONManagement.FromJSON(Of Objects.Users.User)(info.Arguments(0), Nothing), Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Vacation)(info.Arguments(1), Nothing)))
            Case "\userChangedRank"
                ' The arguments run user, old rank, new rank, matching the parameter order of
                ' UserChangedRank.
                Helpers.Funktionen.CallEvent(UserChangedRankEvent, Sub() RaiseEvent UserChangedRank(Helpers.JSONManagement.FromJSON(Of Objects.Users.User)(info.Arguments(0), Nothing), Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Rank)(info.Arguments(1), Nothing), Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Rank)(info.Arguments(2), Nothing)))
            Case "\truckRemoved"
                Helpers.Funktionen.CallEvent(TruckRemovedEvent, Sub() RaiseEvent TruckRemoved(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Truck)(info.Arguments(0), Nothing)))
            Case "\truckChanged"
                Helpers.Funktionen.CallEvent(TruckChangedEvent, Sub() RaiseEvent TruckChanged(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Truck)(info.Arguments(0), Nothing)))
            Case "\truckAdded"
                Helpers.Funktionen.CallEvent(TruckAddedEvent, Sub() RaiseEvent TruckAdded(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Truck)(info.Arguments(0), Nothing)))
            Case "\taskChanged"
                Helpers.Funktionen.CallEvent(TaskChangedEvent, Sub() RaiseEvent TaskChanged(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Task)(info.Arguments(0), Nothing)))
            Case "\rankRemoved"
                Helpers.Funktionen.CallEvent(RankRemovedEvent, Sub() RaiseEvent RankRemoved(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Rank)(info.Arguments(0), Nothing)))
            Case "\rankChanged"
                Helpers.Funktionen.CallEvent(RankChangedEvent, Sub() RaiseEvent RankChanged(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Rank)(info.Arguments(0), Nothing)))
            Case "\rankAdded"
                Helpers.Funktionen.CallEvent(RankAddedEvent, Sub() RaiseEvent RankAdded(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.Rank)(info.Arguments(0), Nothing)))
            Case "\branchDeleted"
                Helpers.Funktionen.CallEvent(BranchDeletedEvent, Sub() RaiseEvent BranchDeleted(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.OwnedBranch)(info.Arguments(0), Nothing)))
            Case "\branchChanged"
                Helpers.Funktionen.CallEvent(BranchChangedEvent, Sub() RaiseEvent BranchChanged(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.OwnedBranch)(info.Arguments(0), Nothing)))
            Case "\branchAdded"
                Helpers.Funktionen.CallEvent(BranchAddedEvent, Sub() RaiseEvent BranchAdded(Helpers.JSONManagement.FromJSON(Of Objects.Speditions.OwnedBranch)(info.Arguments(0), Nothing)))
        End Select
    End Sub
    Public Event FerryUsed(ByVal from As String, too As String, value As Integer, currency As String, company As String)
    Public Event TaskChanged(task As Objects.Speditions.Task)

    ''' <summary>
    ''' The guards run in order. A Nothing or empty key gives WrongKey even when the connection is
    ''' already authorized, because VB string equality treats Nothing as "". An authorized
    ''' connection returns Successful without sending anything, and any state other than Connected
    ''' gives NoConnection.
    ''' </summary>
    Protected Overrides Async Function Internallogin() As Task(Of LoginKeyAnswer)
        If ClientKey = "" Then Return Enums.LoginKeyAnswer.WrongKey
        If State = Enums.ConnectionState.Authorized Then Return Enums.LoginKeyAnswer.Successful
        If State <> Enums.ConnectionState.Connected Then Return Enums.LoginKeyAnswer.NoConnection

        'Eigentlicher Login
        'Sende APIVersion und Key
        Dim login = Await DoRequest(Enums.OrderEnum.APILogin, True, ClientKey, Helpers.Funktionen.GetAPIVersion()).ConfigureAwait(False)

        ' The server's reply order is read both on Done and on ErrorOccured, so a /noSuchKey reply
        ' sent as an error still maps to WrongKey; any other order maps to ErrorOccurred.
        If login.State = Enums.ServerCommunicationState.Done Or login.State = Enums.ServerCommunicationState.ErrorOccured Then
            Select Case login.SA.Order
                Case "/loginOK"
                    Return Enums.LoginKeyAnswer.Successful
                Case "/noSuchKey"
                    Return Enums.LoginKeyAnswer.WrongKey
                Case Else
                    Return Enums.LoginKeyAnswer.ErrorOccurred
            End Select
        End If
        ' Reached for every other request state, so only a /loginOK reply counts as a successful
        ' login.
        Return Enums.LoginKeyAnswer.ErrorOccurred
    End Function

    ''' <summary>
    ''' These wrappers only pick the order and the result type for DoRequestAnswer.
    ''' ConfigureAwait(False) lets the continuation run without returning to the caller's
    ''' synchronization context.
    ''' </summary>
    Public Async Function GetWhoAmI() As Task(Of Answers.Answer(Of Objects.Live.WhoAmI))
        Return Await DoRequestAnswer(Of Objects.Live.WhoAmI)(Enums.OrderEnum.WhoAmI).ConfigureAwait(False)
    End Function

    Public Async Function GetFullConvInfo() As Task(Of Answers.Answer(Of Objects.Live.ConvoyInfo))
        Return Await DoRequestAnswer(Of Objects.Live.ConvoyInfo)(Enums.OrderEnum.GetOwnConvInfo).ConfigureAwait(False)
    End Function

    Public Async Function GetActiveUserTasks() As Task(Of Answers.Answer(Of Objects.Live.ActiveUserTasks))
        ' Unlike the two wrappers above, this one passes True as a second argument to
        ' DoRequestAnswer.
        Return Await DoRequestAnswer(Of Objects.Live.ActiveUserTasks)(Enums.OrderEnum.TaskGetActive, True).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' OwnConvoyInfoChanged carries the full state and OwnConvoyInfoUpdated only the changed parts,
    ''' so a subscriber keeping a copy must merge the updates into the last full state.
    ''' </summary>
    Public Event OwnConvoyInfoChanged(changed As Objects.Live.ConvoyInfo)
    Public Event OwnConvoyInfoUpdated(changed As List(Of Objects.Live.ConvoyInfoPart))

#Region "Speditions"

    Public Event UserJoinedSpedition(user As Objects.Users.User)
    Public Event UserLeftSpedition(user As Objects.Users.User)

    ''' <summary>
    ''' oldrank and newrank come from the second and third push arguments.
    ''' </summary>
    Public Event UserChangedRank(user As Objects.Users.User, oldrank As Objects.Speditions.Rank, newrank As Objects.Speditions.Rank)

    Public Event RankChanged(rank As Objects.Speditions.Rank)
    Public Event RankAdded(rank As Objects.Speditions.Rank)
    Public Event RankRemoved(rank As Objects.Speditions.Rank)
    Public Event VacationChanged(user As Objects.Users.User, vac As Objects.Speditions.Vacation)

    Public Event BranchAdded(branch As Objects.Speditions.OwnedBranch)
    Public Event BranchChanged(branch As Objects.Speditions.OwnedBranch)
    Public Event BranchDeleted(branch As Objects.Speditions.OwnedBranch)

#End Region

    Public Event TruckAdded(truck As Objects.Speditions.Truck)
    Public Event TruckChanged(truck As Objects.Speditions.Truck)
    Public Event TruckRemoved(truck As Objects.Speditions.Truck)

    ''' <summary>
    ''' The task is Nothing when the own task was removed or when the \ownTaskChanged payload could
    ''' not be handled.
    ''' </summary>
    Public Event OwnActTaskChanged(task As Objects.Speditions.Task)
End Class
End Namespace
