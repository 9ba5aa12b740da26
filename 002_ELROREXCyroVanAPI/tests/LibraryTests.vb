' Tests the API's non-network jobs by calling them as a caller would: live driver data, settings,
' save-game listing, SII parsing and decryption, web answers, layout and farm server reading, bus
' telemetry and maintenance costs. Tests that need files write them into a scratch folder under
' the temp path. Web answers come from a LocalWeb listener, reached through a swapped shared
' HttpClient or an http_proxy variable. Private members are reached by reflection only where a
' test must see state the public surface hides.
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.Objects.SaveGame
Imports ICSharpCode.SharpZipLib.Zip.Compression.Streams

''' <summary>
''' The API's jobs beside the connections, called as a caller calls them.
''' </summary>
Public Class LibraryTests
    ''' <summary>
    ''' Each instance gets a fresh folder named with a new GUID, so files written by one test never
    ''' collide with another's.
    ''' </summary>
    Private ReadOnly Scratch As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "api-" & Guid.NewGuid().ToString("N"))).FullName

    ''' <summary>
    ''' Writes the text under Scratch at a relative path, creating missing folders first, and
    ''' returns the full path to hand to the code under test.
    ''' </summary>
    Private Function WriteFile(relative As String, text As String) As String
        Dim file = Path.Combine(Scratch, relative)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    <Fact>
    Public Sub DriverInfoFollowsConvoyInfoUpdates()
        ' The constructor turns the numeric State 2 from JSON into the InDrive value.
        Dim info As New DriverInfo(JSONManagement.FromJSON(Of ConvoyInfo)("{""State"":2,""SCS_Velocity"":72.4,""SCS_NearBy"":""Hannover""}"))
        Assert.Equal(ConvoyInfoDriveState.InDrive, info.State)
        Dim changed As New List(Of String)
        ' Records each changed property name in order, so the list shows which refreshes actually
        ' raised events.
        AddHandler info.PropertyChanged, Sub(sender As Object, e As PropertyChangedEventArgs) changed.Add(e.PropertyName)
        ' Only the velocity changes value here; NearBy carries the same town as before and raises
        ' nothing, and the unknown key is passed over without an error.
        info.RefreshData(JSONManagement.FromJSON(Of List(Of ConvoyInfoPart))("[{""_Key"":""SCS_Velocity"",""Value"":80.5},{""_Key"":""SCS_NearBy"",""Value"":""Hannover""},{""_Key"":""Unknown"",""Value"":1}]"))
        info.RefreshData({New ConvoyInfoPart("State", ConvoyInfoDriveState.Paused)}.ToList())
        Assert.Equal(80.5, info.SCS_Velocity)
        Assert.Equal(ConvoyInfoDriveState.Paused, info.State)
        Assert.Equal({"SCS_Velocity", "State"}, changed)
        ' Building a part in code with an unknown key throws, unlike an unknown key read from
        ' JSON.
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New ConvoyInfoPart("Unknown", 1))
    End Sub

    <Fact>
    Public Sub SettingsAndJsonRoundTrip()
        ' Keys are dotted paths into nested JSON objects; notificator exists but is empty.
        Dim settings As New JSONKeyValue("{""server"":{""ip"":""127.0.0.1""},""notificator"":{}}")
        ' An existing value wins over the given default.
        Assert.Equal("127.0.0.1", settings.GetValue(Of String)("server.ip", "server.example"))
        ' A missing key returns the default; the round trip below shows the default is also stored
        ' in the settings.
        Assert.Equal(45349, settings.GetValue(Of Integer)("server.apiport", 45349))
        Assert.Equal("demo-api-key", settings.GetValue(Of String)("notificator.apikey", "demo-api-key"))
        settings.SetValue("notificator.windows", False)
        settings.SetValue("stw.ips", New List(Of String) From {"127.0.0.1"})
        settings.SetValue("server.ip", "10.0.0.1")
        ' Serialising and parsing again checks that set values, including a list, survive along
        ' with the defaults asked for above.
        Dim again As New JSONKeyValue(settings.ToJson())
        Assert.False(again.GetValue(Of Boolean)("notificator.windows", True))
        ' Read without a default, this only passes because the earlier GetValue call stored its
        ' default.
        Assert.Equal("demo-api-key", again.GetValue(Of String)("notificator.apikey"))
        Assert.Equal({"127.0.0.1"}, again.GetValue(Of List(Of String))("stw.ips"))
        Assert.Equal(45349, again.GetValue(Of Integer)("server.apiport"))
        Assert.Equal("10.0.0.1", again.GetValue(Of String)("server.ip"))

        ' The JSON names carry a leading underscore, while the values are read back as ID and
        ' FormatName.
        Dim user = JSONManagement.FromJSON(Of Users.User)("{""_ID"":7,""_UserName"":""Max""}")
        Dim copy = JSONManagement.FromJSON(Of Users.User)(JSONManagement.ToJSON(user))
        Assert.Equal(7, copy.ID)
        Assert.Equal("Max", copy.FormatName)
        Assert.Equal(7, New Users.UserWithMapLocation(copy, 1, 2).ID)
        ' The converter reads a bare number as seconds, so 90 becomes one and a half minutes.
        Assert.Equal(TimeSpan.FromSeconds(90), Newtonsoft.Json.JsonConvert.DeserializeObject(Of TimeSpan)("90", New UTCTimeSpanConverter()))
    End Sub

    <Fact>
    Public Sub SaveDataListsTheSavesOfEachProfile()
        Dim profile = Path.Combine("ETS", "profiles", "4D6178")
        WriteFile(Path.Combine(profile, "profile.sii"), "SiiNunit" & vbLf & "{" & vbLf & "user_profile : _nameless.1 {" & vbLf & " profile_name: ""Erika M""" & vbLf & "}" & vbLf & "}" & vbLf)
        ' file_time is Unix seconds, expected below as UTC converted to local time; this file uses
        ' CRLF line ends and the profile file LF, so both are parsed.
        WriteFile(Path.Combine(profile, "save", "1", "info.sii"), "SiiNunit" & vbCrLf & "{" & vbCrLf & "save_container : _nameless.2 {" & vbCrLf & " name: ""Feierabend: Hamburg""" & vbCrLf & " file_time: 1700000000" & vbCrLf & "}" & vbCrLf & "}" & vbCrLf)
        ' An autosave folder with no info.sii must not produce an entry.
        Directory.CreateDirectory(Path.Combine(Scratch, profile, "save", "autosave_1"))
        ' The second game's folder doesn't exist and the list passed is empty; neither adds a
        ' save.
        Dim saves = SaveData.getSaveData(Path.Combine(Scratch, "ETS"), Path.Combine(Scratch, "ATS"), New List(Of String))
        Dim save = Assert.Single(saves)
        Assert.Equal("Feierabend: Hamburg", save.Name)
        ' The profile name is built from a game prefix, the profile_name value and the profile
        ' folder name in brackets.
        Assert.Equal("ETS2: Erika M (4D6178)", save.ProfileName)
        Assert.Equal(New Date(2023, 11, 14, 22, 13, 20, DateTimeKind.Utc).ToLocalTime(), save.Savetime)
        ' Path points to game.sii inside the save's own folder, not to info.sii.
        Assert.EndsWith(Path.Combine("save", "1", "game.sii"), save.Path)
    End Sub

    <Fact>
    Public Sub SiiUnitsArraysCommentsAndIncludes()
        WriteFile("part.sui", "player : _nameless.p {" & vbLf & " money: 500" & vbLf & "}" & vbLf)
        ' Holds a block comment, a # comment, an array with a count and indexed entries, an empty
        ' array and an include of a second file named relative to this one.
        Dim file = WriteFile("game.sii", String.Join(vbLf, "SiiNunit", "{", "/* a comment on one line */", "economy : _nameless.1 {",
            " game_time: 1234", " trucks: 2", " trucks[0]: _nameless.t1", " trucks[1]: _nameless.t2", " drivers: 0", " # a comment", "}", "@include: ""part.sui""", "}"))
        Dim unit As New SIINunit(file)
        Assert.Equal("1234", unit.MainPart.Variables("game_time").Value)
        Assert.Equal({"_nameless.t1", "_nameless.t2"}, unit.MainPart.Variables("trucks").Array)
        ' A count of 0 with no indexed lines gives an empty array, not Nothing.
        Assert.Empty(unit.MainPart.Variables("drivers").Array)
        ' Parts from the included file join the Parts dictionary under their own names.
        Assert.Equal("500", unit.Parts("_nameless.p").Variables("money").Value)
        ' Reading Value on an array variable throws instead of returning a string.
        Assert.Throws(Of InvalidCastException)(Function() unit.MainPart.Variables("trucks").Value)
        ' Assigning Array replaces the old count of 0; ToString then writes the new count line and
        ' one indexed line per item, joined with vbNewLine.
        unit.MainPart.Variables("drivers").Array = {"_nameless.d1", "_nameless.d2"}
        Assert.Contains(" drivers: 2" & vbNewLine & " drivers[0]: _nameless.d1" & vbNewLine & " drivers[1]: _nameless.d2", unit.ToString())
    End Sub

    <Fact>
    Public Sub UncryptSIIFileOpensEncryptedAndKeepsPlainFiles()
        Dim plain = WriteFile("plain.sii", "SiiNunit" & vbLf & "{" & vbLf & "}" & vbLf)
        ' A file that is already plain text counts as success and is left exactly as it was.
        Assert.True(UncryptSIIFile(plain))
        Assert.Equal("SiiNunit" & vbLf & "{" & vbLf & "}" & vbLf, IO.File.ReadAllText(plain))

        ' Builds an encrypted file by hand: the text is deflated, padded, encrypted with AES-CBC
        ' and placed behind a 56-byte header.
        Dim packed As New MemoryStream()
        Using deflate As New DeflaterOutputStream(packed)
            Dim content = System.Text.Encoding.UTF8.GetBytes("SiiNunit" & vbLf & "{" & vbLf & "}" & vbLf)
            deflate.Write(content, 0, content.Length)
        End Using
        Dim body = packed.ToArray()
        ' With PaddingMode.None the cipher takes only whole 16-byte blocks, so the body is padded
        ' with zero bytes to the next multiple of 16, e.g. 21 bytes become 32.
        Array.Resize(body, ((body.Length + 15) \ 16) * 16)
        ' The header starts with the four ASCII bytes ScsC and carries the IV at offset 36.
        Dim header(55) As Byte
        Text.Encoding.ASCII.GetBytes("ScsC").CopyTo(header, 0)
        Dim iv(15) As Byte
        ' Seed 1 gives the same IV on every run.
        Call New Random(1).NextBytes(iv)
        iv.CopyTo(header, 36)
        Using aes As Aes = Aes.Create()
            aes.Mode = CipherMode.CBC
            aes.Padding = PaddingMode.None
            body = aes.CreateEncryptor(New Byte(31) {}, iv).TransformFinalBlock(body, 0, body.Length)
        End Using
        Dim encrypted = Path.Combine(Scratch, "encrypted.sii")
        IO.File.WriteAllBytes(encrypted, header.Concat(body).ToArray())
        ' Success replaces the file's contents with the decrypted, inflated text.
        Assert.True(UncryptSIIFile(encrypted))
        Assert.StartsWith("SiiNunit", IO.File.ReadAllText(encrypted))

        ' Same header, but a 32-byte body that is not the packed text, so the call must report
        ' failure.
        IO.File.WriteAllBytes(encrypted, header.Concat(New Byte(31) {}).ToArray())
        Assert.False(UncryptSIIFile(encrypted))
    End Sub

    <Fact>
    Public Sub TruckersMPAnswersAreParsed()
        Using web As New LocalWeb()
            ' Answers are keyed by path only; the swapped client sends every request here,
            ' whatever host it names.
            web.Answers("/v2/player/42") = "{""error"":false,""response"":{""id"":42,""name"":""Max"",""steamID64"":76561198000000000,""vtc"":null}}"
            web.Answers("/v2/bans/42") = "{""error"":false,""response"":[{""expiration"":null,""timeAdded"":""2024-01-02 10:00:00"",""active"":true,""reason"":""Rammen"",""adminName"":""Admin""}]}"
            web.Answers("/v2/servers") = "{""error"":false,""response"":[{""id"":1,""game"":""ETS2"",""name"":""Simulation 1"",""players"":120,""maxplayers"":4000,""online"":true}]}"
            web.Answers("/v2/game_time") = "{""error"":false,""game_time"":600}"
            ' Funktionen.HttpClient is shared, so the original is restored in Finally and a
            ' failing assertion cannot leave later code talking to this listener.
            Dim original = Funktionen.HttpClient
            Funktionen.HttpClient = web.Client()
            Try
                Assert.Equal("Max", TruckersMP.PlayerAnswer.GetAnswer("42").Result.response.name)
                Dim ban = Assert.Single(TruckersMP.BanAnswer.GetAnswer("42").Result.response)
                Assert.Equal("Rammen", ban.reason)
                Assert.Null(ban.expiration)
                Assert.Equal(120, TruckersMP.ServerAnswer.GetAnswer().Result.response(0).players)
                ' A game_time of 600 comes back as 10:00 on the first day, that is 600 minutes.
                Assert.Equal(New DateTime(1, 1, 1, 10, 0, 0), TruckersMP.GameTime.GetAnswer().Result.Time)
                ' No answer is set for player 7, so the listener replies 500 with an empty body
                ' and GetAnswer yields Nothing instead of throwing.
                Assert.Null(TruckersMP.PlayerAnswer.GetAnswer("7").Result)
            Finally
                Funktionen.HttpClient = original
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub IPLocationIsLookedUpThroughTheProxySetting()
        Using web As New LocalWeb()
            web.Answers("/json/192.0.2.7") = "{""status"":""success"",""country"":""Germany"",""countryCode"":""DE"",""city"":""Berlin"",""lat"":52.5,""lon"":13.4,""mobile"":true,""query"":""192.0.2.7""}"
            ' IPLocation gets no client here; it reaches the listener because http_proxy points at
            ' it, and the listener matches the request on its path.
            Environment.SetEnvironmentVariable("http_proxy", web.Url)
            Dim location As New IPLocation("192.0.2.7")
            Assert.Equal("Berlin", location.City)
            Assert.Equal(13.4, location.Longitude)
            Assert.True(location.Mobile)
            Assert.Equal("192.0.2.7", location.IP)
        End Using
    End Sub

    <Fact>
    Public Sub STWConnectReadsTheLayout()
        ' The simulator loads scenario.xml from the folder the test assembly runs in.
        Dim simulator As New STSSimulator.Simulator(Path.Combine(Path.GetDirectoryName(GetType(LibraryTests).Assembly.Location), "scenario.xml"))
        simulator.Start()
        Try
            ' TrySetResult keeps only the first value, so repeated events can't fault the sources.
            Dim layout As New TaskCompletionSource(Of String)
            Dim connected As New TaskCompletionSource(Of Boolean)
            Dim refresh As Task
            Using connect As New Other.STWConnect("127.0.0.1")
                AddHandler connect.AnlageChanged, Sub(name) layout.TrySetResult(name)
                AddHandler connect.ConnectionStateChanged, Sub(state) connected.TrySetResult(state)
                ' Waits up to 15 s for the first connection state, which must be True.
                Assert.True(connected.Task.Wait(15000))
                Assert.True(connected.Task.Result)
                Assert.Equal("Musterstadt", layout.Task.Result)
                Assert.Equal("Musterstadt", connect.Anlage)
                ' The refresh loop is a private field, read by reflection before Dispose so its
                ' end can be checked afterwards.
                refresh = CType(GetType(Other.STWConnect).GetField("RefreshTask", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(connect), Task)
            End Using
            ' Disposing the connection must end the refresh task within 5 s.
            Assert.True(refresh.Wait(5000))
        Finally
            simulator.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub FS19ServerStatsAreRead()
        Dim controller As New FS19.FS19Controller()
        Assert.True(controller.ReadServerXML("<Server game=""Farming Simulator 19"" name=""Hof""><Slots capacity=""2"" numUsed=""1"">" &
            "<Player isUsed=""true"" isAdmin=""true"" uptime=""2.5"" x=""10.5"" z=""3"">Bauer</Player><Player isUsed=""false"" /></Slots>" &
            "<Vehicles><Vehicle name=""Fendt"" category=""tractors"" type=""tractor"" x=""1"" y=""2"" z=""3"" fillTypes=""DIESEL"" fillLevels=""100"" controller=""Bauer"" /></Vehicles></Server>"))
        ' The unused slot is dropped, leaving only the used player.
        Dim player = Assert.Single(controller.Slots)
        Assert.Equal("Bauer", player.name)
        ' An uptime of 2.5 comes back as 2.
        Assert.Equal(2, player.uptime)
        Assert.Equal(10.5D, player.X)
        ' The player has no y attribute, so Y stays Nothing while X is read as a Decimal.
        Assert.Null(player.Y)
        Assert.Equal("Fendt", Assert.Single(controller.Vehicles).Name)
    End Sub

    <Fact>
    Public Sub OMSIDataDerivesItsValues()
        Dim data As New Telemetry.OMSI.OMSIData With {
            .stringvars = New Telemetry.OMSI.StringVars With {.IBIS_Delay_rot = "-3:30"},
            .systemvars = New Telemetry.OMSI.SystemVars With {.Year = 2020, .DayOfYear = 32, .Time = 3600},
            .vars = New Telemetry.OMSI.Vars With {.AFR4_Linie = 12, .IBIS_Linie_Suffix = 3, .kmcounter_km = 1234, .kmcounter_m = 500}}
        ' A delay with a leading minus in m:ss form becomes a negative TimeSpan, so -3:30 is minus
        ' three and a half minutes.
        Assert.Equal(-New TimeSpan(0, 3, 30), data.Delay)
        ' Day 32 of the year is the first of the second month, and a Time of 3600 seconds adds one
        ' hour.
        Assert.Equal(New Date(2020, 2, 1, 1, 0, 0), data.Time)
        ' Line joins the line number padded to three digits with the suffix padded to two, so 12
        ' and 3 give 01203.
        Assert.Equal("01203", data.Line)
        ' Kilometres and metres are combined: 1234 km and 500 m give 1234.5.
        Assert.Equal(1234.5, data.Odometer)
        ' With no stop data, NextStop is an empty string.
        Assert.Equal("", data.NextStop)
        Assert.False(New OMSI.BusStop().isString("Markt"))
        ' Here the separate minute, second and state fields are used; the empty seconds count as
        ' zero, and the minus state makes the two minutes negative.
        data.stringvars = New Telemetry.OMSI.StringVars With {.IBIS_Delay_min = "2", .IBIS_Delay_sec = "", .IBIS_Delay_state = "-"}
        Assert.Equal(-TimeSpan.FromMinutes(2), data.Delay)
    End Sub

    <Fact>
    Public Sub EnumValuesAreDistinct()
        ' The member count must equal the number of distinct integer values, so no two members may
        ' share a value.
        For Each type In {GetType(SpeditionChangeEntryType), GetType(TruckNeedsEnum)}
            Assert.Equal([Enum].GetNames(type).Length, [Enum].GetValues(type).Cast(Of Integer)().Distinct().Count())
        Next
    End Sub

    <Fact>
    Public Sub CompanyCitiesAreHashedByCompanyAndCity()
        ' The two entries differ in their own ID but share company 3 and city 4.
        Dim first = JSONManagement.FromJSON(Of Maps.CompanyCity)("{""_ID"":1,""_Company"":{""_ID"":3},""_City"":{""_ID"":4}}")
        Dim second = JSONManagement.FromJSON(Of Maps.CompanyCity)("{""_ID"":2,""_Company"":{""_ID"":3},""_City"":{""_ID"":4}}")
        ' The set keeps only one, so equality and hashing rest on company and city alone.
        Assert.Single(New HashSet(Of Maps.CompanyCity) From {first, second})
    End Sub

    <Fact>
    Public Sub OfflineTaskFromASavegameJobIsFinished()
        Dim task As New Offline.OfflineTask(New PlayerJob With {.cargo = "cargo.holz", .source_company = "company.volatile.tradeaux.berlin", .target_company = "company.volatile.stokes.hamburg", .mass = 12000}, False)
        ' The telemetry passed has an empty job, cargo and truck, and the last argument is an
        ' empty string; finishing still succeeds.
        task.FinishTask(New Telemetry.ETS.ETSData With {.job = New Telemetry.ETS.Job With {.cargo = New Telemetry.ETS.Cargo()}, .truck = New Telemetry.ETS.Truck()}, "")
        ' Finishing records exactly one position, and its new state is Done.
        Assert.Equal(ETSTaskState.Done, Assert.Single(task.TaskPositions).StateChangeTo)
    End Sub

    <Fact>
    Public Sub MaintenanceIsCostedByItsWholeHours()
        ' Expected here: 30 hours in the own workshop and 31 outside; the costs work out to 50 per
        ' internal hour and 100 per external hour.
        Dim engine As New Speditions.NeededTruckMaintenance(MaintenanceKind.Engine, 1000, 50, 0, GameEnum.ETS2)
        Assert.Equal(TimeSpan.FromHours(30), engine.InternalTime)
        Assert.Equal(TimeSpan.FromHours(31), engine.ExternalTime)
        Assert.Equal(1500, engine.InternalCost)
        Assert.Equal(3100, engine.ExternalCost)
        ' With 100 and 50 for the trailer check, the internal cost comes to 200.
        Dim trailer As New Kontor.NeededTrailerMaintenance(MaintenanceKind.MainCheck, 100, 50, 0, GameEnum.ATS)
        Assert.Equal(200, trailer.InternalCost)
    End Sub
End Class
