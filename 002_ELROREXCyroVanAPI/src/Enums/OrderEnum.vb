' Assigns a fixed integer code to every request the client can name, grouped into numeric blocks
' by area: connection handling below 1000, account and spedition actions from 1000, getters from
' 1101, then trucks, branches, tasks, convoys, social features, tickets, chat, applications,
' targets, banking, announcements, Kontor, OMSI, API keys, admin operations from 8001 and SGM from
' 9001. Every member carries an explicit value, so adding or reordering members never shifts an
' existing code. Anything that stores or sends these codes as numbers relies on each value staying
' unchanged.
Namespace Enums
Public Enum OrderEnum
    ''' <summary>
    ''' The low codes 1 to 4 cover the connection itself and are kept apart from the feature
    ''' requests, which start at 1000.
    ''' </summary>
    ExitConnection = 1
    KeyLogin = 2
    Ping = 3
    Pong = 4

    ''' <summary>
    ''' The 1000 block mixes account, rank, profile and spedition actions and has gaps (1017, 1022,
    ''' 1025 and others have no member), so check a number with Enum.IsDefined before trusting it
    ''' after a cast to this type.
    ''' </summary>
    WhoAmI = 1000
    MyRights = 1002
    SyncOfflineTasks = 1003
    ChangeToRealEcoMode = 1004
    GetTOS = 1005
    RankRem = 1006
    ChgSRank = 1007 'Sped Rank
    ChgLRank = 1008 'Local Rank
    ChgUserRank = 1009
    DelUser = 1010
    DmgReportNeeded = 1011
    GetProfile = 1012
    GetOwnProfile = 1013
    SaveProfile = 1014
    LeaveSped = 1015
    DeleteAccount = 1016
    TelegramStatus = 1018
    TelegramGetCode = 1019
    TelegramRemove = 1020
    RankAdd = 1021
    SetSpedData = 1023
    SetApplData = 1024
    SellTruck = 1027
    ChangeTruckOwner = 1028
    ChangeTruckBranch = 1029
    AddBoniType = 1030
    DelBoniType = 1031
    RefreshConvoyInfo = 1032
    ChgIRank = 1033 'Ideal Rank
    MoveRank = 1035
    BuyObject = 1036
    SellObject = 1037
    GetOMSIStops = 1039
    AlexaStatus = 1040
    AlexaHandleCode = 1041
    AlexaRemove = 1042
    AcknowledgeBan = 1044
    GetUserBans = 1045
    AddVacation = 1046
    ModVacation = 1047
    DelVacation = 1048
    SetLanguage = 1051
    AddOTP = 1052
    CheckOTP = 1053
    DeleteOTP = 1054
    AddSpedColorCollection = 1055
    ModSpedColorCollection = 1056
    DelSpedColorCollection = 1057
    SetTaskRealEco = 1058

    ''' <summary>
    ''' Rank permission codes 1059 to 1061 continue straight after 1058 in the same block, unlike
    ''' the getters, which start a new hundred.
    ''' </summary>
    GetPermissions = 1059
    RankAddPermission = 1060
    RankDelPermission = 1061

    RankChangeSettings = 1062

    PlusTransferTime = 1063

    ''' <summary>
    ''' Read-only getters begin at 1101; 1104 and 1117 have no member.
    ''' </summary>
    GetHarbors = 1101
    GetCitiesByMaps = 1102
    GetUsers = 1103
    GetUserTasks = 1105
    GetSpedTasks = 1106
    GetRanks = 1107
    GetGasStations = 1108
    GetMyVacations = 1109
    GetPausedTasks = 1110
    GetSpeditionChangeLog = 1111
    GetFairnessStanding = 1112
    GetAllSpeditions = 1113
    GetDefaultCitiesByGame = 1114
    GetPlayersNearMe = 1115
    GetOnlinePlayers = 1116
    GetSpedVacations = 1118
    GetSystemStatistic = 1119
    GetDriverStat = 1120
    GetSpedData = 1121
    GetApplData = 1122
    GetBranchData = 1123
    GetBoniData = 1124
    GetCountrys = 1125
    GetCitiesByCountry = 1126
    GetInventoryObjects = 1127
    GetOwnInventory = 1128
    GetAllCities = 1129

    ''' <summary>
    ''' Truck operations use 1201 to 1214 and branch operations start at 1251, so the truck block
    ''' can grow up to 1250 without colliding.
    ''' </summary>
    TruckChgImage = 1201
    TruckGetSpeds = 1202
    TruckGetUsers = 1203
    TruckBuy = 1204
    TruckGetTypes = 1205
    TruckChangeLicensePlate = 1206
    TruckResetImage = 1207
    TruckTransfer = 1208
    TruckChangeFreeUsage = 1209
    TruckGetStatistics = 1210
    TruckDoMaintenance = 1211
    TruckGetMaintenanceJobs = 1212
    TruckDelMaintenanceJob = 1213
    TruckChangeParkedState = 1214

    BranchGet = 1251
    BranchGetOwnable = 1252
    BranchAdd = 1253
    BranchDel = 1254
    BranchSetComment = 1255
    BranchGetSpareParts = 1256
    BranchGetSparePartProviders = 1257
    BranchOrderSpareParts = 1258
    BranchGetStatistics = 1259
    ''' <summary>
    ''' 1260 has no member; the expand and shrink pairs run 1261 to 1266 in truck, trailer,
    ''' maintenance order.
    ''' </summary>
    BranchExpandTruckParkplace = 1261
    BranchShrinkTruckParkplace = 1262
    BranchExpandTrailerParkplace = 1263
    BranchShrinkTrailerParkplace = 1264
    BranchExpandMaintenancePlace = 1265
    BranchShrinkMaintenancePlace = 1266

    ''' <summary>
    ''' Task lifecycle codes start at 1302; 1301 has no member.
    ''' </summary>
    TaskPrepareStart = 1302
    TaskAdd = 1303
    TaskFinish = 1304
    TaskPause = 1305
    TaskResume = 1306
    TaskAbort = 1307
    TaskCheck = 1308
    TaskFail = 1309
    TasksToCheck = 1310
    TaskGetActive = 1311
    TaskDetails = 1312
    TaskUploadScreen = 1313
    TaskGetCoolDownTime = 1314
    TasksGetAll = 1315
    TaskGetDriveData = 1316

    ''' <summary>
    ''' Live convoys use 1401 to 1406 and planned convoys use 1411 to 1414; friendship and
    ''' partnership requests follow in steps of ten, with six members each.
    ''' </summary>
    ConvoyStart = 1401
    ConvoyGet = 1402
    ConvoyJoin = 1403
    ConvoyInvite = 1404
    ConvoyFinish = 1405
    ConvoyLeave = 1406

    PlannedConvoyGet = 1411
    PlannedConvoyAdd = 1412
    PlannedConvoyRemove = 1413
    PlannedConvoyChange = 1414

    FriendshipRequestGet = 1421
    FriendshipRequestAdd = 1422
    FriendshipRequestAccept = 1423
    FriendshipRequestDecline = 1424
    FriendshipList = 1425
    FriendshipDismiss = 1426

    SpeditionPartnershipSuggest = 1431
    SpeditionPartnershipGetSuggestions = 1432
    SpeditionPartnershipAccept = 1433
    SpeditionPartnershipDecline = 1434
    SpeditionPartnershipList = 1435
    SpeditionPartnershipDismiss = 1436

    SearchUser = 1506

    ''' <summary>
    ''' Ticket codes 1511 to 1516 are the user-side actions; admin ticket handling has its own codes
    ''' from 8509.
    ''' </summary>
    TicketGetOwn = 1511
    TicketNew = 1512
    TicketAnswer = 1513
    TicketClose = 1514
    TicketReopen = 1515
    TicketAnswerHP = 1516

    ''' <summary>
    ''' Chat codes run from 1521 to 1533 with no gaps.
    ''' </summary>
    ChatAddNew = 1521
    ChatGetChats = 1522
    ChatGetMessages = 1523
    ChatUnreadCount = 1524
    ChatMarkRead = 1525
    ChatSendMessage = 1526
    ChatModifyMessage = 1527
    ChatDeleteMessage = 1528
    ChatLeave = 1529
    ChatAddParticipant = 1530
    ChatKickParticipant = 1531
    ChatPromoteParticipant = 1532
    ChatDemoteParticipant = 1533

    ''' <summary>
    ''' ApplicationUseOTP sits in the application block at 1609, while the other OTP codes are 1052
    ''' to 1054.
    ''' </summary>
    ApplicationGetOwn = 1601
    ApplicationGetSped = 1602
    ApplicationSend = 1603
    ApplicationDelete = 1604
    ApplicationAcceptOwn = 1605
    ApplicationChgState = 1606
    ApplicationGetSpeditions = 1607
    ApplicationNewSpedition = 1608
    ApplicationUseOTP = 1609

    SpedTargetsAdd = 1711
    SpedTargetsMod = 1712
    SpedTargetsDel = 1713
    SpedTargetsGet = 1714
    SpedTargetsIgnoreUser = 1715
    SpedTargetsReaddUser = 1716

    ''' <summary>
    ''' Banking spans 1801 to 1823: account lookups first, then 1804 to 1807 for the MT and EÜR
    ''' queries, transfers and exchange from 1811, and fuel and ferry payments from 1821.
    ''' </summary>
    GetSpedBankAccounts = 1801
    GetUserBankAccounts = 1802
    GetBankAccount = 1803

    GetMTDays = 1804
    GetMTPerDay = 1805
    GetMTByAccount = 1806
    ''' <summary>
    ''' The member name contains a non-ASCII character, so any code that builds or matches this name
    ''' as text must keep the exact spelling and encoding.
    ''' </summary>
    GetEÜRByAccount =1807

    MoneySend = 1811
    GetExcRate = 1812
    ExchangeMoney = 1813

    Refuel = 1821
    RefuelMoney = 1822
    UseFerry = 1823

    ''' <summary>
    ''' Announcement codes run from 1901 to 1908; the admin variant is 8300.
    ''' </summary>
    AnnouncementGetSended = 1901
    AnnouncementAddSped = 1902
    AnnouncementAddRank = 1903
    AnnouncementDelete = 1904
    AnnouncementModify = 1905
    AnnouncementGetViewerList = 1906
    AnnouncementGetOwn = 1907
    AnnouncementConfirm = 1908

    ''' <summary>
    ''' Kontor codes run from 2001 to 2038; 2007 to 2009 and 2026 have no member.
    ''' </summary>
    KontorGetOffers = 2001
    KontorAcceptOffer = 2002
    KontorGetAcceptedOffers = 2003
    KontorAddPart = 2004
    KontorGetOfferedParts = 2005
    KontorAssignPart = 2006
    KontorGetTrailer = 2010
    KontorBuyTrailer = 2011
    KontorGetMyParts = 2012
    KontorGetSpedParts = 2013
    KontorAbortOffer = 2014
    KontorAbortOwnDrive = 2015
    KontorAddToPart = 2016
    KontorDeleteFromPart = 2017
    KontorAcceptPart = 2018
    KontorDeletePart = 2019
    KontorResetPart = 2020
    KontorGetMaps = 2021
    KontorSellTrailer = 2022
    KontorChangeLicensePlate = 2023
    KontorGetMaxBranch = 2024
    KontorExtendMaxBranch = 2025

    KontorGetCitysAround = 2027
    KontorReportCompanyCity = 2028

    KontorSetTrailerComment = 2029

    KontorGetJobsByPart = 2030

    KontorSetJobComment = 2031

    KontorSetTrailerDefaultUser = 2032
    KontorSetTrailerAssignedScheduler = 2033

    KontorSetTrailerCategory = 2034

    KontorGetTrailerParts = 2035

    KontorGetTrailerMaintenanceJobs = 2036
    KontorDelTrailerMaintenanceJob = 2037

    KontorDoTrailerMaintenance = 2038

    OMSIStartLine = 2101
    OMSIGetCurrentLineData = 2102
    OMSIRegisterStop = 2103
    OMSIFinishLine = 2104
    OMSIAbortLine = 2105
    OMSIGetDrivenTrips = 2106
    OMSIGetDrivableTrips = 2107
    ''' <summary>
    ''' APILogin is 7001 and is not part of the OMSI block above it; 7002 and the API key codes 7997
    ''' to 7999 share the 7000 range.
    ''' </summary>
    APILogin = 7001

    GetOwnConvInfo = 7002
    GetAPIKeys = 7997
    AddAPIKey = 7998
    DelAPIKey = 7999

    ''' <summary>
    ''' Admin codes start at 8001 and are sub-grouped by hundreds: screenshots at 8101, task checks
    ''' at 8201, announcement at 8300, speditions at 8400, users and tickets at 8501, and Kontor and
    ''' maps from 8604.
    ''' </summary>
    AdminServerStat = 8001
    AdminOnlineUser = 8002
    AdminAddOMSIMap = 8003
    AdminGetTickets = 8004
    AdminGetAdmins = 8005
    AdminGetVacations = 8006
    AdminLiveData = 8007

    AdminGetSSChecks = 8101
    AdminHandleScreen = 8102
    AdminDeleteScreen = 8103
    AdminGetScreenshotCheckList = 8104
    AdminResetScreenshotToCheck = 8105
    AdminGetViableKontorParts = 8106

    AdminGetTaskCheck = 8201
    AdminCheckTask = 8202
    AdminFailTask = 8203
    AdminAddAnnouncement = 8300

    AdminGetSpeditions = 8400
    AdminSpedGetTasks = 8401
    AdminSpedGetRanks = 8402
    AdminSpedGetBankAccounts = 8403
    AdminSpedGetTrucks = 8404
    AdminSpedGetAnnouncement = 8406
    AdminSpedSetAnnouncement = 8407
    AdminSpedChangeName = 8409
    AdminSpedGetUsers = 8410
    AdminSpedChgUserRank = 8411
    AdminSpedChgRankData = 8412
    AdminSpedDelMoneyTransfer = 8413
    AdminSpedAddToSped = 8414
    AdminSpedChangeTo = 8415
    AdminSpedGetFull = 8416
    AdminSpedChangeFounder = 8417
    AdminSpedAddRank = 8418
    AdminSpedGetOwnedBranchs = 8419

    AdminSearchUser = 8501
    AdminBanUser = 8502
    AdminKickUser = 8503
    AdminChgUserName = 8504
    AdminAddToUser = 8505
    AdminDelUser = 8506
    AdminResetAuth = 8507
    AdminRemoveBan = 8508

    AdminTicketAnswerDelete = 8509
    AdminTicketAssign = 8510
    AdminAddPlusTime = 8511
    AdminTicketOpenTo = 8512
    AdminTicketSplit = 8513
    AdminTicketJoin = 8514
    AdminTicketSetLabel = 8515
    AdminTicketLock = 8516
    AdminTicketUnlock = 8517
    AdminTicketCheckLock = 8518
    AdminTicketSetState = 8519
    AdminUserAddNote = 8520
    AdminUserGetNotes = 8521

    AdminKontorCreateTask = 8604

    AdminMapsAdd = 8610
    AdminMapsGet = 8611
    AdminMapsImport = 8612
    AdminMapsCheckCombination = 8613
    AdminMapCompanyGet = 8620
    AdminMapCompanyCategoryGet = 8621
    AdminMapCompanyCategorySet = 8622
    AdminMapCompanyCategoryAdd = 8623
    AdminMapCompanyBlockBranch = 8624
    AdminMapCompanyReportGet = 8625
    AdminMapCompanyReportDecline = 8626

    AdminKontorFreightGet = 8630
    AdminKontorFreightAdd = 8631
    AdminKontorFreightEnable = 8632
    AdminKontorFreightDisable = 8633
    AdminKontorFreightAddSourceCategory = 8634
    AdminKontorFreightDelSourceCategory = 8635
    AdminKontorFreightAddSinkCategory = 8636
    AdminKontorFreightDelSinkCategory = 8637

    ''' <summary>
    ''' SGM codes are the highest values, 9001 to 9004.
    ''' </summary>
    SGMUpdateDistances = 9001
    SGMGetDistance = 9002
    SGMGetHelper = 9003
    SGMGetDistances = 9004
End Enum
End Namespace
