' Turns server push messages into typed events and offers a few async account-linking requests.
' HandleServerInfo reads each ServerAnswer's Order string and converts its Arguments by cast or
' JSON deserialization. It then raises the matching event through Funktionen.CallEvent, passing
' the event's backing delegate field. Notification counts are kept in _NotificationDictionary, so
' NotificationCountChanged fires only when a count actually changes. The request functions each
' send a single OrderEnum value to the server and return its answer.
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

        Public Event UpdateUploaded As UpdateUploadedEventHandler
        ''' <summary>
        ''' Raised only when a pushed count differs from the cached value for that notification
        ''' type.
        ''' </summary>
        Public Event NotificationCountChanged As NotificationCountChangedEventHandler


        ''' <summary>
        ''' Orders with no matching Case are silently ignored. Each handled order reads its
        ''' arguments by position, so a message with too few arguments throws an index error.
        ''' </summary>
        Protected Overrides Sub HandleServerInfo(ByVal info As ServerAnswer)
            Select Case info.Order
                ' Each RaiseEvent sits inside a lambda, so the argument conversions run only when
                ' CallEvent invokes it. The VB-generated field RemoveConvInfoEvent is the event's
                ' delegate, which CallEvent receives.
                Case "\removeinfo" : Funktionen.CallEvent(RemoveConvInfoEvent, Sub() RaiseEvent RemoveConvInfo(CInt(info.Arguments(0))))
                Case "\userlogoff" : Funktionen.CallEvent(UserLogOutEvent, Sub() RaiseEvent UserLogOut(CStr(info.Arguments(0))))
                Case "\userlogin" : Funktionen.CallEvent(UserLogInEvent, Sub() RaiseEvent UserLogIn(CStr(info.Arguments(0))))
                ' The first argument is the conversation id; the second is a JSON list of the
                ' parts to update.
                Case "\updateConvInfo" : Funktionen.CallEvent(UpdateConvInfoEvent, Sub() RaiseEvent UpdateConvInfo(CInt(info.Arguments(0)), JSONManagement.FromJSON(Of List(Of ConvoyInfoPart))(info.Arguments(1), Nothing)))
                Case "\convoyInfo" : Funktionen.CallEvent(AddConvInfoEvent, Sub() RaiseEvent AddConvInfo(JSONManagement.FromJSON(Of ConvoyInfo)(info.Arguments(0), Nothing)))
                Case "\announce" : Funktionen.CallEvent(AnnounceEvent, Sub() RaiseEvent Announce(CStr(info.Arguments(0))))
                Case "\toastannounce" : Funktionen.CallEvent(ToastAnnouncementEvent, Sub() RaiseEvent ToastAnnouncement(CStr(info.Arguments(0)), JSONManagement.FromJSON(Of ToastAnnouncementType)(info.Arguments(1), Nothing)))
                Case "\convoyleave" : Funktionen.CallEvent(ConvoyLeftEvent, Sub() RaiseEvent ConvoyLeft(CStr(info.Arguments(0))))
                Case "\convoyjoin" : Funktionen.CallEvent(ConvoyJoinedEvent, Sub() RaiseEvent ConvoyJoined(CStr(info.Arguments(0))))
                Case "\convoyend" : Funktionen.CallEvent(ConvoyFinishedEvent, Sub() RaiseEvent ConvoyFinished())
                Case "\convoyinvite" : Funktionen.CallEvent(NewConvoyInviteEvent, Sub() RaiseEvent NewConvoyInvite(CStr(info.Arguments(0)), CStr(info.Arguments(1))))
                Case "\newPM" : Funktionen.CallEvent(NewChatMessageRecievedEvent, Sub() RaiseEvent NewChatMessageRecieved(JSONManagement.FromJSON(Of Objects.ChatSystem.Chat)(info.Arguments(0), Nothing), JSONManagement.FromJSON(Of Objects.ChatSystem.ChatMessage)(info.Arguments(1), Nothing)))
                Case "\announcement"
                    ' A text that deserializes to Nothing falls back to the plain Announce event
                    ' with the raw argument, the same as "\announce". Otherwise the structured
                    ' announcement is raised.
                    Dim myAnnounce = JSONManagement.FromJSON(Of Announcement)(info.Arguments(0).ToString(), Nothing)
                    If myAnnounce Is Nothing Then
                        Funktionen.CallEvent(AnnounceEvent, Sub() RaiseEvent Announce(CStr(info.Arguments(0))))
                    Else
                        Funktionen.CallEvent(NewAnnouncementEvent, Sub() RaiseEvent NewAnnouncement(myAnnounce))
                    End If
                Case "\kontorready" : Funktionen.CallEvent(KontorReadyEvent, Sub() RaiseEvent KontorReady(JSONManagement.FromJSON(Of Objects.Kontor.JobPart)(info.Arguments(0), Nothing)))
                Case "\kontornolongerready" : Funktionen.CallEvent(KontorNoLongerReadyEvent, Sub() RaiseEvent KontorNoLongerReady(JSONManagement.FromJSON(Of Objects.Kontor.JobPart)(info.Arguments(0), Nothing)))
                Case "\requeststarttask" : Funktionen.CallEvent(StartTaskRequestedEvent, Sub() RaiseEvent StartTaskRequested())
                Case "\refreshdrive" : Funktionen.CallEvent(RefreshDriveEvent, Sub() RaiseEvent RefreshDrive())
                Case "\requestfinishtask" : Funktionen.CallEvent(FinishTaskRequestedEvent, Sub() RaiseEvent FinishTaskRequested())
                Case "\achievementsrecalculated" : Funktionen.CallEvent(AchievementsRecalculatedEvent, Sub() RaiseEvent AchievementsRecalculated(JSONManagement.FromJSON(Of Objects.Users.Achievements)(info.Arguments(0), Nothing)))
                Case "\updateuploaded" : Funktionen.CallEvent(UpdateUploadedEvent, Sub() RaiseEvent UpdateUploaded(CStr(info.Arguments(0))))
                Case "\notificationcount"
                    ' The first argument is the notification type as JSON; the second argument is
                    ' the new count.
                    Dim notificationTypeAnswer = JSONManagement.FromJSON(Of NotificationType)(info.Arguments(0).ToString(), Nothing)
                    Dim count = CInt(info.Arguments(1))
                    ' The cache is compared before storing. For example, with 3 cached, a pushed 3
                    ' does nothing, while a pushed 5 stores 5 and raises the event with 5.
                    If _NotificationDictionary(notificationTypeAnswer) <> count Then
                        _NotificationDictionary(notificationTypeAnswer) = count
                        Funktionen.CallEvent(NotificationCountChangedEvent, Sub() RaiseEvent NotificationCountChanged(notificationTypeAnswer, count))
                    End If

            End Select
        End Sub


