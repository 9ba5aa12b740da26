' Function names passed to the REST helper for position, route and Spotify token lookups;
' BINGPOSITION's value is getposition, without the bing prefix that its plural has.
Namespace ServerCommunication.Helper.REST
Public Module RESTAnonymousFunctions
    Public Const POSITIONS As String = "getpositions"
    Public Const REALROUTE As String = "getrealroute"
    Public Const REALROUTES As String = "getrealroutes"
    Public Const BINGPOSITION As String = "getposition"
    Public Const BINGPOSITIONS As String = "getbingpositions"

    Public Const EXCHANGESPOTIFYCODE As String = "exchangespotifycode"
    Public Const REFRESHSPOTIFYTOKEN As String = "refreshspotifytoken"

End Module
End Namespace
