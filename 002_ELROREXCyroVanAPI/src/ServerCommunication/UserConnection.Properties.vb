' Holds UserConnection's state and wiring. The constructor hands server, port, key and OTP handler
' to AbstractClient, stores the start type that Internallogin later sends, and pre-fills a
' notification counter table. The class also declares the events that subscribers can handle.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits AbstractClient

        ''' <summary>
        ''' The property is read-only, but only the reference is fixed, so entries can still be
        ''' changed. Entries exist only for the keys added in the constructor.
        ''' </summary>
        Public ReadOnly Property NotificationDictionary As New Dictionary(Of NotificationType, Integer)

        ''' <summary>
        ''' Set only in the constructor through its backing field _StartType, and sent with the
        ''' KeyLogin request.
        ''' </summary>
        Protected ReadOnly Property StartType As StartType

        Public Sub New(clientkey As String, startTypeValue As StartType, OTPHandler As Func(Of Task(Of String)), Optional svr As String = "client.logistics-service.example", Optional port As Integer = 45348)
            ' svr and port have defaults, so key, start type and handler suffice. The OTP methods
            ' later await this handler for each code.
            MyBase.New(svr, port, clientkey, OTPHandler)
            _StartType = startTypeValue
            ' Thirteen types start at zero. Dictionary.Add throws on a duplicate key, and a
            ' NotificationType not listed here has no entry, so reading it through the indexer
            ' throws KeyNotFoundException.
            NotificationDictionary.Add(NotificationType.TasksToDeduct, 0)
            NotificationDictionary.Add(NotificationType.KontorPartToDrive, 0)
            NotificationDictionary.Add(NotificationType.SpeditionApplications, 0)
            NotificationDictionary.Add(NotificationType.SpeditionPartnerships, 0)
            NotificationDictionary.Add(NotificationType.SpeditionTrucksNeedRepair, 0)
            NotificationDictionary.Add(NotificationType.SpeditionTrailerNeedRepair, 0)
            NotificationDictionary.Add(NotificationType.UserFriendshipRequests, 0)
            NotificationDictionary.Add(NotificationType.UserTicketNeedAnswer, 0)
            NotificationDictionary.Add(NotificationType.UserUnreadChatMessages, 0)
            NotificationDictionary.Add(NotificationType.AdminScreenshots, 0)
            NotificationDictionary.Add(NotificationType.AdminDeduction, 0)
            NotificationDictionary.Add(NotificationType.AdminTickets, 0)
            NotificationDictionary.Add(NotificationType.AdminReportedCompanys, 0)
        End Sub

#Region "Events"

        ''' <summary>
        ''' Each event uses its own handler delegate type, which fixes the arguments subscribers
        ''' receive. VB allows RaiseEvent only in the declaring class, so only UserConnection can
        ''' raise them.
        ''' </summary>
        Public Event UserLogOut As UserLogOutEventHandler
        Public Event UserLogIn As UserLogInEventHandler
        Public Event RemoveConvInfo As RemoveConvInfoEventHandler
        Public Event AddConvInfo As AddConvInfoEventHandler
        Public Event UpdateConvInfo As UpdateConvInfoEventHandler
        Public Event Announce As AnnounceEventHandler
        Public Event ToastAnnouncement As ToastAnnouncementEventHandler
        Public Event ConvoyLeft As ConvoyLeftEventHandler
        Public Event ConvoyJoined As ConvoyJoinedEventHandler
        Public Event ConvoyFinished As ConvoyFinishedEventHandler
        Public Event NewConvoyInvite As NewConvoyInviteEventHandler
        Public Event NewChatMessageRecieved As NewChatMessageRecievedEventHandler
        Public Event NewAnnouncement As NewAnnouncementEventHandler
        Public Event KontorReady As KontorReadyEventHandler
        Public Event KontorNoLongerReady As KontorNoLongerReadyEventHandler
        Public Event StartTaskRequested As StartTaskRequestedEventHandler
        Public Event RefreshDrive As RefreshDriveEventHandler
        Public Event FinishTaskRequested As FinishTaskRequestedEventHandler
        Public Event AchievementsRecalculated As AchievementsRecalculatedEventHandler

#End Region

    End Class

End Namespace
