' A tray-resident notifier that relays server events to Windows balloon tips and, when present, a
' G15 display. Main resolves paths and the start type, loads settings, may hand off to an updater
' and exit, creates the G15 only if an LCore process runs, builds the tray icon, then connects
' with the stored API key or prompts for one. Connection events update shared module state
' (driverInfo, actTask, whoami) and draw on g15 or call openNotification. Settings is one JSON
' key-value store read everywhere; LoadSettings must run before CreateNI and connecting, and
' CreateNI before any openNotification, because ni is used unchecked.
Imports ELROREX.CyroVan.API
Imports System.IO

Module StartUp

#Region "Declarations"

    ''' <summary>
    ''' Stays Nothing when no LCore process is running, so nearly every use checks it first.
    ''' </summary>
    Dim WithEvents g15 As G15 ' G15 is initialised after settings are loaded.
    Dim driverInfo As API.Objects.Live.DriverInfo
    Dim WithEvents conn As API.ServerCommunication.APIConnection
    Dim actTask As API.ServerCommunication.Answers.ActTaskAnswer
    Dim whoami As API.ServerCommunication.Answers.Answer(Of API.Objects.Live.WhoAmI)
    ''' <summary>
    ''' Built at module load but started only in Main right after g15 is created; Thread_time
    ''' dereferences g15 without a check and relies on that order.
    ''' </summary>
    Dim timethread As Threading.Thread = New Threading.Thread(AddressOf Thread_time)
    Dim ni As NotifyIcon

    Public SettingsPath As String
    Public FilePath As String
    Public ExecutionPath As String
    Public StartType As StartTypeEnum
    ''' <summary>
    ''' Base address only: Main replaces it with the "update.url" setting if present, then appends
    ''' "Alpha/" or "Client/".
    ''' </summary>
    Public UpdateURL As String = "https://updates.example/Updates/CyroVan/"
    ''' <summary>
    ''' Starts as an empty object so every GetValue falls back to its default if LoadSettings cannot
    ''' read the file.
    ''' </summary>
    Public Settings As API.Helpers.JSONKeyValue = New API.Helpers.JSONKeyValue("{}")

    Private Sub Thread_time()
        While True
            If Not g15.marq_time Is Nothing Then
                g15.marq_time.Text = Now.ToShortDateString & " " & Now.ToLongTimeString
            End If
            ' Refreshes the clock marquee once per second for the life of the process.
            System.Threading.Thread.Sleep(1000)
        End While
    End Sub

#End Region

#Region "NotifyIcon"
    ''' <summary>
    ''' Rebuilds the icon and menu from scratch; the old icon is hidden and disposed first so a
    ''' second tray icon does not linger.
    ''' </summary>
    Public Sub CreateNI()
        If Not ni Is Nothing Then
            ni.Visible = False
            ni.Dispose()
        End If
        ni = New NotifyIcon()
        ni.Icon = My.Resources.CyroVan_Trans
        ni.Text = "CyroVan Notificator"

        Dim menu As ContextMenu = New ContextMenu()
        Dim changeWin As New MenuItem("Windows-Benachrichtigungen", New EventHandler(AddressOf changeNotificationSettings))
        ' The check mark is read only at build time, which is why the toggle handler calls
        ' CreateNI again.
        changeWin.Checked = Settings.GetValue(Of Boolean)("notificator.windows", True)

        ni.ContextMenu = menu

        menu.MenuItems.Add(changeWin)
        menu.MenuItems.Add(New MenuItem("CyroVan starten", New EventHandler(AddressOf openCyroVan)))
        menu.MenuItems.Add(New MenuItem("Verbindung wiederherstellen", Sub() ConnecttoServer()))
        menu.MenuItems.Add(New MenuItem("API-Key festlegen", Sub() SetAPIKey()))
        menu.MenuItems.Add(New MenuItem("Notificator beenden", Sub() Close()))

        AddHandler ni.DoubleClick, AddressOf openCyroVan
        AddHandler ni.BalloonTipClicked, AddressOf openCyroVan

        ni.Visible = True
    End Sub

    Private Sub changeNotificationSettings(sender As Object, e As EventArgs)
        ' Default is True, so the first toggle with no stored value writes False.
        Settings.SetValue(Of Boolean)("notificator.windows", Not Settings.GetValue(Of Boolean)("notificator.windows", True))
        SaveSettings()
        CreateNI()
    End Sub

    Private Sub openCyroVan(sender As Object, e As EventArgs)
        ' Activates the first matching process and returns; only when none is found does control
        ' reach the launcher start.
        For Each prc As Process In Process.GetProcessesByName("ELROREX CyroVan")
            AppActivate(prc.Id)
            Return
        Next
        ' Strips the "\Notificator" folder from the base directory, e.g. "X\Notificator\" becomes
        ' "X\", and expects the main executable there.
        Dim launcher As String = Path.Combine(ExecutionPath.Replace("\Notificator", ""), "ELROREX CyroVan.exe")
        Process.Start(launcher)
    End Sub
#End Region

#Region "Notificationen"
    ''' <summary>
    ''' Shows a OpenIcon Notification if windows notifications are on and/or a G15 notification
    ''' </summary>
    ''' <param name="title">A string containing the title of the notification</param>
    ''' <param name="text">A string containing the Text of the notification</param>
    Public Sub openNotification(ByVal title As String, ByVal text As String)
        ' Balloon tips obey the setting with a 5000 ms timeout; the G15 message below is shown
        ' regardless of it.
        If Settings.GetValue(Of Boolean)("notificator.windows", True) Then
            ni.ShowBalloonTip(5000, title, text, ToolTipIcon.Info)
        End If
        If g15 IsNot Nothing Then g15.DrawMsgBox(title, text)
    End Sub
