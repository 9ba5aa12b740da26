''' <summary>
''' The program started with its switches, as a user starts it: the registry in a scratch
''' MONO_REGISTRY_PATH and the netsh stand-in on PATH. A message box ends each switch, so the
''' program is ended by the test once the effects are there.
''' </summary>
Public Class SwitchTests
    ''' <summary>
    ''' A fresh directory per test instance holds the registry and the netsh log, so tests never see
    ''' each other's state.
    ''' </summary>
    Private ReadOnly Scratch As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "telemetry-" & Guid.NewGuid().ToString("N"))).FullName

    Private Function Start(ParamArray args As String()) As Process
        Return StartWith("mono", args)
    End Function

    Private Function StartWith(mono As String, ParamArray args As String()) As Process
        ' The stubs directory four levels above the test assembly goes first on PATH, so the netsh
        ' the program runs is the one in stubs, whose calls the tests read back from NETSH_LOG.
        Dim stubs = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(SwitchTests).Assembly.Location), "..", "..", "..", "..", "stubs"))
        ' The program path is quoted because it may contain spaces; the switches are joined
        ' unquoted.
        Dim info As New ProcessStartInfo(mono, """" & Path.Combine(Path.GetDirectoryName(GetType(SwitchTests).Assembly.Location), "ELROREXTelemetryServer4.exe") & """ " & String.Join(" ", args)) With {.UseShellExecute = False}
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(Scratch, "registry")
        info.EnvironmentVariables("NETSH_LOG") = Path.Combine(Scratch, "netsh.log")
        info.EnvironmentVariables("PATH") = stubs & ":" & Environment.GetEnvironmentVariable("PATH")
        Return Process.Start(info)
    End Function

    Private Function PluginValue(game As String) As String
        ' The path mirrors the plugin key below LocalMachine in lower case, with the key's values
        ' in values.xml, so the value is checked by plain text search.
        Dim values = Path.Combine(Scratch, "registry", "LocalMachine", "software", "scs software", game, "plugins", "values.xml")
        ' A missing file reads as empty, so the Contains checks simply fail until the program
        ' writes it.
        Return If(File.Exists(values), File.ReadAllText(values), "")
    End Function

    Private Function NetshCalls() As String()
        Dim log = Path.Combine(Scratch, "netsh.log")
        Return If(File.Exists(log), File.ReadAllLines(log), {})
    End Function

    ''' <summary>
    ''' Polls every 200 ms for up to 30 s, then asserts once more, so a timeout fails with the
    ''' condition still false.
    ''' </summary>
    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim until = Date.Now.AddSeconds(30)
        While Not condition() AndAlso Date.Now < until
            Threading.Thread.Sleep(200)
        End While
        Assert.True(condition())
    End Sub

    <Fact>
    Public Sub InstallAndUninstallSetRegistryAndNetsh()
        ' The program stays open on its message box, so the test waits for the effects and then
        ' kills it.
        Dim program = Start("-install")
        Try
            WaitFor(Function() PluginValue("euro truck simulator 2").Contains("cyrovan-telemetry-64.dll") AndAlso PluginValue("american truck simulator").Contains("cyrovan-telemetry-64.dll"))
            ' Exactly two calls: the URL reservation and the firewall rule, checked in that order
            ' below.
            WaitFor(Function() NetshCalls().Length = 2)
        Finally
            program.Kill()
        End Try
        Assert.Equal("http add urlacl url=http://+:25552/ user=Everyone", NetshCalls()(0))
        Assert.Equal("advfirewall firewall add rule name=CyroVan Telemetry dir=in action=allow protocol=TCP localport=25552", NetshCalls()(1))

        ' The same scratch directory is reused, so uninstall works on what install left, and its
        ' two netsh calls become the third and fourth log lines.
        program = Start("-uninstall")
        Try
            WaitFor(Function() Not PluginValue("euro truck simulator 2").Contains("ELROREXTelemetry") AndAlso Not PluginValue("american truck simulator").Contains("ELROREXTelemetry"))
            WaitFor(Function() NetshCalls().Length = 4)
        Finally
            program.Kill()
        End Try
        Assert.Equal("http delete urlacl url=http://+:25552/", NetshCalls()(2))
        Assert.Equal("advfirewall firewall delete rule name=CyroVan Telemetry dir=in protocol=TCP localport=25552", NetshCalls()(3))
    End Sub

    ''' <summary>
    ''' Mono names another process by its executable, so the copies run on a copy of mono named
    ''' like the program, as the README starts it.
    ''' </summary>
    <Fact>
    Public Sub AnotherCopyIsEndedAtStart()
        ' A copy of the running mono named like the program makes both processes carry that name,
        ' which is what the program looks for at start.
        Dim mono = Path.Combine(Scratch, "ELROREXTelemetryServer4")
        File.Copy(Process.GetCurrentProcess().MainModule.FileName, mono)
        Dim first = StartWith(mono)
        ' 3 s lets the first copy finish starting before the second appears.
        Threading.Thread.Sleep(3000)
        Assert.False(first.HasExited)
        Dim second = StartWith(mono)
        Try
            ' The second start must end the first within 30 s; the second is killed either way.
            Assert.True(first.WaitForExit(30000))
        Finally
            If Not first.HasExited Then first.Kill()
            second.Kill()
        End Try
    End Sub
End Class
