' Adds freight-related admin requests and the real-economy toggle to UserConnection. The arguments
' are passed as separate ParamArray values and objects go as their IDs, so each order's argument
' list is the parameters in the order written. Enabling and disabling a freight are separate
' orders, not one flag.
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Kontor
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Users
Imports NLog
Imports System.Net.Mail
Imports System.Security.Cryptography

Namespace ServerCommunication

    Partial Public Class UserConnection
        Inherits Helper.AbstractClient

#Region "Kontor"
        Public Async Function Admin_KontorCreateTask(Game As GameEnum, weight As Integer, start As CompanyCity, dest As CompanyCity, freight As Objects.Kontor.Freight, expiration As Date, user As User, comment As String) As task(Of Answer(Of JobOffer))
            ' Eight arguments: game, weight, the start, destination and freight IDs, expiration,
            ' user ID and comment.
            Return Await DoRequestAnswer(Of JobOffer)(OrderEnum.AdminKontorCreateTask, Game, weight, start.ID, dest.ID, freight.ID, expiration, user.ID, comment).ConfigureAwait(False)
        End Function

        Public Async Function Admin_KontorGetFreights() As task(Of ListAnswer(Of Objects.Kontor.Freight))
            Return Await DoRequestListAnswer(Of Objects.Kontor.Freight)(OrderEnum.AdminKontorFreightGet).ConfigureAwait(False)
        End Function
        Public Async Function Admin_KontorAddFreight(Name As String, PrizeCoefficient As Double) As Task(Of GenericAnswer)
            ' A new freight is sent as a name and a price coefficient, not as an object.
            Return Await DoRequestGeneric(OrderEnum.AdminKontorFreightAdd, Name, PrizeCoefficient).ConfigureAwait(False)
        End Function
        Public Async Function Admin_KontorEnableFreight(freight As Objects.Kontor.Freight) As task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.AdminKontorFreightEnable, freight.ID).ConfigureAwait(False)
        End Function
#Region "RealEco"
        Public Async Function SetActTaskRealEco(NewRealEcoState As Boolean) As Task(Of Answer(Of String))
            ' Sends only the new flag; the answer is read as a string.
            Return Await DoRequestAnswer(Of String)(OrderEnum.SetTaskRealEco, NewRealEcoState).ConfigureAwait(False)
        End Function
#End Region

        Public Async Function Admin_KontorDisableFreight(freight As Objects.Kontor.Freight) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.AdminKontorFreightDisable, freight.ID).ConfigureAwait(False)
        End Function

        Public Async Function Admin_KontorFreightAddSource(freight As Objects.Kontor.Freight, category As CompanyCategory) As Task(Of GenericAnswer)
            ' Links the freight to a company category by both IDs.
            Return Await DoRequestGeneric(OrderEnum.AdminKontorFreightAddSourceCategory, freight.ID, category.ID).ConfigureAwait(False)
        End Function
#End Region

    End Class
End Namespace
