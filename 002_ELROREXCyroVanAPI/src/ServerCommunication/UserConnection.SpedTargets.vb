' Issues requests for dispatch targets, ferry use and company trucks by forwarding IDs and values
' to the server through the shared request helpers. Each call awaits the reply without resuming on
' the caller's context. Objects are reduced to their IDs before sending, except the ferry event,
' which is sent whole, and the screenshot, which is turned into JPEG bytes.
Imports System.Drawing
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Objects.Telemetry
Imports ELROREX.CyroVan.API.Objects.Telemetry.ETS
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.Objects.Maps
Imports ELROREX.CyroVan.API.Objects.Users
Imports NLog

Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits Helper.AbstractClient

        ''' <summary>
        ''' Erstellt ein Speditionsziel-Anpassungsgesuch
        ''' </summary>
        ''' <param name="sT">Zu anpassendes Ziel</param>
        ''' <param name="moneyamount">Neuer Lohn</param>
        ''' <param name="startdate">Neues Startdatum</param>
        ''' <param name="donedate">Neues Fertigstellungsdatum</param>
        Public Async Function SpedTargetsMod(sT As SpedTarget, moneyamount As Integer, startdate As Date, donedate As Date, bonus As Integer, comment As String, kontorhandling As SpedTargetKontorHandling, omsihandling As SpedTargetOMSIHandling) As Task(Of GenericAnswer)
            ' Arguments go out in the server's order, not the parameter order: the done date comes
            ' before the bonus and the start date after it, so reordering this array changes what
            ' the server receives.
            Return Await DoRequestGeneric(OrderEnum.SpedTargetsMod,
                                          {sT.ID, moneyamount, donedate, bonus, startdate, comment, kontorhandling, omsihandling}).ConfigureAwait(False)
        End Function

        Public Async Function UseFerry(e As PlayerUseFerryEvent) As Task(Of UseFerryAnswer)
            ' Uses the raw request call and builds the UseFerryAnswer from its result, instead of
            ' using one of the typed helpers.
            Return New UseFerryAnswer(Await DoRequest(OrderEnum.UseFerry, True, {e}).ConfigureAwait(False))
        End Function

        ''' <summary>
        ''' Setzt ein Speditionsziel auf ignoriert
        ''' </summary>
        ''' <param name="sT">Zu ignorierendes speditionsziel</param>
        ''' <param name="u">Zu ignorierender User</param>
        Public Async Function SpedTargetsIgnoreUser(sT As SpedTarget, u As User) As Task(Of GenericAnswer)
            ' Both IDs are read directly, so Nothing for either argument throws before any request
            ' is sent.
            Return Await DoRequestGeneric(OrderEnum.SpedTargetsIgnoreUser,
                                          {sT.ID, u.ID}).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Setzt ein Speditionsziel auf nicht mehr ignoriert
        ''' </summary>
        ''' <param name="sT">Zu beachtendes speditionsziel</param>
        ''' <param name="u">Zu beachtender User</param>
        Public Async Function SpedTargetsReaddUser(sT As SpedTarget, u As User) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.SpedTargetsReaddUser,
                                          {sT.ID, u.ID}).ConfigureAwait(False)
        End Function

        Public Async Function ChangeTruckImage(truck As Speditions.Truck, screenshot As Image) As Task(Of GenericAnswer)
            ' The image is encoded as JPEG bytes before sending, so the server receives bytes, not
            ' an Image object.
            Return Await DoRequestGeneric(OrderEnum.TruckChgImage, {truck.ID, screenshot.ImageToBytes(Drawing.Imaging.ImageFormat.Jpeg)}).ConfigureAwait(False)
        End Function

        Public Async Function ResetTruckImage(truck As Speditions.Truck) As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.TruckResetImage, {truck.ID}).ConfigureAwait(False)
        End Function

        Public Async Function TruckTransfer(truck As Speditions.Truck, city As City) As Task(Of Answer(Of String))
            ' The answer carries a string result rather than only a success state.
            Return Await DoRequestAnswer(Of String)(OrderEnum.TruckTransfer, {truck.ID, city.ID}).ConfigureAwait(False)
        End Function

    End Class
End Namespace
