' Implements key login for UserConnection and adds drive-data, convoy and player-list requests.
' Internallogin decides locally where it can: an empty key, an already authorized state or a
' missing connection return at once. Otherwise it sends a KeyLogin request and maps the reply
' order and its first argument onto a LoginKeyAnswer.
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.Objects.Live

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient

    ''' <inheritdoc />
    Protected Overrides Async Function Internallogin() As Task(Of LoginKeyAnswer)

        ' In VB a Nothing string compares equal to "", so an unset key also yields WrongKey,
        ' before the connection state is checked.
        If ClientKey = "" Then
            Return Enums.LoginKeyAnswer.WrongKey
        End If

        ' Authorized is tested before Connected, so a login on an already authorized connection
        ' succeeds without a request.
        If State = Enums.ConnectionState.Authorized Then Return Enums.LoginKeyAnswer.Successful
        If State <> Enums.ConnectionState.Connected Then Return Enums.LoginKeyAnswer.NoConnection

        Dim sv = Await DoRequest(OrderEnum.KeyLogin, True, ClientKey, Helpers.ComputerInfo.Get_HWID(),
            Helpers.Funktionen.GetAPIVersion(),
            Helpers.Funktionen.GetWindowsClientVersion(),
            Me.StartType) _
            .ConfigureAwait(False)
        ' Both Done and ErrorOccured replies are inspected for an auth order. Any other state
        ' gives ErrorOccurred.
        If sv.State = ServerCommunicationState.Done Or
           sv.State = ServerCommunicationState.ErrorOccured Then

            If sv.SA.Order = "/authok" Then
                Return Enums.LoginKeyAnswer.Successful
            ElseIf sv.SA.Order = "/authfail" Then
                ' Relies on /authfail carrying at least one argument. Its text must match the
                ' literals exactly, including "WorngHWID", or the result falls to ErrorOccurred.
                Select Case CStr(sv.SA.Arguments(0))
                    Case "ClientKey"
                        Return Enums.LoginKeyAnswer.WrongKey
                    Case "WorngHWID"
                        Return Enums.LoginKeyAnswer.WrongHWID
                    Case Else
                        Return Enums.LoginKeyAnswer.ErrorOccurred
                End Select
            End If

            Return Enums.LoginKeyAnswer.ErrorOccurred
        Else
            Return Enums.LoginKeyAnswer.ErrorOccurred
        End If

    End Function

    Public Async Function GetTaskDriveData(task As Task) As Task(Of ListAnswer(Of TaskDriveData))
        Return Await DoRequestListAnswer(Of TaskDriveData)(OrderEnum.TaskGetDriveData, task.ID).ConfigureAwait(False)
    End Function

    Public Async Function GetConvoy() As Task(Of ConvoyAnswer)
        ' Uses the raw DoRequest and passes the whole reply to the ConvoyAnswer constructor.
        Dim r = Await DoRequest(OrderEnum.ConvoyGet, True).ConfigureAwait(False)
        Return New ConvoyAnswer(r)
    End Function
    Public Async Function RefreshConvoyInfo(info As List(Of ConvoyInfoPart)) As Task(Of GenericAnswer)
        Return Await DoRequestGenericWithoutAnswer(OrderEnum.RefreshConvoyInfo, info).ConfigureAwait(False)
    End Function
    Public Async Function GetPlayersNearMe() As Task(Of ListAnswer(Of UserWithMapLocation))
        Return Await DoRequestListAnswer(Of UserWithMapLocation)(OrderEnum.GetPlayersNearMe).ConfigureAwait(False)
    End Function

    Public Async Function GetOnlinePlayers() As Task(Of ListAnswer(Of UserWithMapLocation))
        Return Await DoRequestListAnswer(Of UserWithMapLocation)(OrderEnum.GetOnlinePlayers).ConfigureAwait(False)
    End Function


End Class
End Namespace