#Region "Protobuf-Requests"


        ''' <summary>
        ''' Because of ConfigureAwait(False), code after the await may resume off the caller's
        ''' context. UI callers must marshal back before touching controls.
        ''' </summary>
        Public Async Function GetTelegramStatus() As Task(Of Answer(Of Boolean))
            Return Await DoRequestAnswer(Of Boolean)(OrderEnum.TelegramStatus).ConfigureAwait(False)
        End Function

        Public Async Function GetTelegramCode() As Task(Of Answer(Of String))
            Return Await DoRequestAnswer(Of String)(OrderEnum.TelegramGetCode).ConfigureAwait(False)
        End Function

        ''' <summary>
        ''' Returns a GenericAnswer, which carries no typed payload, unlike the Answer(Of T)
        ''' requests.
        ''' </summary>
        Public Async Function DeleteTelegram() As Task(Of GenericAnswer)
            Return Await DoRequestGeneric(OrderEnum.TelegramRemove).ConfigureAwait(False)
        End Function


        ''' <summary>
        ''' Sends the Alexa status order and returns its result as a Boolean answer.
        ''' </summary>
        Public Async Function GetAlexaStatus() As Task(Of Answer(Of Boolean))
            Return Await DoRequestAnswer(Of Boolean)(OrderEnum.AlexaStatus).ConfigureAwait(False)
        End Function

#End Region

    End Class

End Namespace
