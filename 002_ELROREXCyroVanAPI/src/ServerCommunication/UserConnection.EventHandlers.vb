' Declares the delegate types that fix the parameter lists for this connection's notifications.
' They cover task start and finish requests, announcements and toasts, user login and logout,
' notification counts, convoy membership and info, Kontor job readiness, chat messages, uploaded
' updates and new announcements. Only the signatures are set in this part; no delegate is created
' or invoked here.
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports NLog

Namespace ServerCommunication
    Partial Public Class UserConnection
        Inherits AbstractClient

        'Request Confirmation
        Public Delegate Sub StartTaskRequestedEventHandler()
        Public Delegate Sub FinishTaskRequestedEventHandler()

        'Small Events
        Public Delegate Sub RefreshDriveEventHandler()
        Public Delegate Sub AnnounceEventHandler(ByVal text As String)
        Public Delegate Sub ToastAnnouncementEventHandler(ByVal text As String, ByVal type As Enums.ToastAnnouncementType)
        Public Delegate Sub UserLogInEventHandler(ByVal username As String)
        Public Delegate Sub UserLogOutEventHandler(ByVal username As String)
        Public Delegate Sub NotificationCountChangedEventHandler(ByVal Type As Enums.NotificationType, ByVal newCount As Integer)

        'Convoy
        Public Delegate Sub ConvoyJoinedEventHandler(ByVal username As String)
        Public Delegate Sub ConvoyLeftEventHandler(ByVal username As String)
        ''' <summary>
        ''' Convoy info arrives keyed by user ID with a list of ConvoyInfoPart entries. AddConvInfo
        ''' takes a whole ConvoyInfo, and RemoveConvInfo takes only the user ID.
        ''' </summary>
        Public Delegate Sub UpdateConvInfoEventHandler(ByVal userID As Integer, convInfo As List(Of ConvoyInfoPart))
        Public Delegate Sub RemoveConvInfoEventHandler(ByVal userID As Integer)
        Public Delegate Sub AddConvInfoEventHandler(ByVal convInfo As ConvoyInfo)
        Public Delegate Sub ConvoyFinishedEventHandler()
        Public Delegate Sub NewConvoyInviteEventHandler(ByVal convoyname As String, ByVal inviter As String)

        'Kontor
        Public Delegate Sub KontorReadyEventHandler(ByVal JP As Objects.Kontor.JobPart)
        ''' <summary>
        ''' The ready and no-longer-ready delegates share the same JobPart parameter, so one handler
        ''' method can match both.
        ''' </summary>
        Public Delegate Sub KontorNoLongerReadyEventHandler(ByVal JP As Objects.Kontor.JobPart)

        'Chat
        Public Delegate Sub NewChatMessageRecievedEventHandler(ByVal chat As Objects.ChatSystem.Chat, ByVal msg As Objects.ChatSystem.ChatMessage)

        'Other
        Public Delegate Sub UpdateUploadedEventHandler(ByVal Branch As String)
        Public Delegate Sub NewAnnouncementEventHandler(ByVal Announcement As Objects.Live.Announcement)

    End Class

End Namespace
