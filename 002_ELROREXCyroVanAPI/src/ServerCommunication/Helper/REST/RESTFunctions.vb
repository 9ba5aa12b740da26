' Lists the function names the REST helper passes for data queries. Most follow the pattern get
' plus the resource, alongside identity, update-info and Steam-ticket calls. The constant names
' are upper case but the values are lowercase, and several values do not mirror their constant
' name, so the value, not the name, is what must match the server.
Namespace ServerCommunication.Helper.REST
Public Module RESTFunctions
    Public Const ONLINEUSERS As String = "getonlineusers"
    Public Const USERS As String = "getusers"
    Public Const USERSTATS As String = "getuserstats"
    Public Const USERPROFILE As String = "getuserprofile"
    Public Const USERPROFILES As String = "getuserprofiles"
    Public Const RANKS As String = "getranks"
    Public Const BRANCHES As String = "getbranches"
    Public Const TRUCKS As String = "gettrucks"
    Public Const TASKS As String = "gettasks"
    Public Const TASK As String = "gettask"
    Public Const TASKDRIVEDATA As String = "gettaskdrivedata"
    Public Const SPED As String = "getsped"
    Public Const SPEDMONEY As String = "getspedmoney"
    Public Const SPEDPARTNERSHIPS As String = "getspedpartnerships"
    Public Const SPEDSTATS As String = "getspedstats"
    Public Const SPEDTARGET As String = "getspedtarget"
    Public Const SPEDTARGETS As String = "getspedtargets"
    Public Const VACATIONS As String = "getvacations"
    Public Const TRUCKTYPES As String = "gettrucktypes"
    Public Const ACTTASK As String = "getacttask"
    Public Const OWNCONVOYINFO As String = "getownconvoyinfo"

    ''' <summary>
    ''' The WHOAMI value and the two Steam ticket values have no get prefix.
    ''' </summary>
    Public Const WHOAMI As String = "whoami"
    Public Const MYRANK As String = "getmyrank"
    Public Const SYSTEMSTATS As String = "getsystemstats"

    ''' <summary>
    ''' The value is spelled getkontorbranchs, not getkontorbranches.
    ''' </summary>
    Public Const KONTORBRANCHES As String = "getkontorbranchs"
    Public Const KONTORTRAILERS As String = "getkontortrailers"
    Public Const KONTOROFFERS As String = "getkontoroffers"
    Public Const KONTOROFFERPARTS As String = "getkontorofferparts"
    Public Const KONTORSPEDOFFERS As String = "getkontorspedoffers"
    Public Const KONTORSPEDPARTS As String = "getkontorspedparts"
    Public Const KONTORMAPS As String = "getkontormaps"

    Public Const COUNTRIES As String = "getcountries"

    Public Const CHATS As String = "getchats"
    Public Const CHATMESSAGES As String = "getchatmessages"

    Public Const SPEDCHAT As String = "getspedchat"

    'Jenkins
    Public Const UPDATEINFO As String = "jenkinsupdateinfo"

    ''' <summary>
    ''' There are two Steam ticket calls: one fetches a client key and the other registers.
    ''' </summary>
    Public Const GETCLIENTKEYBYSTEAMTICKET As String = "getclientkeybysteamticket"
    Public Const REGISTERBYSTEAMTICKET As String = "registerbysteamticket"
End Module
End Namespace
