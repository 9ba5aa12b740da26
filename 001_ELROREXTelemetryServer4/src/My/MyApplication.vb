' Runs at application startup to keep a single running instance and to act as an installer driven
' by command-line switches. It first ends other processes sharing this executable's name, then
' walks every argument. -uninstall and -reinstall remove the game plugin registry values, the URL
' reservation and the firewall rule for TCP port 25552; -install and -reinstall add them back.
' -installomsi copies two plugin files into a folder the user picks. Because -reinstall matches
' both branches, removal runs before installation for that same argument.
Imports System.Security.Principal

Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Shadows hides the inherited Log member of the application base class, so this class's
        ''' NLog logger is used throughout.
        ''' </summary>
        Private Shared Shadows ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) _
            Handles Me.Startup

            ' Every process with the same name except this one is killed, leaving the current
            ' process as the only instance.
            Dim processes() As Process = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)

            For Each processItem As Process In processes
                If (processItem.Id <> Process.GetCurrentProcess.Id) Then
                    Log.Warn("Killing Process with same Name {Name} (PID: {PID})", processItem.ProcessName, processItem.Id)
                    processItem.Kill()
                End If
            Next

            Dim args As String() = Environment.GetCommandLineArgs
            ' The plugin files are resolved next to the executable; the 64-bit DLL path is what
            ' the registry values point to, and the other two are copy sources for -installomsi.
            Dim cyrovan64dllPath As String = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "cyrovan-telemetry-64.dll")
            Dim omsi2_DllPluginPath As String = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "omsi2-plugin.dll")
            Dim omsi2_OPLPluginPath As String = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "omsi2-plugin.opl")
            Log.Info("Start Arguments: {Args}", String.Join(",", args))
            Log.Info("PluginPath 64bit: {Path}", cyrovan64dllPath)
            Log.Info("PluginPath OMSIDLL: {Path}", omsi2_DllPluginPath)
            Log.Info("PluginPath OMSIOPL: {Path}", omsi2_OPLPluginPath)

            ' args(0) is the executable path, so it matches no switch; each later argument is
            ' checked against every branch in turn.
            For Each arg As String In args
                If arg = "-uninstall" OrElse arg = "-reinstall" Then
                    Log.Info("Uninstalling Telemetry")
                    If Environment.Is64BitOperatingSystem Then
                        Log.Info("Deleting 64bit RegKeys")
                        ' CreateSubKey opens the key or creates it, and DeleteValue with False
                        ' ignores a missing value, so uninstalling works even where nothing was
                        ' installed. On 64-bit systems both the native and Wow6432Node branches
                        ' are cleared.
                        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\SCS Software\Euro Truck Simulator 2\Plugins").DeleteValue("ELROREXTelemetry", False)
                        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\SCS Software\Euro Truck Simulator 2\Plugins").DeleteValue("ELROREXTelemetry", False)

                        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\SCS Software\American Truck Simulator\Plugins").DeleteValue("ELROREXTelemetry", False)
                        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\SCS Software\American Truck Simulator\Plugins").DeleteValue("ELROREXTelemetry", False)
                    Else
                        Log.Info("Deleting 32bit RegKeys")
                        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\SCS Software\Euro Truck Simulator 2\Plugins").DeleteValue("ELROREXTelemetry", False)
                        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\SCS Software\American Truck Simulator\Plugins").DeleteValue("ELROREXTelemetry", False)
                    End If

                    Log.Info("Removing Firewall Rules")
                    Dim info1 = New ProcessStartInfo() With {
                            .WindowStyle = ProcessWindowStyle.Hidden,
                            .FileName = "netsh",
                            .Arguments = "http delete urlacl url=http://+:25552/"
                        }
                    ' Each netsh call runs hidden and is awaited, so both removals finish before
                    ' the success message appears.
                    Diagnostics.Process.Start(info1).WaitForExit()

                    Dim info2 = New ProcessStartInfo() With {
                            .WindowStyle = ProcessWindowStyle.Hidden,
                            .FileName = "netsh",
                            .Arguments = "advfirewall firewall delete rule name=""CyroVan Telemetry"" dir=in protocol=TCP localport=25552"}
                    Diagnostics.Process.Start(info2).WaitForExit()

                    Log.Info("Uninstall done.")
                    MsgBox(My.Resources.DeinstallationSuccessful)
                    ' Only when the first real argument is -uninstall does the program end here;
                    ' with -reinstall execution falls through to the install branch below.
                    If args(1) = "-uninstall" Then End
                End If

                If arg = "-install" OrElse arg = "-reinstall" Then
                    Log.Info("Installing Telemetry")
                    Log.Info("Adding 64bit RegKeys")

                    ' Installation writes only the native key paths under HKLM, using the absolute
                    ' DLL path resolved at startup.
                    Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\SCS Software\Euro Truck Simulator 2\Plugins").SetValue("ELROREXTelemetry", cyrovan64dllPath)
                    Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\SCS Software\American Truck Simulator\Plugins").SetValue("ELROREXTelemetry", cyrovan64dllPath)

                    Log.Info("Adding Firewall Rules")
                    Dim sidUser As New SecurityIdentifier("S-1-1-0")
                    Dim info1 = New ProcessStartInfo() With {
                            .WindowStyle = ProcessWindowStyle.Hidden,
                            .FileName = "netsh",
                            .Arguments = String.Format("http add urlacl url=http://+:25552/ user=""{0}""", sidUser.Translate(GetType(NTAccount)))
                        }
                    Diagnostics.Process.Start(info1).WaitForExit()

                    Dim info2 = New ProcessStartInfo() With {
                            .WindowStyle = ProcessWindowStyle.Hidden,
                            .FileName = "netsh",
                            .Arguments = "advfirewall firewall add rule name=""CyroVan Telemetry"" dir=in action=allow protocol=TCP localport=25552"}
                    ' The rule name matches the one deleted during uninstall, so -reinstall
                    ' replaces the rule rather than adding a second one.
                    Diagnostics.Process.Start(info2).WaitForExit()

                    Log.Info("Install done.")
                    MsgBox(My.Resources.InstallationSuccessful)
                End If

                If arg = "-installomsi" Then
                    Log.Info("Installing OMSI-Plugin")

                    ' The dialog repeats until a folder containing the expected executable is
                    ' chosen or the user cancels.
                    While True
                        Dim f = New FolderBrowserDialog With {
                            .Description = My.Resources.OMSI_SelectPath
                        }
                        If f.ShowDialog = DialogResult.OK Then
                            If IO.File.Exists(IO.Path.Combine(f.SelectedPath, "Omsi.exe")) Then
                                ' Overwrite is True, so installing again replaces plugin files
                                ' already in the plugins subfolder.
                                IO.File.Copy(omsi2_DllPluginPath, IO.Path.Combine(f.SelectedPath, "plugins", "omsi2-plugin.dll"), True)
                                IO.File.Copy(omsi2_OPLPluginPath, IO.Path.Combine(f.SelectedPath, "plugins", "omsi2-plugin.opl"), True)
                                Exit While
                            Else
                                MsgBox(My.Resources.OMSI_WrongPath)
                            End If
                        Else
                            Exit While
                        End If
                    End While
                End If
            Next
        End Sub
    End Class
End Namespace
