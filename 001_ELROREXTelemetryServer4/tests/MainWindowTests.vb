' Drives the main window through reflection, against the registry under MONO_REGISTRY_PATH and
' real processes. The status test removes the plugin value, then adds it, then starts a process
' named like the game, then posts to the server, and calls the private checkState after each step
' to see the status label and colours move one stage further. The tray test checks that closing
' only hides the window and that a shutdown close is let through. Each test ends with Dispose,
' which stops the window's private Server before disposing the form, so port 25552 is free for the
' next test.
Imports System.Net
Imports System.Reflection
Imports Microsoft.Win32
Imports Res = ELROREX.Telemetry.Server4.My.Resources.Resources

''' <summary>
''' The window under Xvfb, with the registry in MONO_REGISTRY_PATH (build.sh sets a scratch one).
''' </summary>
Public Class MainWindowTests
    Private Const PluginKey = "SOFTWARE\SCS Software\Euro Truck Simulator 2\Plugins"

    ''' <summary>
    ''' Calls a private instance method by name; GetMethod returns Nothing for a name that doesn't
    ''' exist, so a renamed handler fails here with a NullReferenceException.
    ''' </summary>
    Private Shared Sub Invoke(window As MainWindow, name As String, ParamArray args As Object())
        GetType(MainWindow).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(window, args)
    End Sub

    Private Shared Sub Dispose(window As MainWindow)
        ' The window's Server is stopped first, so port 25552 is released for the next test that
        ' binds it.
        CType(GetType(MainWindow).GetField("Server", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(window), Server).Stopp()
        window.Dispose()
    End Sub

    ''' <summary>
    ''' A copy of /bin/sleep under the given name puts that name in the process list; 60 s outlives
    ''' the checks, and the caller kills it.
    ''' </summary>
    Private Shared Function StartProcessNamed(name As String) As Process
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), name)
        File.Copy("/bin/sleep", path, True)
        Return Process.Start(path, "60")
    End Function

    <Fact>
    Public Sub StatusFollowsRegistryGameProcessAndServer()
        ' DeleteValue with False doesn't throw when the value is missing, so the test starts not
        ' installed whatever an earlier run left.
        Registry.LocalMachine.CreateSubKey(PluginKey).DeleteValue("ELROREXTelemetry", False)
        Dim window As New MainWindow()
        window.Show()
        Try
            Assert.NotEmpty(window.LB_IPs.Items)
            ' Each octet is padded to three characters with spaces or digits, e.g. "192.168.  1.
            ' 20:25552".
            Assert.All(window.LB_IPs.Items.Cast(Of String), Sub(ip) Assert.Matches("^[ \d]{3}\.[ \d]{3}\.[ \d]{3}\.[ \d]{3}:25552$", ip))
            Assert.Equal(Res.State_NotInstalled, window.LBL_status.Text)

            Registry.LocalMachine.CreateSubKey(PluginKey).SetValue("ELROREXTelemetry", "cyrovan-telemetry-64.dll")
            Invoke(window, "checkState")
            Assert.Equal(Res.State_NoGame, window.LBL_status.Text)
            Assert.Equal(Color.Red, window.LBL_ets_state.ForeColor)

            ' Only a running process with this name moves the state from no game to connected
            ' without data.
            Dim game = StartProcessNamed("eurotrucks2")
            Try
                Invoke(window, "checkState")
                Assert.Equal(Res.State_Connected_NoGame, window.LBL_status.Text)
                Assert.Equal(Color.DarkOrange, window.LBL_ets_state.ForeColor)
                Assert.Equal("ETS2", window.LBL_ets_state.Text)

                Using web As New WebClient
                    ' One post counts as connected for 5 s in Server, so checkState is called
                    ' right after.
                    web.UploadString("http://localhost:25552/ets", "{}")
                End Using
                Invoke(window, "checkState")
                Assert.Equal(Res.State_Connected, window.LBL_status.Text)
                Assert.Equal(Color.Lime, window.LBL_status.ForeColor)
            Finally
                game.Kill()
            End Try
        Finally
            Dispose(window)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingHidesToTrayAndATrayClickShows()
        Dim window As New MainWindow()
        window.Show()
        Try
            window.Close()
            Assert.False(window.Visible)
            Assert.False(window.IsDisposed)
            Invoke(window, "NI_telemetry_Click", window, EventArgs.Empty)
            Assert.True(window.Visible)
            ' A close caused by a system shutdown must not be cancelled into hiding.
            Dim shutdown As New Windows.Forms.FormClosingEventArgs(Windows.Forms.CloseReason.WindowsShutDown, False)
            Invoke(window, "MainWindow_Closing", window, shutdown)
            Assert.False(shutdown.Cancel)
        Finally
            Dispose(window)
        End Try
    End Sub
End Class
