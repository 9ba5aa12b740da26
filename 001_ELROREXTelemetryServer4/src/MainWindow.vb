' Main tray window of the telemetry server. On load it starts the Server, starts a refresh timer,
' lists this machine's IPv4 addresses with the server port, and shows the tray icon. On each timer
' tick, checkState reads the Server's connection flags and the running game processes, then
' colours the status labels. Closing by the user only hides the window. The reinstall, uninstall
' and OMSI-install actions relaunch this executable elevated with a switch and then end the
' current process.
Imports System.ComponentModel
Imports Microsoft.Win32

Public Class MainWindow
    ''' <summary>
    ''' Created in MainWindow_Load and stays Nothing if its constructor throws. checkState reads its
    ''' connection flags, and CMD_close stops it.
    ''' </summary>
    Dim Server As Server
    Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Private Sub MainWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Telemetry_neu
        NI_telemetry.Icon = My.Resources.Telemetry_neu

        Log.Info("Starting Server")
        Try
            ' An HttpListenerException here is treated as missing rights to listen, and the user
            ' is told to reinstall. The timer and the IP list are still set up after either
            ' failure.
            Server = New Server()
            Server.Start()
        Catch ex As Net.HttpListenerException


            Log.Warn("Not enough Rights to start the Telemetry Server!")

            MsgBox(My.Resources.Server_Error_Reinstall, vbOKOnly)
        Catch ex As Exception
            Log.Error(ex, "Error starting Server!")
        End Try

        Log.Info("Starting Timer")
        TIM_refresh.Start()

        Log.Info("Reading IPs")
        ' A HashSet so that an address reported by more than one interface appears only once. Only
        ' IPv4 addresses of interfaces that are Up are collected.
        Dim iplist As HashSet(Of String) = New HashSet(Of String)

        Dim interfaces As Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        For Each iface As Net.NetworkInformation.NetworkInterface In interfaces
            If iface.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up Then
                Dim unicastAddress As Net.NetworkInformation.UnicastIPAddressInformation
                For Each unicastAddress In iface.GetIPProperties().UnicastAddresses
                    If unicastAddress.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                        iplist.Add(unicastAddress.Address.ToString())
                    End If
                Next
            End If
        Next

        For Each i As String In iplist
            Dim ip = ""

            For Each octet In i.Split("."c)
                ip += If(ip = "", "", ".") + If(octet.Length = 1, " " & octet & " ", If(octet.Length = 2, " " & octet, octet))
            Next
            LB_IPs.Items.Add(ip + ":25552")
        Next

        Log.Info("Showing Icon")
        NI_telemetry.Visible = True

        Log.Info("Updating State")
        checkState()


        Dim t As New ToolTip
        t.SetToolTip(LBL_omsi_state, My.Resources.OMSI_PluginInstall)

    End Sub

    ''' <summary>
    ''' The Plugins registry value decides whether the plugin counts as installed. If that key is
    ''' absent, OpenSubKey returns Nothing, the call throws, and the catch shows State_Error.
    ''' </summary>
    Private Sub checkState()
        Try
            If Registry.LocalMachine.OpenSubKey("SOFTWARE\SCS Software\Euro Truck Simulator 2\Plugins").GetValueNames().Contains("ELROREXTelemetry") Then
                Dim etsRunning = False
                Dim omsiRunning = False
                Dim fsRunning = False

                ' ETS2 is checked before ATS with ElseIf, so only one of them is labelled. Both
                ' games use the same ConnectedETS flag.
                If Process.GetProcessesByName("eurotrucks2").Count > 0 Then
                    If Server.ConnectedETS Then
                        LBL_status.Text = My.Resources.State_Connected
                        LBL_status.ForeColor = Color.Lime
                        LBL_ets_state.ForeColor = Color.Lime
                        LBL_ets_state.Text = "ETS2"
                    Else
                        LBL_status.Text = My.Resources.State_Connected_NoGame
                        LBL_status.ForeColor = Color.DarkOrange
                        LBL_ets_state.ForeColor = Color.DarkOrange
                        LBL_ets_state.Text = "ETS2"
                    End If
                    etsRunning = True
                ElseIf Process.GetProcessesByName("amtrucks").Count > 0 Then
                    If Server.ConnectedETS Then
                        LBL_status.Text = My.Resources.State_Connected_ATS
                        LBL_status.ForeColor = Color.Lime
                        LBL_ets_state.ForeColor = Color.Lime
                        LBL_ets_state.Text = "ATS"
                    Else
                        LBL_status.Text = My.Resources.State_Connected_ATS_NoConnection
                        LBL_status.ForeColor = Color.DarkOrange
                        LBL_ets_state.ForeColor = Color.DarkOrange
                        LBL_ets_state.Text = "ATS"
                    End If
                    etsRunning = True
                Else
                    LBL_ets_state.ForeColor = Color.Red
                    etsRunning = False
                End If

                ' The game blocks run in sequence and each overwrites LBL_status, so the last
                ' running game wins the status text. With ETS2 and OMSI both running, the OMSI
                ' text is shown, while each game's own label keeps its colour.
                If Process.GetProcessesByName("Omsi").Count > 0 Then
                    If Server.ConnectedOMSI Then
                        LBL_status.Text = My.Resources.State_Connected_OMSI
                        LBL_status.ForeColor = Color.Lime
                        LBL_omsi_state.ForeColor = Color.Lime
                    Else
                        LBL_status.Text = My.Resources.State_Connected_OMSI_NoGame
                        LBL_status.ForeColor = Color.DarkOrange
                        LBL_omsi_state.ForeColor = Color.DarkOrange
                    End If
                    omsiRunning = True
                Else
                    LBL_omsi_state.ForeColor = Color.Red
                    omsiRunning = False
                End If

                If Process.GetProcessesByName("FlightSimulator").Count > 0 Then
                    If Server.ConnectedFS Then
                        LBL_status.Text = My.Resources.State_Connected_FS
                        LBL_status.ForeColor = Color.Lime
                        LBL_fs_state.ForeColor = Color.Lime
                    Else
                        LBL_status.Text = My.Resources.State_Connected_FS_NoGame
                        LBL_status.ForeColor = Color.DarkOrange
                        LBL_fs_state.ForeColor = Color.DarkOrange
                    End If
                    fsRunning = True
                Else
                    LBL_fs_state.ForeColor = Color.Red
                    fsRunning = False
                End If

                ' Only when no game process was found does the generic no-game text replace
                ' whatever the blocks above left.
                If Not etsRunning AndAlso Not omsiRunning AndAlso Not fsRunning Then
                    LBL_status.Text = My.Resources.State_NoGame
                    LBL_status.ForeColor = Color.Red
                End If
            Else
                LBL_status.Text = My.Resources.State_NotInstalled
                LBL_status.ForeColor = Color.DarkRed
            End If
        Catch ex As Exception
            Log.Error(ex, "Error updating State!")
            LBL_status.Text = My.Resources.State_Error
            LBL_status.ForeColor = Color.DarkRed
        End Try

    End Sub

    ''' <summary>
    ''' Closing the window by the user only hides it in the tray; a logoff or shutdown of Windows
    ''' closes it. Else Environment.Exit in CMD_close is the only real exit.
    ''' </summary>
    Private Sub MainWindow_Closing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Logoff, shutdown and other close reasons pass through untouched so Windows can end the
        ' program.
        If e.CloseReason <> CloseReason.UserClosing Then Return
        Log.Info("Minimize to Tray")
        Me.Visible = False
        e.Cancel = True
    End Sub

    Private Sub CMD_close_Click(sender As Object, e As EventArgs) Handles CMD_close.Click
        Log.Info("Closing")
        ' Server stays Nothing if its constructor threw in MainWindow_Load.
        Server?.Stopp()
        ' Flushes NLog before Environment.Exit, because Exit ends the process without running the
        ' normal form teardown.
        NLog.LogManager.Shutdown()
        ' The tray icon is hidden first so no stale icon remains after the process ends.
        NI_telemetry.Visible = False
        Environment.Exit(0)
    End Sub

    Private Sub CMD_reinstall_Click(sender As Object, e As EventArgs) Handles CMD_reinstall.Click
        ' Hidden before the elevated copy starts, because End below terminates this process
        ' without disposing the icon.
        NI_telemetry.Visible = False

        Dim startInfo As New ProcessStartInfo(Application.ExecutablePath, "-reinstall")
        ' "runas" requests elevation. If the user declines, Process.Start throws, and the catch
        ' restores the icon and keeps this instance running.
        startInfo.Verb = "runas"
        Try
            ' After a successful launch, End stops this instance so only the elevated copy carries
            ' on with the requested switch.
            Process.Start(startInfo)
            End
        Catch ex As Exception
            Log.Error(ex, "Error on Reinstall Click!")
            MsgBox(My.Resources.AdministratorRightsNeeded, vbOKOnly)
            NI_telemetry.Visible = True
        End Try
    End Sub

    Private Sub CMD_uninstall_Click(sender As Object, e As EventArgs) Handles CMD_uninstall.Click
        NI_telemetry.Visible = False

        ' Same elevation flow as CMD_reinstall_Click, but with the -uninstall switch.
        Dim startInfo As New ProcessStartInfo(Application.ExecutablePath, "-uninstall")
        startInfo.Verb = "runas"
        Try
            Process.Start(startInfo)
            End
        Catch ex As Exception
            Log.Error(ex, "Error on Uninstall Click!")
            MsgBox(My.Resources.AdministratorRightsNeeded, vbOKOnly)
            NI_telemetry.Visible = True
        End Try
    End Sub

    Private Sub TIM_refresh_Tick(sender As Object, e As EventArgs) Handles TIM_refresh.Tick
        ' Re-evaluates the plugin registration, game processes and Server flags on every tick, so
        ' labels follow games starting or stopping.
        checkState()
    End Sub

    Private Sub LB_IPs_Click(sender As Object, e As EventArgs) Handles LB_IPs.Click
        If LB_IPs.SelectedItems.Count <> 0 Then
            Process.Start("http://" + LB_IPs.SelectedItem.ToString.Replace(" ", ""))
            ' Clearing the selection lets the same entry be clicked again later, because a click
            ' with nothing selected does nothing.
            LB_IPs.SelectedItems.Clear()
        End If
    End Sub

    Private Sub NI_telemetry_Click(sender As Object, e As EventArgs) Handles NI_telemetry.Click
        ' Brings back the window hidden by MainWindow_Closing.
        Me.Visible = True
    End Sub

    Private Sub LBL_omsi_state_Click(sender As Object, e As EventArgs) Handles LBL_omsi_state.Click
        ' The OMSI label doubles as the plugin installer, as its tooltip set in MainWindow_Load
        ' explains. It uses the same elevated relaunch and End flow, with the -installomsi switch.
        NI_telemetry.Visible = False
        Dim startInfo As New ProcessStartInfo(Application.ExecutablePath, "-installomsi")
        startInfo.Verb = "runas"
        Try
            Process.Start(startInfo)
            End
        Catch ex As Exception
            Log.Error(ex, "Error on OMSI-Install Click!")
            MsgBox(My.Resources.AdministratorRightsNeeded, vbOKOnly)
            NI_telemetry.Visible = True
        End Try
    End Sub
End Class
