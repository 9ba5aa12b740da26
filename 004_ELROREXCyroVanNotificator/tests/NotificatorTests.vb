' Tests the notificator's update check, its manifest serialisation, the LCD screens and how server
' pushes reach the screen. Each test starts a dispatch server on a free port and stops it in
' Dispose, and connects to it through the API connection or through StartUp's own connect path.
' Screens are checked by turning every control of the G15's non-public app into text. Non-public
' members are reached by reflection. Where work arrives from the connection, WaitFor pumps the
' message loop until the expected text appears.
Imports System.Reflection
Imports ELROREX.CyroVan.API
Imports ELROREX.CyroVan.API.Helpers
Imports LogiFrame
Imports Stub = DispatchServer.DispatchServer

''' <summary>
''' The notificator's own classes, driven as StartUp drives them; the LCD is read back from the
''' LogiFrame stand-in's controls, the server is the dispatch stand-in with its shipped data.
''' </summary>
Public Class NotificatorTests
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system pick a free port, which Server.Port reads back; the data file is
    ''' loaded from the test assembly's folder.
    ''' </summary>
    Private ReadOnly Server As New Stub(Path.Combine(Path.GetDirectoryName(GetType(NotificatorTests).Assembly.Location), "data.json"), 0)

    ''' <summary>
    ''' xUnit creates a new instance for every test, so each test gets its own running server.
    ''' </summary>
    Public Sub New()
        Server.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
    End Sub

    ''' <summary>
    ''' StartUp is looked up by name in the notificator's assembly so its non-public members can be
    ''' set and read.
    ''' </summary>
    Private Shared ReadOnly StartUpType As Type = GetType(G15).Assembly.GetType("ELROREX.CyroVan.Notificator.StartUp")

    Private Shared Function App(g15 As G15) As LCDApp
        Return CType(GetType(G15).GetProperty("App", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(g15), LCDApp)
    End Function

    ''' <summary>
    ''' Each control's ToString gives its kind, position, size and content, which the assertions
    ''' compare as text.
    ''' </summary>
    Private Shared Function Shown(g15 As G15) As String()
        Return App(g15).Controls.Select(Function(c) c.ToString()).ToArray()
    End Function

    Private Shared Function Driver(json As String) As Objects.Live.DriverInfo
        Return New Objects.Live.DriverInfo(JSONManagement.FromJSON(Of Objects.Live.ConvoyInfo)(json))
    End Function

    ''' <summary>
    ''' Polls for up to 10 s, pumping messages between checks; the final Assert reports the failure
    ''' if the condition never held.
    ''' </summary>
    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(10)
        While Not condition() AndAlso Date.Now < until
            ' The program's message loop, which runs what the connection posts to it.
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(100)
        End While
        Assert.True(condition())
    End Sub

    <Fact>
    Public Sub UpdateAvailableComparesTheManifestWithTheLocalFiles()
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "update-" & Guid.NewGuid().ToString("N"))).FullName
        File.WriteAllText(Path.Combine(folder, "a.txt"), "eins")
        Directory.CreateDirectory(Path.Combine(folder, "lib"))
        File.WriteAllText(Path.Combine(folder, "lib", "b.txt"), "zwei")
        ' Each file is listed by its path relative to the folder, with a forward slash for the
        ' subfolder, and the MD5 of its text.
        Dim manifest As New UpdateData With {.v_files = New List(Of DownloadFile) From {
            New DownloadFile With {.v_filename = "a.txt", .v_hash = Funktionen.GenerateMD5String("eins")},
            New DownloadFile With {.v_filename = "lib/b.txt", .v_hash = Funktionen.GenerateMD5String("zwei")}}}
        Using web As New LocalWeb()
            web.Answers("/Client/data.php") = JSONSerializer(Of UpdateData).Serialize(manifest)
            ' Every hash matches, so no update is reported.
            Assert.False(Checking.UpdateAvailable(folder, web.Url & "Client/"))
            ' A changed hash for one file is enough to report an update.
            manifest.v_files(1).v_hash = Funktionen.GenerateMD5String("drei")
            web.Answers("/Client/data.php") = JSONSerializer(Of UpdateData).Serialize(manifest)
            Assert.True(Checking.UpdateAvailable(folder, web.Url & "Client/"))
            ' A listed file that is missing locally also counts as an update.
            manifest.v_files(1) = New DownloadFile With {.v_filename = "fehlt.txt", .v_hash = Funktionen.GenerateMD5String("zwei")}
            web.Answers("/Client/data.php") = JSONSerializer(Of UpdateData).Serialize(manifest)
            Assert.True(Checking.UpdateAvailable(folder, web.Url & "Client/"))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateDataRoundTrip()
        Dim data As New UpdateData With {.v_name = "CyroVan", .v_version = "1.2", .v_executable = "Launcher.exe",
            .v_files = New List(Of DownloadFile) From {New DownloadFile With {.v_filename = "a.dll", .v_hash = "ab", .v_size = 1024}}}
        Dim copy = JSONSerializer(Of UpdateData).DeSerialize(JSONSerializer(Of UpdateData).Serialize(data))
        Assert.Equal("1.2", copy.v_version)
        ' A file entry's ToString joins name, hash and size with semicolons.
        Assert.Equal("a.dll;ab;1024", copy.v_files.Single().ToString())
    End Sub

    <Fact>
    Public Async Function G15ShowsSplashUserTaskAndLiveData() As Task
        ' Logs in with the key; the connection is used only to fetch the current task and the user
        ' to draw.
        Dim conn As New ServerCommunication.APIConnection("demo-api-key", Nothing, "127.0.0.1", Server.Port)
        conn.Connect()
        Await conn.Login()
        Dim task = Await conn.GetActTask()
        Dim whoami = Await conn.GetWhoAmI()
        Dim g15 As New G15("Test", False)
        ' A new G15 starts on its splash screen, whose marquee shows the version.
        Assert.Contains("LCDMarquee (33,34 93x9) v0.0.0.1   © ELROREX 2017", Shown(g15))
        g15.DrawCyroVan("Melde an ...")
        ' DrawCyroVan replaces the whole screen with the picture and the message.
        Assert.Equal({"LCDPicture (0,0 160x43) image 160x43", "LCDMarquee (33,34 93x9) Melde an ..."}, Shown(g15))

        Dim ets = Driver("{""State"":2,""SCS_Game"":0,""SCS_TotalDistance"":250000,""SCS_CurrentDistance"":50000,""SCS_Velocity"":72.4,""SCS_TruckManufactor"":""Scania"",""SCS_TruckModel"":""R 450"",""SCS_NearBy"":""Hannover"",""Task_StartCompany"":""Stokes"",""Task_DestCompany"":""Tradeaux""}")
        g15.Clear()
        g15.DrawUserNameAndTime(New Objects.Users.User(whoami.Result.User))
        g15.DrawLiveData(ets)
        g15.DrawTask(task, ets)
        Dim screen = Shown(g15)
        Assert.Contains("LCDMarquee (76,0 84x8) Max Fahrer", screen)
        ' Remaining distance is 250000 − 50000 = 200000 m, shown as 200 km, and the progress bar
        ' shows 200000 of 250000.
        Assert.Contains("LCDLabel (76,19 41x8) 200 km", screen)
        ' A speed of 72.4 is shown as the whole number 72.
        Assert.Contains("LCDLabel (117,19 43x8) 72 km/h", screen)
        Assert.Contains("LCDMarquee (76,27 84x8) Hannover", screen)
        Assert.Contains("LCDProgressBar (0,36 160x7) 200000/250000", screen)
        Assert.Contains("LCDMarquee (0,28 74x8) Berlin (Stokes)", screen)
        Assert.Contains("LCDMarquee (0,0 74x8) Hamburg (Tradeaux)", screen)
        ' The weight is concatenated from a Double, so its decimal separator follows the current
        ' culture.
        Assert.Contains("LCDMarquee (9,10 65x8) " & 12.5 & " t", screen)
        Assert.Contains("LCDMarquee (9,19 65x8) Maschinenteile", screen)

        ' Button 2 switches the lower right line from the nearby town to the truck's maker and
        ' model at the next draw.
        App(g15).PressButton(2)
        g15.DrawLiveData(ets)
        Assert.Contains("LCDMarquee (76,27 84x8) Scania R 450", Shown(g15))

        ' Unshowing removes the task's controls from the screen and sets the field to Nothing.
        g15.UnshowCollection(g15.coll_task)
        Assert.Null(g15.coll_task)
        Assert.DoesNotContain(Shown(g15), Function(c) c.Contains("Maschinenteile"))
        ' With no task and state 3, the task area is filled from the bus fields: line and circuit
        ' as 12/3, plus the next stop.
        g15.DrawTask(Nothing, Driver("{""State"":3,""OMSI_Line"":""12"",""OMSI_Circ"":""3"",""OMSI_Dest"":""Bahnhof"",""OMSI_Delay"":""+1"",""OMSI_Next"":""Markt""}"))
        Assert.Contains("LCDMarquee (0,28 74x8) 12/3", Shown(g15))
        Assert.Contains("LCDMarquee (9,19 65x8) Markt", Shown(g15))

        Dim ats As New G15("ATS", False)
        ' Game 1 shows imperial units: 100 km/h becomes 62 mph, and 200000 − 39066 = 160934 m
        ' becomes 100 mi.
        ats.DrawLiveData(Driver("{""State"":1,""SCS_Game"":1,""SCS_TotalDistance"":200000,""SCS_CurrentDistance"":39066,""SCS_Velocity"":100,""SCS_NearBy"":""Reno""}"))
        Assert.Contains("LCDLabel (117,19 43x8) 62 mph", Shown(ats))
        Assert.Contains("LCDLabel (76,19 41x8) 100 mi", Shown(ats))
        conn.ExitConnection()
    End Function

    <Fact>
    Public Sub G15MessageBoxWrapsAndCloses()
        Dim g15 As New G15("Test", False)
        Dim configured = False
        AddHandler g15.Configure, Sub() configured = True
        ' The text is too long for one line and is wrapped at word boundaries over three labels.
        g15.DrawMsgBox("Titel", "Dies ist eine sehr lange Nachricht, die auf drei Zeilen verteilt wird, weil sie nicht passt.")
        Dim screen = Shown(g15)
        Assert.Contains("LCDMarquee (4,4 152x8) Titel", screen)
        Assert.Contains("LCDLabel (4,13 152x9) Dies ist eine sehr lange Nachricht,", screen)
        Assert.Contains("LCDLabel (4,22 152x9) die auf drei Zeilen verteilt wird,", screen)
        Assert.Contains("LCDLabel (4,31 146x9) weil sie nicht passt.", screen)
        ' Button 3 closes the box.
        App(g15).PressButton(3)
        Assert.DoesNotContain(Shown(g15), Function(c) c.Contains("Titel"))
        ' The first box's 30 s wait leaves a later box open.
        Threading.Thread.Sleep(2000)
        g15.DrawMsgBox("Zweite", "Nachricht")
        ' The 2 s and 29 s sleeps together pass the first box's 30 s mark but not the second
        ' box's.
        Threading.Thread.Sleep(29000)
        Assert.Contains("LCDMarquee (4,4 152x8) Zweite", Shown(g15))
        ' PressConfigure raises the G15's Configure event.
        App(g15).PressConfigure()
        Assert.True(configured)
    End Sub

    <Fact>
    Public Sub PushesBecomeNotificationsAndLiveData()
        Dim g15 As New G15("Test", False)
        ' Points StartUp at this test's server port, with the key and Windows notifications turned
        ' on.
        StartUp.Settings = New JSONKeyValue("{""server"":{""ip"":""127.0.0.1"",""apiport"":" & Server.Port & "},""notificator"":{""apikey"":""demo-api-key"",""windows"":true}}")
        ' Setting the non-public static g15 property makes StartUp draw on this test's G15.
        StartUpType.GetProperty("g15", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, g15)
        StartUp.CreateNI()
        StartUp.ConnecttoServer()
        ' The server's data holds a velocity that shows as 72 km/h once the first live data has
        ' arrived.
        WaitFor(Function() Shown(g15).Contains("LCDLabel (117,19 43x8) 72 km/h"))

        ' A new-message push carries the conversation and the message as two JSON arguments.
        Server.Push("\newPM {""_ID"":1,""_Subject"":""Tour morgen""} {""_ID"":5,""_Sender"":{""_ID"":8,""_UserName"":""Erika""},""_Message"":""Bist du dabei?""}")
        ' The push appears as a message box titled with the conversation's subject, with the
        ' sender's name before the text.
        WaitFor(Function() Shown(g15).Contains("LCDMarquee (4,4 152x8) Neue Nachricht in Tour morgen"))
        Assert.Contains("LCDLabel (4,13 152x9) Erika: Bist du dabei?", Shown(g15))

        ' A partial update carrying only the velocity, where 90.2 shows as 90.
        Server.Push("\ownConvoyInfoUpdated [{""_Key"":""SCS_Velocity"",""Value"":90.2}]")
        WaitFor(Function() Shown(g15).Contains("LCDLabel (117,19 43x8) 90 km/h"))
        ' The notify icon is disposed so it doesn't stay in the tray after the test.
        CType(StartUpType.GetField("ni", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Windows.Forms.NotifyIcon).Dispose()
    End Sub
End Class
