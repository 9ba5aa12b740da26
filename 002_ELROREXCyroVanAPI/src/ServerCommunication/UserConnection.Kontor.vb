' Wraps each office action on jobs, parts and trailers as one awaitable request to the server.
' Every method builds an argument array, mostly object IDs, and passes it with its OrderEnum value
' to DoRequestGeneric or DoRequestAnswer. ConfigureAwait(False) keeps continuations off the
' caller's context.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Kontor
Imports ELROREX.CyroVan.API.ServerCommunication
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
Partial Public Class UserConnection
  Inherits AbstractClient

  ''' <summary>
  ''' Only the trailer's ID is sent, so a Nothing trailer throws NullReferenceException before any
  ''' request.
  ''' </summary>
  Public Async Function KontorSellTrailer(trailer As Trailer) As Task(Of GenericAnswer)
    Return Await DoRequestGeneric(OrderEnum.KontorSellTrailer, {trailer.ID}).ConfigureAwait(False)
  End Function

  ''' <summary>
  ''' The damage value is sent unchanged, and the yes/no reply comes back wrapped in Answer(Of
  ''' Boolean).
  ''' </summary>
  Public Async Function DmgReportNeeded(damage As Double) As Task(Of Answer(Of Boolean))
    Return Await DoRequestAnswer(Of Boolean)(OrderEnum.DmgReportNeeded, {damage}).ConfigureAwait(False)
  End Function

  Public Async Function KontorAcceptPart(part As JobPart) As Task(Of GenericAnswer)
    Return Await DoRequestGeneric(OrderEnum.KontorAcceptPart, {part.ID}).ConfigureAwait(False)
  End Function

  ''' <summary>
  ''' The array order fixes each argument's position: value, start city ID, end city ID, trailer ID.
  ''' </summary>
  Public Async Function KontorAddPart(value As Integer, start As Objects.Maps.CompanyCity, ende As Objects.Maps.CompanyCity, trailer As Trailer) As Task(Of Answer(Of JobPart))
    Return Await DoRequestAnswer(Of JobPart)(OrderEnum.KontorAddPart, {value, start.ID, ende.ID, trailer.ID}).ConfigureAwait(False)
  End Function

  ''' <summary>
  ''' The game value and comment text travel alongside the offer's ID.
  ''' </summary>
  Public Async Function KontorAcceptOffer(game As GameEnum, jo As JobOffer, comment As String) As Task(Of GenericAnswer)
    Return Await DoRequestGeneric(OrderEnum.KontorAcceptOffer, {game, jo.ID, comment}).ConfigureAwait(False)
  End Function

  Public Async Function KontorAbortOffer(jo As Job) As Task(Of GenericAnswer)
    Return Await DoRequestGeneric(OrderEnum.KontorAbortOffer, {jo.ID}).ConfigureAwait(False)
  End Function

  ''' <summary>
  ''' Takes a JobPart, unlike KontorAbortOffer's Job, and sends only its ID.
  ''' </summary>
  Public Async Function KontorAbortOwnDrive(jo As JobPart) As Task(Of GenericAnswer)
    Return Await DoRequestGeneric(OrderEnum.KontorAbortOwnDrive, {jo.ID}).ConfigureAwait(False)
  End Function

End Class
End Namespace
