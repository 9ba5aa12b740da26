' Runs APIConnection and UserConnection against a local DispatchServer built per test from a JSON
' file with the API key, the client key and canned answers keyed by order name. Every order a
' server receives goes into Received, which NextOrder searches; Raised turns an event into a task
' that must complete within 5 s. Dispose stops every server a test started, including a second
' one.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.ServerCommunication
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports Stub = DispatchServer.DispatchServer

''' <summary>
''' APIConnection and UserConnection against the dispatch server stand-in on a free port.
''' </summary>
Public Class ConnectionTests
    Implements IDisposable

    ''' <summary>
    ''' Arguments in the order the active-task answer reads them; the ID 4711 must show as "#4'711",
    ''' so the visible ID groups thousands with an apostrophe.
    ''' </summary>
    Private Const ActiveTask = "{""order"":""/acttask"",""arguments"":[4711,{""_ID"":3,""_Name"":""Holz""},12500,100000,{""_ID"":1,""_Name"":""Berlin""},{""_ID"":2,""_Name"":""Hamburg""},1500,""EUR"",""2026-12-18T10:00:00"",0,0]}"
    Private ReadOnly Servers As New List(Of Stub)
    ''' <summary>
    ''' Blocking, so NextOrder can wait for an order that arrives on the server's thread.
    ''' </summary>
    Private ReadOnly Received As New Concurrent.BlockingCollection(Of ServerOrder)

    Private Function StartServer(Optional answers As String = "") As Stub
        Dim data = Path.GetTempFileName()
        ' Answers are keyed by order name, e.g. "TaskGetActive", and inserted as the body of the
        ' answers object, so several must be joined with commas.
        File.WriteAllText(data, "{""apikey"":""api-key"",""clientkey"":""client-key"",""answers"":{" & answers & "}}")
        Dim server As New Stub(data, 0)
        AddHandler server.OrderReceived, Sub(order) Received.Add(order)
        server.Start()
        Servers.Add(server)
        Return server
    End Function

    Private Async Function LoggedIn(server As Stub, Optional otp As String = "") As Task(Of APIConnection)
        Dim conn As New APIConnection("api-key", Function() Threading.Tasks.Task.FromResult(otp), "127.0.0.1", server.Port)
        conn.Connect()
        Assert.Equal(LoginKeyAnswer.Successful, Await conn.Login())
        Assert.Equal(ConnectionState.Authorized, conn.State)
        Return conn
    End Function

    Private Function NextOrder(order As OrderEnum) As ServerOrder
        Dim result As ServerOrder = Nothing
        ' Skips other orders until the wanted one; each take waits up to 5 s, so a missing order
        ' fails after 5 s of silence.
        While Received.TryTake(result, 5000)
            If result.Order = order Then Return result
        End While
        Throw New TimeoutException(order.ToString())
    End Function

    Private Shared Async Function Raised(Of T)(subscribe As Action(Of Action(Of T))) As Task(Of T)
        Dim result As New TaskCompletionSource(Of T)
        subscribe(Sub(value) result.TrySetResult(value))
        ' WhenAny returns whichever task finished first; the delay winning means the event didn't
        ' come within 5 s.
        Assert.Same(result.Task, Await Threading.Tasks.Task.WhenAny(result.Task, Threading.Tasks.Task.Delay(5000)))
        Return result.Task.Result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Servers.ForEach(Sub(server) server.Stop())
    End Sub

    <Fact>
    Public Async Function LoginWithRightAndWrongKey() As Task
        Dim server = StartServer()
        Dim conn = Await LoggedIn(server)
        ' The first argument of the login order is the API key itself.
        Assert.Equal("api-key", NextOrder(OrderEnum.APILogin).Arguments(0))
        conn.ExitConnection()
        NextOrder(OrderEnum.ExitConnection)

        ' A wrong key answers WrongKey and leaves the state at Connected, not Authorized.
        Dim wrong As New APIConnection("other", Nothing, "127.0.0.1", server.Port)
        wrong.Connect()
        Assert.Equal(LoginKeyAnswer.WrongKey, Await wrong.Login())
        Assert.Equal(ConnectionState.Connected, wrong.State)

        Dim user As New UserConnection("client-key", StartType.Stable, Nothing, "127.0.0.1", server.Port)
        user.Connect()
        Assert.Equal(LoginKeyAnswer.Successful, Await user.Login())
        ' The second argument of a key login is the machine ID from Get_HWID.
        Assert.Equal(Helpers.ComputerInfo.Get_HWID(), NextOrder(OrderEnum.KeyLogin).Arguments(1))
        Dim wrongUser As New UserConnection("other", StartType.Stable, Nothing, "127.0.0.1", server.Port)
        wrongUser.Connect()
        Assert.Equal(LoginKeyAnswer.WrongKey, Await wrongUser.Login())
    End Function

    <Fact>
    Public Async Function AnswersAreParsed() As Task
        Dim server = StartServer("""WhoAmI"":{""order"":""/whoami"",""arguments"":[{""_User"":{""_ID"":7,""_UserName"":""Max""}}]}," &
                                 """ChatGetChats"":{""order"":""/chats"",""arguments"":[[{""_ID"":1,""_Subject"":""Tour""},{""_ID"":2,""_Subject"":""Urlaub""}]]}," &
                                 """TaskGetActive"":" & ActiveTask)
        Dim conn = Await LoggedIn(server)
        Dim whoami = Await conn.GetWhoAmI()
        Assert.Equal(GenericState.Successful, whoami.State)
        Assert.Equal("Max", whoami.Result.User.FormatName)

        Dim task = Await conn.GetActTask()
        Assert.True(task.IsTaskActive)
        Assert.Equal("#4'711", task.VisibleID)
        Assert.Equal("Holz", task.Freight.Name)
        Assert.Equal("Hamburg", task.DestCity.Name)
        Assert.Equal(New Date(2026, 12, 18, 10, 0, 0), task.TaskStart)

        Dim user As New UserConnection("client-key", StartType.Stable, Nothing, "127.0.0.1", server.Port)
        user.Connect()
        Await user.Login()
        Dim chats = Await user.ChatGetOwnChats()
        Assert.Equal({"Tour", "Urlaub"}, chats.Result.Select(Function(c) c.Subject))

        ' With /noacttask the answer is still Successful, but the task's text fields come back as
        ' empty strings rather than Nothing.
        Dim noTask = StartServer("""TaskGetActive"":{""order"":""/noacttask""}")
        Dim idle = Await (Await LoggedIn(noTask)).GetActTask()
        Assert.Equal(GenericState.Successful, idle.State)
        Assert.False(idle.IsTaskActive)
        Assert.Equal("", idle.VisibleID)
        Assert.Equal("", idle.Shortcurency)
    End Function

    <Fact>
    Public Async Function OneTimePasswordReachesTheServer() As Task
        Dim server = StartServer("""CheckOTP"":{""order"":""/otp"",""arguments"":[true]}")
        Dim user As New UserConnection("client-key", StartType.Stable, Function() Threading.Tasks.Task.FromResult("123456"), "127.0.0.1", server.Port)
        user.Connect()
        Await user.Login()
        Assert.True((Await user.CheckOTP()).Result)
        ' The OTP handler's value travels in the order's OneTimePassword.
        Assert.Equal("123456", NextOrder(OrderEnum.CheckOTP).OneTimePassword)
    End Function

    <Fact>
    Public Async Function PushesBecomeTypedEvents() As Task
        Dim server = StartServer()
        Dim conn = Await LoggedIn(server)
        Dim user As New UserConnection("client-key", StartType.Stable, Nothing, "127.0.0.1", server.Port)
        user.Connect()
        Await user.Login()

        ' All handlers are attached before the pushes, so no event is missed; each filter passes
        ' only the push under test.
        Dim message = Raised(Of Objects.ChatSystem.ChatMessage)(Sub(raise) AddHandler conn.NewChatMessage, Sub(chat, msg) If chat.Subject = "Tour" Then raise(msg))
        Dim login = Raised(Of String)(Sub(raise) AddHandler user.UserLogIn, Sub(name) raise(name))
        Dim count = Raised(Of Integer)(Sub(raise) AddHandler user.NotificationCountChanged, Sub(type, value) If type = NotificationType.SpeditionTrailerNeedRepair Then raise(value))
        Dim ownTask = Raised(Of Objects.Speditions.Task)(Sub(raise) AddHandler conn.OwnActTaskChanged, Sub(task) raise(task))
        ' A push is the order name followed by space-separated JSON arguments.
        server.Push("\newPM {""_ID"":1,""_Subject"":""Tour""} {""_ID"":5,""_Message"":""Hallo""}")
        server.Push("\userlogin ""Erika""")
        ' The count 3 reaching the handler that filters on SpeditionTrailerNeedRepair shows that 8
        ' names that type.
        server.Push("\notificationcount 8 3")
        Assert.Equal("Hallo", (Await message).Message)
        Assert.Equal("Erika", Await login)
        Assert.Equal(3, Await count)
        server.Push("\ownTaskRemoved")
        ' Removing the own task raises OwnActTaskChanged with Nothing.
        Assert.Null(Await ownTask)
        ' The count is also kept in NotificationDictionary, not only raised.
        Assert.Equal(3, user.NotificationDictionary(NotificationType.SpeditionTrailerNeedRepair))
    End Function

    <Fact>
    Public Async Function PingKickedAndADroppedConnection() As Task
        Dim server = StartServer()
        Dim conn = Await LoggedIn(server)
        server.Push("\ping")
        ' The client answers the ping with a Pong without any call from the test.
        NextOrder(OrderEnum.Pong)

        Dim kicked = Raised(Of String)(Sub(raise) AddHandler conn.KickedFromServer, Sub(reason) raise(reason))
        server.Push("\kicked ""Wartung""")
        Assert.Equal("Wartung", Await kicked)
        ' Kicked stays after the push, since the reader doesn't turn it into Broken.
        Assert.Equal(ConnectionState.Kicked, conn.State)

        Dim other = Await LoggedIn(server)
        Dim broken = Raised(Of ConnectionState)(Sub(raise) AddHandler other.ConnectionStatusChanged, Sub(state) raise(state))
        ' Stopping the server ends the other connection's reader, which sets Broken; a request
        ' after that comes back with NoConnection.
        server.Stop()
        Assert.Equal(ConnectionState.Broken, Await broken)
        Assert.Equal(GenericState.NoConnection, (Await other.GetWhoAmI()).State)
    End Function
End Class
