' Notification categories with explicit values: 0 to 8, then a separate block from 90 to 93 for
' admin items; an unassigned field holds TasksToDeduct (0), not NotSet.
Namespace Enums

    Public Enum NotificationType
        NotSet = -1 'Default State

        TasksToDeduct = 0
        KontorPartToDrive = 1
        SpeditionApplications = 2
        SpeditionPartnerships = 3
        SpeditionTrucksNeedRepair = 4
        UserFriendshipRequests = 5
        UserTicketNeedAnswer = 6
        UserUnreadChatMessages = 7
        SpeditionTrailerNeedRepair = 8

        AdminScreenshots = 90
        AdminDeduction = 91
        AdminTickets = 92
        AdminReportedCompanys = 93
    End Enum

End Namespace
