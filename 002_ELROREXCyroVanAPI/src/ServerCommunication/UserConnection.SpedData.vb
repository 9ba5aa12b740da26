' Wraps server orders for branch places, company settings and application text, each sent as one
' awaited request. Every method passes an OrderEnum value and its arguments to the inherited
' DoRequestGeneric or DoRequestAnswer, then returns that answer unchanged. None of the methods
' here share state, so they can be called in any order.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.ServerCommunication.Answers


Namespace ServerCommunication

    Partial Public Class UserConnection
        Inherits ELROREX.CyroVan.API.ServerCommunication.Helper.AbstractClient

        ''' <summary>
        ''' Only branch.ID is sent, so a Nothing branch throws NullReferenceException before any
        ''' request is made.
        ''' </summary>
        Public Async Function BranchExpandTrailerParkplace(branch As OwnedBranch) As Task(Of GenericAnswer)
            ' ConfigureAwait(False) lets the continuation run without returning to the caller's
            ' synchronization context.
            Return Await DoRequestGeneric(OrderEnum.BranchExpandTrailerParkplace, branch.ID).ConfigureAwait(False)
        End Function

        Public Async Function BranchShrinkTrailerParkplace(branch As OwnedBranch) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.BranchShrinkTrailerParkplace, branch.ID).ConfigureAwait(False)
        End Function

        Public Async Function BranchExpandMaintenancePlace(branch As OwnedBranch) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.BranchExpandMaintenancePlace, branch.ID).ConfigureAwait(False)
        End Function

        Public Async Function BranchShrinkMaintenancePlace(branch As OwnedBranch) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.BranchShrinkMaintenancePlace, branch.ID).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Sends the order with no arguments and returns the typed answer that holds a
        ''' FullSpeditionInfo.
        ''' </summary>
        Public Async Function GetSpedData() As Task(Of Answer(Of FullSpeditionInfo))
            Return Await DoRequestAnswer(Of FullSpeditionInfo)(OrderEnum.GetSpedData).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' The nine values are forwarded in parameter-list order, so reordering the parameters
        ''' changes what the request carries.
        ''' </summary>
        Public Async Function SetSpedData(shortname As String, expenses As Integer, maxTruckPerUser As Integer, dmgReportFromPercent As Integer, discordwebhook As String, cooldown As Double, acceptApplicants As Boolean, maxAllowedVelocityETS As Integer, maxAllowedVelocityATS As Integer) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.SetSpedData, shortname, expenses, maxTruckPerUser, dmgReportFromPercent, discordwebhook, cooldown, acceptApplicants, maxAllowedVelocityETS, maxAllowedVelocityATS).ConfigureAwait(False)
        End Function

        Public Async Function SetApplData(applLogo As String, applText As String) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.SetApplData, applLogo, applText).ConfigureAwait(False)
        End Function

    End Class

End Namespace
