' Exposes spedition, application and spedition-target operations as async calls that each forward
' one order code plus positional arguments to DoRequestGeneric or DoRequestListAnswer and return
' that answer unchanged. ConfigureAwait(False) keeps continuations off the caller's captured
' context.
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient

#Region "Spedition"
    Public Async Function NewSpedition(name As String, shortname As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(Enums.OrderEnum.ApplicationNewSpedition, name, shortname).ConfigureAwait(False)
    End Function

    Public Async Function AcceptAppl(id As Integer) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(Enums.OrderEnum.ApplicationAcceptOwn, id).ConfigureAwait(False)
    End Function

    Public Async Function GetSpedApplInfos() As Task(Of ListAnswer(Of Objects.Speditions.SpeditionWithApplInfo))
        Return Await DoRequestListAnswer(Of Objects.Speditions.SpeditionWithApplInfo)(Enums.OrderEnum.ApplicationGetSpeditions).ConfigureAwait(False)
    End Function
#End Region

#Region "Application"
    Public Async Function ApplicationUseOTP(passwd As String) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(Enums.OrderEnum.ApplicationUseOTP, passwd).ConfigureAwait(False)
    End Function

#End Region

#Region "SpedTargets"

    Public Async Function SpedTargetsGet() As Task(Of ListAnswer(Of Objects.Speditions.SpedTarget))
        Return Await DoRequestListAnswer(Of Objects.Speditions.SpedTarget)(Enums.OrderEnum.SpedTargetsGet).ConfigureAwait(False)
    End Function

    Public Async Function SpedTargetsDel(sT As Objects.Speditions.SpedTarget) As Task(Of GenericAnswer)
        ' Only the target's ID is sent, so a Nothing sT throws before any request is made.
        Return Await DoRequestGeneric(Enums.OrderEnum.SpedTargetsDel, sT.ID).ConfigureAwait(False)
    End Function

    Public Async Function SpedTargetsAdd(moneyamount As Integer, startdate As Date, donedate As Date, bonus As Integer, type As Enums.SpedTargetType,
                                         comment As String, kontorhandling As Enums.SpedTargetKontorHandling, omsihandling As Enums.SpedTargetOMSIHandling) As Task(Of GenericAnswer)
        ' Values are passed positionally as moneyamount, donedate, bonus, type, startdate,
        ' comment, kontorhandling, omsihandling, which differs from the parameter order, so
        ' reordering either list changes what is sent.
        Return Await DoRequestGeneric(Enums.OrderEnum.SpedTargetsAdd, moneyamount, donedate, bonus, type, startdate, comment, kontorhandling, omsihandling).ConfigureAwait(False)
    End Function
#End Region

End Class
End Namespace