#End Region

#Region "Menü"
    ''' <summary>
    ''' Also runs from the tray menu, from Main on first start and after a wrong key at login.
    ''' </summary>
    Private Sub SetAPIKey() Handles g15.Configure
        If Not g15 Is Nothing Then g15.DrawCyroVan("Konfiguration ...")
        ' InputBox is prefilled with the current key; Cancel returns an empty string, which is
        ' saved.
        Settings.SetValue(Of String)("notificator.apikey", InputBox("Bitte geben Sie den API-Key ein.", "ELROREX CyroVan Notificator", Settings.GetValue(Of String)("notificator.apikey", "")))
        SaveSettings()
        ' An empty key ends the process through Close, so ConnecttoServer is not reached in that
        ' case.
        If Settings.GetValue(Of String)("notificator.apikey", "") = "" Then
            Close()
        End If
        ConnecttoServer()
    End Sub

    ''' <summary>
    ''' Hides the icon first so it does not stay in the tray after End. conn may still be Nothing on
    ''' first start; the resulting exception is caught and ignored.
    ''' </summary>
    Private Sub Close()
        ni.Visible = False
        Try
            conn.ExitConnection()
        Catch ex As Exception

        End Try
        End
    End Sub
#End Region

#Region "Main"
    Public Sub Main()

        Try
            ' Any exception here is swallowed and StartType keeps its default, Normal.
            SettingsPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "CyroVan")
                FilePath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "CyroVan")
                ExecutionPath = AppDomain.CurrentDomain.BaseDirectory
            ' For a Steam install the data folder becomes the execution folder with "Notificator"
            ' removed.
            If ExecutionPath.Contains("steamapps") Then FilePath = ExecutionPath.Replace("Notificator", "")
            ' Precedence: a Debug build path, then an alpha.ini marker in FilePath, then a Steam
            ' path, otherwise Normal.
            If ExecutionPath.Contains("Debug\") Then
                StartType = StartTypeEnum.Debug
            Else
                If File.Exists(Path.Combine(FilePath, "alpha.ini")) Then
                    StartType = StartTypeEnum.Alpha
                Else
                    If ExecutionPath.Contains("steamapps") Then
                        StartType = StartTypeEnum.Steam
                    Else
                        StartType = StartTypeEnum.Normal
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        LoadSettings()
        ' A stored URL replaces the base before the suffix is added, e.g. base ".../CyroVan/" plus
        ' "Client/" gives ".../CyroVan/Client/".
        UpdateURL = Settings.GetValue(Of String)("update.url", UpdateURL)

        Try
            If StartType <> StartTypeEnum.Debug Then
                If StartType = StartTypeEnum.Alpha Then
                    UpdateURL += "Alpha/"
                ElseIf StartType = StartTypeEnum.Normal OrElse StartType = StartTypeEnum.Steam Then
                    UpdateURL += "Client/"
                End If

                ' On an update the launcher is downloaded fresh, started with the channel URL as
                ' its argument, and this process ends immediately.
                If Checking.UpdateAvailable(FilePath, UpdateURL) Then
                    If File.Exists(Path.Combine(FilePath, "Launcher.exe")) Then
                        File.Delete(Path.Combine(FilePath, "Launcher.exe"))
                    End If
                    My.Computer.Network.DownloadFile(UpdateURL & "Launcher.exe", Path.Combine(FilePath, "Launcher.exe"))
                    Process.Start(Path.Combine(FilePath, "Launcher.exe"), UpdateURL)
                    End
                End If
            End If

        Catch ex As Net.WebException
            ' WebException is caught before the general handler so network failures get their own
            ' message; startup continues either way.
            MsgBox("Fehler beim Überprüfen auf Updates. Ist eine Internetverbindung vorhanden?" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        Catch ex As Exception
            MsgBox("Fehler beim Überprüfen auf Updates. Sind möglicherweise Admin-Rechte erforderlich?" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try


        If Process.GetProcessesByName("LCore").Count > 0 Then
            ' The second argument is True for every start type except Debug.
            g15 = New G15("ELROREX CyroVan Notificator", (StartType <> StartTypeEnum.Debug))
            timethread.Start()
        End If

        ' Created before connecting because login prompts and server events can call
        ' openNotification, which uses ni directly.
        CreateNI()


        If Settings.GetValue(Of String)("notificator.apikey", "") = "" Then
            SetAPIKey()
        Else
            ConnecttoServer()
        End If


        ' Runs a message loop with no form so the tray icon and events keep working; the process
        ' exits only through End.
        Application.Run()
    End Sub
#End Region

#Region "Connectievents"

    Private Sub Conn_ConvoyInfoChanged(changed As API.Objects.Live.ConvoyInfo) Handles conn.OwnConvoyInfoChanged
        ' Replaces driverInfo entirely, whereas the Updated handler below merges partial changes
        ' into the existing object.
        driverInfo = New API.Objects.Live.DriverInfo(changed)
    End Sub

    Private Sub Conn_ConvoyInfoUpdated(changed As List(Of API.Objects.Live.ConvoyInfoPart)) Handles conn.OwnConvoyInfoUpdated
        ' The old damage is captured before RefreshData; both sides are rounded to one decimal, so
        ' 0.2 to 0.4 differs by 0.2 and triggers the message.
        Dim oldDmg As Double = Math.Round(driverInfo.SCS_DamageFreight, 1)
        driverInfo.RefreshData(changed)
        If driverInfo.State <> API.Enums.ConvoyInfoDriveState.NoGame Then
            If Math.Abs(oldDmg - Math.Round(driverInfo.SCS_DamageFreight, 1)) > 0.1 And Not g15 Is Nothing Then
                g15.DrawMsgBox("Anhängerschaden!", "Erhöhung des Anhängerschadens auf " & driverInfo.SCS_DamageFreight.ToString)
            End If
            If Not g15 Is Nothing Then g15.DrawLiveData(driverInfo)
        Else
            ' With no game running the task view is drawn with no task instead of live data.
            If Not g15 Is Nothing Then g15.DrawTask(Nothing, driverInfo)
        End If
    End Sub

    Private Sub Conn_FerryUsed(from As String, too As String, value As Integer, currency As String, company As String) Handles conn.FerryUsed
        openNotification(from & " -> " & too, "Fähre benutzt. - " & value & " " & currency & " - " & company)
    End Sub

    Private Sub Conn_NewDeduct(task As API.Objects.Speditions.Task) Handles conn.NewDeduct
        openNotification("Neue Abrechnung (" & task.VisibleID & ")", task.Freightweight & " kg " & task.Freight.Name & " von " & task.StartCity.Name & " nach " & task.DestCity.Name & ", gefahren von " & task.User.FormatName)
    End Sub

    Private Sub Conn_NewPM(chat As API.Objects.ChatSystem.Chat, msg As API.Objects.ChatSystem.ChatMessage) Handles conn.NewChatMessage
        openNotification("Neue Nachricht in " & chat.Subject, msg.Sender.FormatName & ": " & msg.Message)
    End Sub

    Private Sub Conn_OwnTourDeducted(usr As API.Objects.Users.User, task As API.Objects.Speditions.Task) Handles conn.OwnTourDeducted
        openNotification("Tour abgerechnet", task.Freightweight & " kg " & task.Freight.Name & " von " & task.StartCity.Name & " nach " & task.DestCity.Name)
    End Sub

    Private Sub Conn_connectionStatusChanged(newState As API.Enums.ConnectionState) Handles conn.ConnectionStatusChanged
        ' Only Broken and Reconnecting are drawn; ShowUserData redraws the screen after a later
        ' successful login.
        Select Case newState
            Case API.Enums.ConnectionState.Broken
                If Not g15 Is Nothing Then g15.DrawCyroVan("Verbindung unterbrochen.")
            Case API.Enums.ConnectionState.Reconnecting
                If Not g15 Is Nothing Then g15.DrawCyroVan("Verbindung wird wiederhergestellt...")
        End Select
    End Sub
#End Region

#Region "Connect..."
    ''' <summary>
    ''' Async Sub is fire-and-forget: callers continue before login completes. Each call creates a
    ''' new connection, and WithEvents moves all Handles bindings onto it.
    ''' </summary>
    Async Sub ConnecttoServer()
        If Not g15 Is Nothing Then g15.DrawCyroVan("Erstelle Verbindung ...")
        Dim ip As String = Settings.GetValue(Of String)("server.ip", "server.example")
        Dim key As String = Settings.GetValue(Of String)("notificator.apikey", "")
        ' The callback asks the user for a one-time password; server.ip and server.apiport fall
        ' back to the defaults shown.
        conn = New API.ServerCommunication.APIConnection(key, Function() Threading.Tasks.Task.FromResult(InputBox("Bitte gebe dein OneTimePassword ein.", , "")), ip, Settings.GetValue(Of Integer)("server.apiport", 45349))


        If Not g15 Is Nothing Then g15.DrawCyroVan("Verbinde zum Server ...")
        conn.Connect()
        If Not g15 Is Nothing Then g15.DrawCyroVan("Melde an ...")
        ' Only WrongKey is handled specially; every other answer proceeds to ShowUserData.
        Select Case Await conn.Login()
            Case API.Enums.LoginKeyAnswer.WrongKey
                ' SetAPIKey connects anew and shows the user data itself.
                SetAPIKey()
                Return
        End Select
        ShowUserData()
    End Sub
#End Region

#Region "Show UserData"
    ''' <summary>
    ''' Fetches the task, identity and full convoy info in sequence, setting driverInfo that live
    ''' updates later refresh, then redraws the whole G15 screen.
    ''' </summary>
    Async Sub ShowUserData()
        If Not g15 Is Nothing Then g15.DrawCyroVan("Rufe Daten ab ...")
        actTask = Await conn.GetActTask()
        whoami = Await conn.GetWhoAmI()
        driverInfo = New API.Objects.Live.DriverInfo((Await conn.GetFullConvInfo()).Result)

        If Not g15 Is Nothing Then
            g15.Clear()
            g15.DrawUserNameAndTime(New API.Objects.Users.User(whoami.Result.User))
            g15.DrawLiveData(driverInfo)
            If actTask.IsTaskActive Then
                g15.DrawTask(actTask, driverInfo)
            Else
                g15.UnshowCollection(g15.coll_task)
            End If
        End If
    End Sub
#End Region

#Region "Connection"

    ''' <summary>
    ''' Serves two events, ignores the passed task and fetches the active task from the server.
    ''' </summary>
    Private Async Sub Conn_TaskChanged(task As API.Objects.Speditions.Task) Handles conn.TaskChanged, conn.OwnActTaskChanged
        actTask = Await conn.GetActTask()
        If g15 Is Nothing Then Return
        If actTask.IsTaskActive Then
            g15.DrawTask(actTask, driverInfo)
        Else
            g15.UnshowCollection(g15.coll_task)
        End If
    End Sub


    Private Sub Conn_KickedFromServer(reason As String) Handles conn.KickedFromServer
        openNotification("Vom Server gekickt", reason)
        ' Unlike Main, this tests the base directory text for "Debug" rather than StartType, and
        ' uses UpdateURL already carrying its channel suffix.
        If Not AppDomain.CurrentDomain.BaseDirectory.Contains("Debug") Then
            If Checking.UpdateAvailable(FilePath, UpdateURL) Then
                If My.Computer.FileSystem.FileExists(Path.Combine(FilePath, "Launcher.exe")) Then
                    My.Computer.FileSystem.DeleteFile(Path.Combine(FilePath, "Launcher.exe"))
                End If
                My.Computer.Network.DownloadFile(UpdateURL & "Launcher.exe", Path.Combine(FilePath, "Launcher.exe"))
                Process.Start(Path.Combine(FilePath, "Launcher.exe"), UpdateURL)
                ' Hides the tray icon before End so it does not remain after the process exits.
                ni.Visible = False
                End
            End If
        End If
    End Sub

#End Region
    Public Enum StartTypeEnum
        ''' <summary>
        ''' Normal is the default value, used when Main's detection throws.
        ''' </summary>
        Normal
        Alpha
        Debug
        Steam
    End Enum


#Region "Settings"

    Public Sub SaveSettings()
        ' Creates the CyroVan folder on first save; the file is overwritten, and any write error
        ' is ignored, so changes then last only for this session.
        If Not My.Computer.FileSystem.DirectoryExists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "CyroVan")) Then
            My.Computer.FileSystem.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "CyroVan"))
        End If
        Try
            My.Computer.FileSystem.WriteAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "CyroVan", "Settings.json"), Settings.ToJson(), False)
        Catch
        End Try

    End Sub

    Public Sub LoadSettings()
        Try
            ' If the file is missing or unreadable, Settings keeps its previous value and defaults
            ' apply.
            Settings = New API.Helpers.JSONKeyValue(My.Computer.FileSystem.ReadAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "CyroVan", "Settings.json")))
        Catch

        End Try

    End Sub

#End Region


End Module
