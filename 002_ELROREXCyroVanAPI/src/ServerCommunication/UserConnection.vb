Option Strict On
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication
    ' -----------------------------------------------------------------------------
    ' Die Klasse, mit der die Anmeldung und alle vom Benuter abhängigen Informationen
    ' abgerufen werden können:
    ' -----------------------------------------------------------------------------
    Partial Public Class UserConnection : Inherits AbstractClient

        Private _NotificationDictionary As Dictionary(Of NotificationType, Integer)

        Public Event UpdateUploaded As UpdateUploadedEventHandler
        Public Event NotificationCountChanged As NotificationCountChangedEventHandler

        Public ReadOnly Property NotificationDictionary As Dictionary(Of NotificationType, Integer)
            Get
                Return _NotificationDictionary
            End Get
        End Property


        Protected Overrides Sub HandleServerInfo(ByVal info As ServerAnswer)
            Select Case info.Order
                Case "\removeinfo" : Funktionen.CallEvent(RemoveConvInfoEvent, Sub() RaiseEvent RemoveConvInfo(info.Arguments))
                Case "\userlogoff" : Funktionen.CallEvent(UserLogOutEvent, Sub() RaiseEvent UserLogOut(info.Arguments))
                Case "\userlogin" : Funktionen.CallEvent(UserLogInEvent, Sub() RaiseEvent UserLogIn(info.Arguments))
                Case "\updateConvInfo" : Funktionen.CallEvent(UpdateConvInfoEvent, Sub() RaiseEvent UpdateConvInfo(info.Arguments))
                Case "\convoyInfo" : Funktionen.CallEvent(AddConvInfoEvent, Sub() RaiseEvent AddConvInfo(info.Arguments))
                Case "\announce" : Funktionen.CallEvent(AnnounceEvent, Sub() RaiseEvent Announce(info.Arguments))
                Case "\toastannounce" : Funktionen.CallEvent(ToastAnnouncementEvent, Sub() RaiseEvent ToastAnnouncement(info.Arguments))
                Case "\convoyleave" : Funktionen.CallEvent(ConvoyLeftEvent, Sub() RaiseEvent ConvoyLeft(info.Arguments))
                Case "\convoyjoin" : Funktionen.CallEvent(ConvoyJoinedEvent, Sub() RaiseEvent ConvoyJoined(info.Arguments))
                Case "\convoyend" : Funktionen.CallEvent(ConvoyFinishedEvent, Sub() RaiseEvent ConvoyFinished())
                Case "\convoyinvite" : Funktionen.CallEvent(NewConvoyInviteEvent, Sub() RaiseEvent NewConvoyInvite(info.Arguments))
                Case "\newPM" : Funktionen.CallEvent(NewChatMessageRecievedEvent, Sub() RaiseEvent NewChatMessageRecieved(info.Arguments))
                Case "\announcement"
                    Dim myAnnounce = JSONManagement.FromJSON(Of Announcement)(info.Arguments(0).ToString(), Nothing)
                    If myAnnounce Is Nothing Then
                        Funktionen.CallEvent(AnnounceEvent, Sub() RaiseEvent Announce(info.Arguments))
                    Else
                        Funktionen.CallEvent(NewAnnouncementEvent, Sub() RaiseEvent NewAnnouncement(myAnnounce))
                    End If
                Case "\kontorready" : Funktionen.CallEvent(KontorReadyEvent, Sub() RaiseEvent KontorReady(info.Arguments))
                Case "\kontornolongerready" : Funktionen.CallEvent(KontorNoLongerReadyEvent, Sub() RaiseEvent KontorNoLongerReady(info.Arguments))
                Case "\requeststarttask" : Funktionen.CallEvent(StartTaskRequestedEvent, Sub() RaiseEvent StartTaskRequested())
                Case "\refreshdrive" : Funktionen.CallEvent(RefreshDriveEvent, Sub() RaiseEvent RefreshDrive())
                Case "\requestfinishtask" : Funktionen.CallEvent(FinishTaskRequestedEvent, Sub() RaiseEvent FinishTaskRequested())
                Case "\achievementsrecalculated" : Funktionen.CallEvent(AchievementsRecalculatedEvent, Sub() RaiseEvent AchievementsRecalculated(info.Arguments))
                Case "\updateuploaded" : Funktionen.CallEvent(UpdateUploadedEvent, Sub() RaiseEvent UpdateUploaded(info.Arguments))
                Case "\notificationcount"
                    Dim notificationTypeAnswer = JSONManagement.FromJSON(Of NotificationType)(info.Arguments(0).ToString(), Nothing)
                    Dim count = CInt(info.Arguments(1))
                    If _NotificationDictionary(notificationTypeAnswer) <> count Then
                        _NotificationDictionary(notificationTypeAnswer) = count
                        Funktionen.CallEvent(NotificationCountChangedEvent, Sub() RaiseEvent NotificationCountChanged(notificationTypeAnswer, count))
                    End If

            End Select
        End Sub


#Region "Protobuf-Requests"


        Public Async Function GetTelegramStatus() As Task(Of Answer(Of Boolean))
            Return Await DoRequestAnswer(Of Boolean)(OrderEnum.TelegramStatus).ConfigureAwait(False)
        End Function

        Public Async Function GetTelegramCode() As Task(Of Answer(Of String))
            Return Await DoRequestAnswer(Of String)(OrderEnum.TelegramGetCode).ConfigureAwait(False)
        End Function

        Public Async Function DeleteTelegram() As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.TelegramRemove).ConfigureAwait(False)
        End Function


        Public Async Function GetAlexaStatus() As Task(Of Answer(Of Boolean))
            Return Await DoRequestAnswer(Of Boolean)(OrderEnum.AlexaStatus).ConfigureAwait(False)
        End Function

#End Region

    End Class

End Namespace
