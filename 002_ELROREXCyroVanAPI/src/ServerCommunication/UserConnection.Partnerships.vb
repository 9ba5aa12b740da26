Imports System.Net.Http
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.ServerCommunication.Answers

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

    ''' <summary>
    ''' Get suggestions for spedition partnership and remembers the ID for each entry,
    ''' which will be used later for "accept", "dismiss" and "decline"
    ''' </summary>
    ''' <returns>A list of partnership entries</returns>
    Public Async Function GetSpeditionPartnershipSuggestions() As Task(Of ListAnswer(Of SpeditionPartnershipEntry))
        Return Await DoRequestListAnswer(Of SpeditionPartnershipEntry)(OrderEnum.SpeditionPartnershipGetSuggestions).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Get a list of spedition partnerships this user has
    ''' </summary>
    ''' <returns>A list of spedition partnership entries</returns>
    Public Async Function GetSpeditionPartnershipList() As Task(Of ListAnswer(Of SpeditionPartnershipEntry))
        Return Await DoRequestListAnswer(Of SpeditionPartnershipEntry)(OrderEnum.SpeditionPartnershipList).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Dismiss an existing partnership from our side (i refuse to work with your spedition)
    ''' </summary>
    ''' <param name="spe">A partnership entry</param>
    ''' <returns>OK/Error answer</returns>
    Public Async Function SpeditionPartnershipDismiss(spe As SpeditionPartnershipEntry) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.SpeditionPartnershipDismiss, spe.ID).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Decline a pending incoming partnership from the other side (i refuse to work with you)
    ''' </summary>
    ''' <param name="spe">Pending partnership entry</param>
    ''' <returns>OK/Error answer</returns>
    Public Async Function SpeditionPartnershipDecline(spe As SpeditionPartnershipEntry) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.SpeditionPartnershipDecline, spe.ID).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Accept a pending incoming partnership from the other side (i want to work with you and agree)
    ''' </summary>
    ''' <param name="spe">Pending partnership entry</param>
    ''' <returns>OK/Error answer</returns>
    Public Async Function SpeditionPartnershipAccept(spe As SpeditionPartnershipEntry) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.SpeditionPartnershipAccept, spe.ID).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Receive all speditions worldwide
    ''' </summary>
    ''' <returns>A list of speditions</returns>
    Public Async Function GetAllSpeditions() As Task(Of ListAnswer(Of Spedition))
        Return Await DoRequestListAnswer(Of Spedition)(OrderEnum.GetAllSpeditions).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Get a system-wide general statistic
    ''' </summary>
    ''' <returns>A system statistic entry, or error</returns>
    Public Async Function GetSystemStats() As Task(Of Answer(Of SystemStatistic))
        Return Await DoRequestAnswer(Of SystemStatistic)(OrderEnum.GetSystemStatistic).ConfigureAwait(False)
    End Function

End Class
End Namespace
