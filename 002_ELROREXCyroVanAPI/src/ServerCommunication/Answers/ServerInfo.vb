' Holds the backslash-prefixed marker strings that identify server pushes, split into API-level,
' general and user-level sets. The same text appears in more than one set: "\announce" is in both
' AbstractServerInfo and UserServerInfo, and "\newPM" is in both APIServerInfo and UserServerInfo,
' so matching on the string alone cannot tell which set a message belongs to. Spelling and case
' differ between sets, so any case-sensitive comparison must use the constants exactly as written.
Namespace ServerCommunication.Answers
Public Module APIServerInfo
    ''' <summary>
    ''' Visual Basic strings have no escape sequences, so each value really begins with a literal
    ''' backslash character.
    ''' </summary>
    Public Const NewDeduct = "\newDeduct"
    Public Const NewPM = "\newPM"
    Public Const OwnTourDeducted = "\ownTourDeduct"
    Public Const FerryUsed = "\ferryUsed"

    Public Const OwnTaskChanged = "\ownTaskChanged"
    Public Const OwnTaskRemoved = "\ownTaskRemoved"

    Public Const OwnConvoyInfoChanged = "\ownConvoyInfoChanged"
    Public Const OwnConvoyInfoUpdated = "\ownConvoyInfoUpdated"

    Public Const UserLeftSpedition = "\userLeftSpedition"
    Public Const UserJoinedSpedition = "\userJoinedSpedition"
    Public Const UserChangedVacation = "\userChangedVacation"
    Public Const UserChangedRank = "\userChangedRank"

    Public Const TruckRemoved = "\truckRemoved"
    Public Const TruckChanged = "\truckChanged"
    Public Const TruckAdded = "\truckAdded"

    Public Const TaskChanged = "\taskChanged"

    Public Const RankRemoved = "\rankRemoved"
    Public Const RankChanged = "\rankChanged"
    Public Const RankAdded = "\rankAdded"

    Public Const BranchDeleted = "\branchDeleted"
    Public Const BranchChanged = "\branchChanged"
    Public Const BranchAdded = "\branchAdded"
End Module

Public Module AbstractServerInfo
    Public Const Announce = "\announce"
    Public Const Kicked = "\kicked"
    Public Const Ping = "\ping"
End Module

Public Module UserServerInfo
    Public Const RemoveConvoyInfo = "\removeinfo"
    Public Const UserLogoff = "\userlogoff"
    Public Const UserLogin = "\userlogin"
    Public Const UpdateConvoyInfo = "\updateConvInfo"
    Public Const AddConvoyInfo = "\convoyInfo"
    Public Const Announce = "\announce"
    Public Const ToastAnnounce = "\toastannounce"

    Public Const ConvoyLeave = "\convoyleave"
    Public Const ConvoyJoin = "\convoyjoin"
    Public Const ConvoyEnd = "\convoyend"
    Public Const ConvoyInvite = "\convoyinvite"
    Public Const NewPM = "\newPM"
    ''' <summary>
    ''' Announcement differs from Announce above only by its suffix; the two strings are distinct
    ''' values.
    ''' </summary>
    Public Const Announcement = "\announcement"
    Public Const KontorReady = "\kontorready"
    Public Const KontorNoLongerReady = "\kontornolongerready"
    Public Const RequestStartTask = "\requeststarttask"
    Public Const RefreshDrive = "\refreshdrive"
    Public Const RequestFinishTask = "\requestfinishtask"
    Public Const AchievementsRecalculated = "\achievementsrecalculated"
    Public Const UpdateUploaded = "\updateuploaded"

    Public Const NotificationCount = "\notificationcount"

End Module
End Namespace
