' Sends job-part assignment requests and task completions to the server. The KontorAssignPart
' overloads share one order and are told apart by a literal in the second argument: 0 with a
' driver ID, 1 with a value, and 2 with nothing after the date. FinishTask condenses a telemetry
' snapshot into scalar arguments plus an optional JPEG screenshot.
Imports System.Drawing
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.Objects.Kontor
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Telemetry.ETS

Namespace ServerCommunication
Partial Public Class UserConnection
    Inherits Helper.AbstractClient

#Region "Kontor"
    Public Async Function KontorAddToPart(jp As JobPart, offer As Objects.Kontor.Job, weight As Integer) As Task(Of GenericAnswer) 'Kontor auf JobPart anbieten
        ' Both checks run before any request, so missing arguments fail with ArgumentNullException
        ' instead of a NullReferenceException on .ID. The weight is passed on unchecked.
        If jp Is Nothing Then Throw New ArgumentNullException("jp")
        If offer Is Nothing Then Throw New ArgumentNullException("offer")
        Return Await DoRequestGeneric(OrderEnum.KontorAddToPart, jp.ID, offer.ID, weight).ConfigureAwait(False)
    End Function

    Public Async Function KontorDelFromPart(jp As JobPart, offer As Objects.Kontor.Job) As Task(Of GenericAnswer)
        Return Await DoRequestGeneric(OrderEnum.KontorDeleteFromPart, jp.ID, offer.ID).ConfigureAwait(False)
    End Function

    Public Async Function KontorAssignPart(jp As JobPart, expirationdate As Date, driver As UserLiteInfo) As Task(Of GenericAnswer) 'Job zuweisen
        ' The literal 0 marks this form, and the driver's ID follows the expiration date. The next
        ' overload does the same for a full User.
        Return Await DoRequestGeneric(OrderEnum.KontorAssignPart, jp.ID, 0, expirationdate, driver.ID).ConfigureAwait(False)
    End Function
    Public Async Function KontorAssignPart(jp As JobPart, expirationdate As Date, driver As User) As Task(Of GenericAnswer) 'Job zuweisen
        Return Await DoRequestGeneric(OrderEnum.KontorAssignPart, jp.ID, 0, expirationdate, driver.ID).ConfigureAwait(False)
    End Function
    '''<summary>
    '''Fahrer der Berechtigungsstufe 2 geben kann einen Job reinzwingen. Das Feature kann des Spiels wegen nicht angeboten werden.
    ''' </summary>
    ''' <param name="jp">Jobpart der reingezwungen werden soll</param>
    ''' <param name="expirationdate">Ablaufdatum des Auftrags</param>
    ''' <param name="value">Vergütung des Jobs</param>
    ''' <returns></returns>
    Public Async Function KontorAssignPart(jp As JobPart, expirationdate As Date, value As Integer) As Task(Of GenericAnswer) 'Job zuweisen
        ' The literal 1 marks this form, and the value takes the slot the driver ID uses in form
        ' 0.
        Return Await DoRequestGeneric(OrderEnum.KontorAssignPart, jp.ID, 1, expirationdate, value).ConfigureAwait(False)
    End Function
    Public Async Function FinishTask(id As Integer, telemetryData As ETSData, Optional dmgreport As String = "", Optional screenshot As Image = Nothing) As Task(Of Answer(Of String))
        ' Wear is the plain mean of five readings, e.g. 0.1+0.2+0.0+0.3+0.4 = 1.0, and 1.0 / 5 =
        ' 0.2; VB's / gives a floating result. A Nothing screenshot is sent as Nothing, otherwise
        ' it is encoded as JPEG bytes. telemetryData and its truck and job must be non-null.
        Dim ans As Answer(Of String) = Await DoRequestAnswer(Of String)(OrderEnum.TaskFinish, id, telemetryData.truck.odometer, telemetryData.job.cargo.totalDamage, dmgreport, telemetryData.truck.placement, (telemetryData.truck.wearCabin + telemetryData.truck.wearChassis + telemetryData.truck.wearEngine + telemetryData.truck.wearTransmission + telemetryData.truck.wearWheels) / 5, telemetryData.truck.fuel, If(screenshot Is Nothing, Nothing, Helpers.Funktionen.ImageToBytes(screenshot, Imaging.ImageFormat.Jpeg))).ConfigureAwait(False)
        Return ans
    End Function
    Public Async Function KontorAssignPart(jp As JobPart, expirationdate As Date) As Task(Of GenericAnswer) 'Job in Pauschale weitergeben
        ' The literal 2 marks this form, and no argument follows the date.
        Return Await DoRequestGeneric(OrderEnum.KontorAssignPart, jp.ID, 2, expirationdate).ConfigureAwait(False)
    End Function
#End Region

End Class
End Namespace
