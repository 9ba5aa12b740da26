' Read and purchase wrappers for announcements and the Kontor. They fetch trailers, offers,
' offered or own job parts and accepted jobs filtered by game, and they buy a trailer. Each sends
' its OrderEnum with the filter values as given and returns the server's list or generic answer.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Kontor
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
	Partial Public Class UserConnection
		Inherits AbstractClient

#Region "Announcement"

		Public Async Function AnnouncementGetViewerList(announcement As Objects.Live.Announcement) As Task(Of ListAnswer(Of Objects.Users.User))
			' Only announcement.ID is sent, so a Nothing announcement throws
			' NullReferenceException before the request.
			Return Await DoRequestListAnswer(Of Objects.Users.User)(OrderEnum.AnnouncementGetViewerList, announcement.ID).ConfigureAwait(False)
		End Function

#End Region

#Region "Kontor"

		''' <summary>
		''' Lists the Trailer of the current User
		''' </summary>
		''' <param name="game">the game to filter. <see cref="GameEnum.NotSet"/> means no filter</param>
		''' <param name="includePartnerships">if owned by any branch of your company should be included</param>
		Public Async Function KontorGetOwnedTrailer(Optional game As GameEnum = GameEnum.NotSet, Optional includePartnerships As Boolean = True) As Task(Of ListAnswer(Of Trailer))
			' Both optional values are always sent, so the defaults NotSet and True reach the
			' server explicitly.
			Return Await DoRequestListAnswer(Of Trailer)(OrderEnum.KontorGetTrailer, game, includePartnerships).ConfigureAwait(False)
		End Function

		Public Async Function KontorGetOffers(game As GameEnum) As Task(Of ListAnswer(Of JobOffer))
			' The game is passed as the enum value, and unlike KontorGetOwnedTrailer there is no
			' default.
			Return Await DoRequestListAnswer(Of JobOffer)(OrderEnum.KontorGetOffers, game).ConfigureAwait(False)
		End Function

		Public Async Function KontorGetOfferedParts(game As GameEnum) As Task(Of ListAnswer(Of JobPart))
			Return Await DoRequestListAnswer(Of JobPart)(OrderEnum.KontorGetOfferedParts, game).ConfigureAwait(False)
		End Function

		Public Async Function KontorGetMyParts(game As GameEnum, includeFinished As Boolean) As Task(Of ListAnswer(Of JobPart))
			' The client does no filtering itself; includeFinished is simply forwarded.
			Return Await DoRequestListAnswer(Of JobPart)(OrderEnum.KontorGetMyParts, game, includeFinished).ConfigureAwait(False)
		End Function

		Public Async Function KontorGetAcceptedOffers(game As GameEnum, showFinished As Boolean) As Task(Of ListAnswer(Of Job))
			Return Await DoRequestListAnswer(Of Job)(OrderEnum.KontorGetAcceptedOffers, game, showFinished).ConfigureAwait(False)
		End Function

		Public Async Function KontorBuyTrailer(licensePlate As String, place As Speditions.OwnedBranch, type As KontorTrailerType) As Task(Of GenericAnswer)
			' A Nothing branch is sent as ID 0 instead of failing, so place may be omitted.
			' licensePlate and type go through unchanged.
			Return Await DoRequestGeneric(OrderEnum.KontorBuyTrailer, licensePlate, If(place Is Nothing, 0, place.ID), type).ConfigureAwait(False)
		End Function

#End Region

	End Class
End Namespace
