' Lists, buys, sells and reassigns company trucks and reads truck types and countries, each
' through one server order with positional arguments. Entity arguments are reduced to their IDs.
' An optional user is handled either by dropping the argument or by sending 0.
Imports System.Net.Security
Imports System.Runtime.CompilerServices
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports Google.Protobuf
Imports NLog

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits AbstractClient

    Public Async Function GetSpedTrucks(Optional includePartnerships As Boolean = False) As Task(Of ListAnswer(Of Objects.Speditions.Truck))
        Return Await DoRequestListAnswer(Of Objects.Speditions.Truck)(Enums.OrderEnum.TruckGetSpeds, includePartnerships).ConfigureAwait(False)
    End Function

    Public Async Function GetUserTrucks() As Task(Of ListAnswer(Of Objects.Speditions.Truck))
        Return Await DoRequestListAnswer(Of Objects.Speditions.Truck)(Enums.OrderEnum.TruckGetUsers).ConfigureAwait(False)
    End Function

    Public Async Function SellTruck(t As Objects.Speditions.Truck) As Task(Of GenericAnswer)
        ' Only the truck's ID is sent, so t must not be Nothing.
        Return Await DoRequestGeneric(Enums.OrderEnum.SellTruck, t.ID).ConfigureAwait(False)
    End Function

    Public Async Function BuyTruck(tt As Objects.Speditions.TruckType, branch As Objects.Speditions.OwnedBranch, licenseplate As String, Optional user As Objects.Users.UserLiteInfo = Nothing) As Task(Of Answer(Of String))
        ' Without a user the order carries three arguments; with one, the user's ID is appended as
        ' a fourth rather than sent as a placeholder.
        If user Is Nothing Then
            Return Await DoRequestAnswer(Of String)(Enums.OrderEnum.TruckBuy, tt.ID, branch.ID, licenseplate).ConfigureAwait(False)
        Else
            Return Await DoRequestAnswer(Of String)(Enums.OrderEnum.TruckBuy, tt.ID, branch.ID, licenseplate, user.ID).ConfigureAwait(False)
        End If
    End Function

    Public Async Function GetTruckTypes() As Task(Of ListAnswer(Of Objects.Speditions.TruckType))
        Return Await DoRequestListAnswer(Of Objects.Speditions.TruckType)(Enums.OrderEnum.TruckGetTypes).ConfigureAwait(False)
    End Function

    Public Async Function GetCountrys() As Task(Of ListAnswer(Of Objects.Maps.Country))
        Return Await DoRequestListAnswer(Of Objects.Maps.Country)(Enums.OrderEnum.GetCountrys).ConfigureAwait(False)
    End Function

    Public Async Function ChangeTruckOwner(truck As Objects.Speditions.Truck, user As Objects.Users.UserLiteInfo) As Task(Of GenericAnswer)
        ' A Nothing user is sent as ID 0 instead of being left out, so the argument count stays at
        ' two.
        Return Await DoRequestGeneric(Enums.OrderEnum.ChangeTruckOwner, truck.ID, If(user Is Nothing, 0, user.ID)).ConfigureAwait(False)
    End Function


End Class
End Namespace
