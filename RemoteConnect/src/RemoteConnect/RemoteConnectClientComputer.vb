Imports System.IO
Imports System.Text
Imports System.ServiceModel
Imports Com.developer.Pelsavia

Namespace RemoteConnect
    Public Class RemoteConnectClientComputer

        ''' <summary>
        ''' Defaults to Date.MinValue, so the first read of HardwareToken always finds it older than
        ''' five minutes and runs HardwareAuthenticate before returning a value.
        ''' </summary>
        Private hardware_token_created As Date
        Private user_token_created As Date
        Private mylogger As Logging.StdOutLogger
        ''' <summary>
        ''' Gateway proxy created once in the constructor with a fresh GUID string; every server
        ''' call in this class goes through it.
        ''' </summary>
        Protected service As Services.RemoteConnect.RemoteConnectGateway
        Protected debug As Boolean = False
        Protected showlog As Boolean = False
        Protected session_open As Boolean = False
        ''' <summary>
        ''' Milliseconds passed to Thread.Sleep between renewals in PingSessionLoop, so 150000 means
        ''' one renewal every two and a half minutes.
        ''' </summary>
        Protected session_ping_delay As Integer = 150000
        Protected ping_thread As Threading.Thread
        Protected hardware_token As String = String.Empty
        Protected user_token As String = String.Empty
        ''' <summary>
        ''' Filled only by a successful UserAuthenticate together with the password field;
        ''' RetrieveConfiguration uses both to fill credential placeholders and gets empty strings
        ''' if no login happened.
        ''' </summary>
        Protected velmetia_username As String = String.Empty
        Protected velmetia_password As String = String.Empty
        ''' <summary>
        ''' Cache for ComputerSerialized; only a non-empty result is kept, so an empty value makes
        ''' the next read query the local service again.
        ''' </summary>
        Protected serialized_computer As String = String.Empty
        Protected rdp_file_name As String = String.Empty
        ''' <summary>
        ''' Set by RetrieveConfiguration and read by the permission, RDP file and cleanup methods;
        ''' stays Nothing until a retrieval returns a session.
        ''' </summary>
        Protected session_information As Services.RemoteConnect.SessionInformation = Nothing


        Public ReadOnly Property IsAdministrator As Boolean
            Get
                ' Any failure while reading the current Windows identity is logged and reported as
                ' not an administrator.
                Try
                    Dim windows_id As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent
                    Dim win_principal As System.Security.Principal.WindowsPrincipal = New System.Security.Principal.WindowsPrincipal(windows_id)
                    Return win_principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
                Catch ex As Exception
                    LogError("testing administrator role", ex)
                    Return False
                End Try
            End Get
        End Property
        ''' <summary>
        ''' A read more than five minutes after the last set runs HardwareAuthenticate, which
        ''' assigns this property again and so resets the timestamp; if that fails before assigning,
        ''' the old token is returned and every later read retries.
        ''' </summary>
        Public Property HardwareToken As String
            Get
                ' the hardware token seems to need validation after it has been created for some period of time.  Not sure why.
                If (DateTime.Now - hardware_token_created).TotalMinutes > 5 Then
                    LogMessage("Hardware token has expired, reauthenticating hardware.")
                    HardwareAuthenticate()
                End If
                Return hardware_token
            End Get
            Set(value As String)
                hardware_token = value
                hardware_token_created = DateTime.Now
            End Set
        End Property
        Public Property UserToken As String
            Get
                Return user_token
            End Get
            Set(value As String)
                user_token = value
                user_token_created = DateTime.Now
            End Set
        End Property
        ''' <summary>
        ''' Kept as a machine-level environment variable, so the value is shared by all processes
        ''' and users on the computer; writing it at that level needs administrative rights.
        ''' </summary>
        Public Property Pid As String
            Get
                Return Environment.GetEnvironmentVariable("ondip", EnvironmentVariableTarget.Machine)
            End Get
            Set(value As String)
                Environment.SetEnvironmentVariable("ondip", value, EnvironmentVariableTarget.Machine)
            End Set
        End Property
        ''' <summary>
        ''' Same machine-level store as Pid; ValidateEnvironment refuses to continue when either
        ''' value is missing or empty.
        ''' </summary>
        Public Property RegistrationToken As String
            Get
                Return Environment.GetEnvironmentVariable("RemoteConnect-Registration", EnvironmentVariableTarget.Machine)
            End Get
            Set(value As String)
                Environment.SetEnvironmentVariable("RemoteConnect-Registration", value, EnvironmentVariableTarget.Machine)
            End Set
        End Property
        ''' <summary>
        ''' A missing or empty variable means no VPN, and a value Boolean.Parse rejects is logged
        ''' and also read as False; the setter writes "True" or "False", which Parse accepts.
        ''' </summary>
        Public Property isVpn As Boolean
            Get
                Dim vpn_string = Environment.GetEnvironmentVariable("RemoteConnect-Vpn", EnvironmentVariableTarget.Machine)
                If String.IsNullOrEmpty(vpn_string) Then Return False

                Try
                    Return Boolean.Parse(vpn_string)
                Catch ex As Exception
                    LogError("determining VPN settings", ex)
                    Return False
                End Try
            End Get
            Set(value As Boolean)
                Environment.SetEnvironmentVariable("RemoteConnect-Vpn", value.ToString, EnvironmentVariableTarget.Machine)
            End Set
        End Property
        Public Property RdpFileName As String
            Get
                Return rdp_file_name
            End Get
            Set(value As String)
                rdp_file_name = value
            End Set
        End Property
        Public ReadOnly Property SessionInformation As Services.RemoteConnect.SessionInformation
            Get
                Return session_information
            End Get
        End Property
        Public ReadOnly Property ComputerSerialized As String
            Get
                'This retries the service calls because in some environments the service needs to be restarted after enable
                '  in the UAC change panel, without a reboot.
                If String.IsNullOrEmpty(serialized_computer) Then
                    Dim client As ZenriTecInterfaceClient = Nothing

                    'Changed the wait-retry logic as this is to avoid a situation where the machine attempts to restart the service multiple times in a row.
                    Dim current_attempt As Integer = 0
                    ' Each empty result sleeps 2500 ms, including the tenth, so ten failures cost
                    ' about 25 seconds of waiting plus call time before the loop gives up.
                    Dim max_attempts As Integer = 10
                    Dim serialized_hardware As String = String.Empty

                    While String.IsNullOrEmpty(serialized_hardware)
                        current_attempt += 1

                        If current_attempt > max_attempts Then
                            LogMessage("Exceeded maximum retry attempts to retrieve serialized system information.")
                            Exit While
                        End If

                        Try
                            ' A new client is built on every attempt, over plain HTTP with
                            ' security turned off, so a faulted channel from an earlier try is
                            ' never reused.
                            Dim ep As New EndpointAddress("http://localhost:8084/ZenriTec")
                            Dim myBinding As New WSHttpBinding(SecurityMode.None)
                            client = New ZenriTecInterfaceClient(myBinding, ep)

                            Try
                                serialized_hardware = client.SerializedHardwareString()
                            Catch ex As Exception
                                LogMessage(String.Format("Exception occurred while retrieving serialized system information. {0}:{1}", ex.GetType().Name, ex.Message))
                            End Try

                            If String.IsNullOrEmpty(serialized_hardware) Then Threading.Thread.Sleep(2500)
                        Finally
                            ' Only an opened channel is closed; a client that never opened or has
                            ' faulted is left as it is.
                            If (client IsNot Nothing) AndAlso (client.State = CommunicationState.Opened) Then
                                client.Close()
                            End If
                        End Try
                    End While
                    ' When every attempt failed this stores an empty string, so the next read
                    ' starts a fresh round of up to ten attempts.
                    serialized_computer = serialized_hardware

                End If


                Return serialized_computer
            End Get
        End Property

        Public Property IsSessionOpen As Boolean
            Get
                Return session_open
            End Get
            Set(value As Boolean)
                session_open = value
            End Set
        End Property
        ''' <summary>
        ''' Version of the executing assembly as text; the constructor also puts it in the log file
        ''' name.
        ''' </summary>
        Public ReadOnly Property RemoteConnectVersion
            Get
                Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
            End Get
        End Property
        Public ReadOnly Property Logger
            Get
                If mylogger Is Nothing Then
                    ' Created lazily on first use, after the constructor has opened the shared log
                    ' file.
                    mylogger = New Logging.StdOutLogger("rc")
                End If

                Return mylogger
            End Get
        End Property
        Public Sub New()
            ' Opens the log in the user's temp directory with the assembly version in its name,
            ' e.g. RemoteConnect.1.2.0.0.log, so logs from different versions stay apart.
            Logging.StdOutLogger.Open(String.Format("{0}\RemoteConnect.{1}.log", Path.GetTempPath, RemoteConnectVersion), False)
            Me.LogMessage("Initializing RemoteConnect Client")

            service = New Services.RemoteConnect.RemoteConnectGateway(Guid.NewGuid.ToString)
            Dim debug_env_var As String
            Try
                debug_env_var = Environment.GetEnvironmentVariable("RemoteConnect-Debug")
            Catch ex As Exception
            End Try

            ' Arguments are compared exactly and case-sensitively, so "/Debug" is ignored; the
            ' debug flag is read by ScanHardware, and showlog by ScanHardware and ShowLogFile.
            For Each arg In Environment.GetCommandLineArgs
                If arg.Equals("/debug") Then
                    debug = True
                ElseIf arg.Equals("/showlog") Then
                    showlog = True
                ElseIf arg.Equals("/help") Or arg.Equals("/?") Then
                    MessageBox.Show("Command Line Arguments: " + vbCrLf & _
                                  "/debug" + vbTab & "Submit the log to VELMETIA RemoteConnect." & vbCrLf & _
                                  "/showlog" + vbTab & "Display the log in notepad.")
                    Application.Exit()
                End If
            Next

            Me.LogMessage("Service URL: " + Me.service.Url.ToString)
        End Sub

        ''' <summary>
        ''' Reads the whole log into memory and sends it in one gateway call; a missing or locked
        ''' file throws to the caller.
        ''' </summary>
        Public Sub SubmitLogFile(ByVal log_filename As String)
            Dim logfile_contents As String = File.ReadAllText(log_filename)
            service.RemoteConnectLoggerMessage("RemoteConnect", logfile_contents)
        End Sub
        Public Sub LogMessage(ByVal message As String)
            Logger.LogMessage(message)
        End Sub
        Public Sub LogError(ByVal state_message As String, ByRef ex As Exception)
            Logger.LogException(state_message, ex)
        End Sub
        ''' <summary>
        ''' Opens the log with its associated program only when /showlog was given or the caller
        ''' forces it.
        ''' </summary>
        Public Sub ShowLogFile(Optional ByVal override As Boolean = False)
            If override Or showlog Then
                Process.Start(Logger.LogFile)
            End If
        End Sub

        ''' <summary>
        ''' Any credential type other than gateway credentials is stored as domain credentials; an
        ''' exception from the credential store gives False instead of propagating.
        ''' </summary>
        Public Function WriteCredentials(ByRef credentials As Services.RemoteConnect.UserCredentials) As Boolean

            Try
                Dim creds = New TSCredentials()

                If credentials.CredType = Services.RemoteConnect.CredentialType.TS_GATEWAY_CREDENTIALS Then
                    WriteCredentials = creds.AddCredentials(TSCredentials.CredentialType.TS_GATEWAY_CREDENTIALS, credentials.ServerName, credentials.Username, credentials.Password)

                Else
                    WriteCredentials = creds.AddCredentials(TSCredentials.CredentialType.TS_DOMAIN_CREDENTIALS, credentials.ServerName, credentials.Username, credentials.Password)

                End If

                creds = Nothing

            Catch ex As Exception
                WriteCredentials = False
            End Try

            Return WriteCredentials

        End Function
        ''' <summary>
        ''' Uses the same type mapping as WriteCredentials to choose which stored entry to remove,
        ''' identified by server name only.
        ''' </summary>
        Public Function EraseCredentials(ByRef credentials As Services.RemoteConnect.UserCredentials) As Boolean

            Try
                Dim creds = New TSCredentials()

                If credentials.CredType = Services.RemoteConnect.CredentialType.TS_GATEWAY_CREDENTIALS Then
                    EraseCredentials = creds.RemoveCredentials(TSCredentials.CredentialType.TS_GATEWAY_CREDENTIALS, credentials.ServerName)

                Else
                    EraseCredentials = creds.RemoveCredentials(TSCredentials.CredentialType.TS_DOMAIN_CREDENTIALS, credentials.ServerName)

                End If

                creds = Nothing

            Catch ex As Exception
                EraseCredentials = False
            End Try

            Return EraseCredentials

        End Function

        ''' <summary>
        ''' Throws instead of returning a flag, so HardwareAuthenticate relies on its own catch to
        ''' turn a missing pid or registration token into a failed login.
        ''' </summary>
        Public Sub ValidateEnvironment()

            If String.IsNullOrEmpty(Pid()) Then
                Throw New Exception("Invalid environment detected.  Missing pid number.")
            End If

            If String.IsNullOrEmpty(RegistrationToken()) Then
                Throw New Exception("Invalid environment detected.  Missing registration token.")
            End If
        End Sub
#Region "VPN"

        Public Function InitializeConnection() As Boolean
            'Return status
            'false = Error
            'true = OK
            If isVpn = False Then Return True

            ' With max_attempts set to 1 the loop body runs exactly once; raising it adds retries
            ' with a three-second pause after each failure.
            Dim success As Boolean = False
            Dim attempt As Integer = 0, max_attempts As Integer = 1

            ' Result file the launched helper is expected to write; it is read only after the
            ' helper has exited.
            Dim ini_file As String = Environment.ExpandEnvironmentVariables("%SYSTEMDRIVE%\tsclient\velmetia.ini")


            While Not success And attempt < max_attempts

                attempt += 1
                Try
                    LogMessage(String.Format("Attempting VPN run {0} of {1}.", attempt, max_attempts))
                    Dim current_directory As String = Environment.CurrentDirectory

                    Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(current_directory & IO.Path.DirectorySeparatorChar & "VpnLaunch.exe")
                    ' Waits up to 90000 ms; on timeout the helper is killed and Continue While
                    ' skips both the result file and the pause.
                    Dim exited As Boolean = p.WaitForExit(90000)

                    If Not exited Then
                        p.Kill()
                        Continue While
                    Else
                        Dim result_file As New IniFile(ini_file)
                        ' Integer.MinValue is the default when the file or key is absent, so that
                        ' case reaches the parse-failure branch instead of being read as 0 or 1.
                        Dim result_value As Integer = result_file.GetInteger("VELMETIA", "return", Integer.MinValue)
                        If result_value = 0 Then
                            LogMessage("VPN established successfully")
                            success = True
                        ElseIf result_value = 1 Then
                            LogMessage("Failed to establish vpn connnection.")
                        Else
                            LogMessage(String.Format("Failed to parse INI result file '{0}'.", ini_file))
                        End If

                        Try
                            ' Removing the result file keeps a later run from reading a stale
                            ' success or failure value.
                            If System.IO.File.Exists(ini_file) Then System.IO.File.Delete(ini_file)
                        Catch ex As Exception
                            LogMessage(String.Format("Failed to delete ini file: '{0}'", ini_file))
                        End Try
                    End If

                Catch ex As Exception
                    LogMessage(String.Format("Exception during VPN Establishment: {0}", ex.Message))
                End Try

                If Not success Then
                    Threading.Thread.Sleep(3000)
                End If
            End While

            Return success
        End Function

#End Region

        ''' <summary>
        ''' A gateway result of 0 means failure and any other value success; the IsDebug check can
        ''' switch debug on but never off, and its failures are ignored so they do not change the
        ''' result.
        ''' </summary>
        Public Function TestConnection() As Boolean
            Try
                If service.TestConnection() = 0 Then
                    TestConnection = False
                Else
                    TestConnection = True
                End If

                Try
                    If service.IsDebug(Pid) Then debug = True
                Catch
                    'Ignore
                End Try

            Catch ex As Exception
                LogError("testing connection.", ex)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Needs the serialized hardware string and throws when it is empty; errors while logging
        ''' the scan or looking up the pid are only logged.
        ''' </summary>
        Public Sub ScanHardware()
            Try
                ' This local shadows the field of the same name and holds the cached value the
                ' property returns.
                Dim serialized_computer As String = ComputerSerialized

                If String.IsNullOrEmpty(serialized_computer) Then
                    Throw New Exception("Failed to retrieve serialized system information from ZenriTec service.")
                End If

                Try
                    Dim detected_properties As New StringBuilder
                    detected_properties.AppendLine("Scan Results:")
                    ' Each CRLF-separated line of the serialized string becomes one tab-indented
                    ' line of the log entry.
                    For Each prop In Split(serialized_computer, vbCrLf)
                        detected_properties.AppendLine(String.Format("{0}{1}", vbTab, prop))
                    Next

                    LogMessage(detected_properties.ToString)

                    LogMessage(String.Format("Environment PID: '{0}'.", Pid))
                    If showlog Or debug Then
                        ' The extra server lookup runs only when /showlog or /debug was given or
                        ' TestConnection switched debug on.
                        LogMessage(String.Format("(DEBUG/SHOWLOG) Hardware Lookup PID: '{0}'.", service.HardwareLookup(ComputerSerialized)))
                    End If

                Catch ex As Exception
                    LogError("printing scan results and determining pid information", ex)
                End Try
            Catch ex As Exception
                LogError("building hardware profile", ex)
                LogMessage("Rethrowing...")
                Throw ex
            End Try
    
        End Sub
        ''' <summary>
        ''' ValidateEnvironment must pass and ComputerSerialized must yield a value before the
        ''' gateway login; the token is stored through the property, which restarts the five-minute
        ''' timer.
        ''' </summary>
        Public Function HardwareAuthenticate() As Boolean
            Try
                ValidateEnvironment()
                HardwareToken = service.HardwareLoginAndUpdate(Pid, ComputerSerialized)

                ' A null token and an empty one are told apart only for logging, and only the null
                ' case asks the gateway whether the device is denied; both give False.
                If HardwareToken Is Nothing Then
                    LogMessage("Null hardware token received.")
                    If service.IsDenied(Pid) Then
                        LogMessage("Device is marked Denied.")
                    End If
                ElseIf HardwareToken.Length = 0 Then
                    LogMessage("Empty hardware token received.")
                Else
                    LogMessage("Received hardware token.")
                End If

                Return Not String.IsNullOrEmpty(HardwareToken)
            Catch ex As Exception
                LogError("authenticating hardware", ex)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Reading HardwareToken here can re-authenticate the hardware first when the token is more
        ''' than five minutes old.
        ''' </summary>
        Public Function UserAuthenticate(ByVal username As String, ByVal password As String) As Boolean
            Try
                Dim temp_token As String = service.UserLogin(HardwareToken, username, password)

                'Beta client requested we give a generic login message here.
                If String.IsNullOrEmpty(temp_token) Then
                    ' Nothing about the attempt is logged, and the previously saved username and
                    ' password stay unchanged.
                    Return False
                End If

                UserToken = temp_token
                LogMessage(String.Format("Received user token for velmetia login: {0}.", username))
                ' Kept in memory so RetrieveConfiguration can complete credentials whose username
                ' carries the placeholder.
                velmetia_username = username
                velmetia_password = password

                Return True
            Catch ex As Exception
                LogError("authenticating user", ex)
            End Try
            Return False
        End Function
        Public Function RetrieveConfiguration() As Boolean
            Try
                session_information = service.RetrieveSessionInformation(HardwareToken, UserToken)
                If SessionInformation Is Nothing Then Return False

                For Each cred In session_information.Credentials
                    If cred.Username.Contains("%noris-id%") Then
                        cred.Username = cred.Username.Replace("%noris-id%", velmetia_username)
                        cred.Password = velmetia_password
                    End If

                    LogMessage(String.Format("storing credentials for {0}@{1}", cred.Username, cred.ServerName))
                    ' A failed write is logged but does not change the True result.
                    If Not WriteCredentials(cred) Then
                        LogMessage(String.Format("Failed to write credentials {0}@{1}", cred.Username, cred.ServerName))
                    End If
                Next

                Return True

            Catch ex As Exception
                LogError("retrieving the session", ex)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' The value name is the server address alone, or server and gateway joined by a semicolon,
        ''' e.g. "srv" and "gw" give "srv;gw"; SessionInformation is read outside the Try, so a
        ''' retrieved session is required.
        ''' </summary>
        Protected Sub WriteRdpSharedPermissions()

            Dim server_permission As String

            If String.IsNullOrEmpty(SessionInformation.GatewayAddress) Then
                server_permission = String.Format("{0}", SessionInformation.ServerAddress)
            Else
                server_permission = String.Format("{0};{1}", SessionInformation.ServerAddress, SessionInformation.GatewayAddress)
            End If

            Try
                Dim local_devices As Microsoft.Win32.RegistryKey
                ' CreateSubKey opens the key when it exists and creates it otherwise, so the path
                ' under the current user is present afterwards.
                Dim terminal_server_client As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Terminal Server Client")
                local_devices = terminal_server_client.OpenSubKey("LocalDevices", True)

                If local_devices Is Nothing Then
                    local_devices = terminal_server_client.CreateSubKey("LocalDevices")
                End If

                local_devices.SetValue(server_permission, 111, Microsoft.Win32.RegistryValueKind.DWord)

            Catch ex As Exception
                LogError("writing RDP shared permissions", ex)
            End Try

        End Sub
        ''' <summary>
        ''' Writes the registry value first and then the configuration file; a missing session
        ''' raises an exception that is caught here and returns False.
        ''' </summary>
        Public Function WriteRdpConfiguration() As Boolean
            Try

                WriteRdpSharedPermissions()

                ' The empty file GetTempFileName creates becomes the configuration file.
                Dim temp_file As String = IO.Path.GetTempFileName()
                ' The extension is appended to the temp name, e.g. tmp1A.tmp with extension rdp
                ' becomes tmp1A.tmp.rdp, keeping the unique name GetTempFileName reserved.
                RdpFileName = String.Format("{0}.{1}", temp_file, SessionInformation.ConfigurationFileExtension)
                File.Move(temp_file, RdpFileName)
                File.WriteAllText(RdpFileName, session_information.ConfigurationSettings)
                Return True

            Catch ex As Exception
                LogError("writing RDP configuration", ex)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Returns the started launcher process, or Nothing when it could not start; a failure to
        ''' start the ping thread is only logged, and the process is still returned.
        ''' </summary>
        Public Function LaunchRdp() As Process

            Try
                'We have occured some issues with the session not launching when the token was still empty or invalid on the server, because not all of the members were ready for use.
                Threading.Thread.Sleep(1000)
            Catch
                'ignore
            End Try
            Try

                Dim cmd As String = SessionInformation.ConfigurationFileLauncher
                ' Quoted so a temp path containing spaces reaches the launcher as a single
                ' argument.
                Dim args As String = Chr(34) & RdpFileName & Chr(34)

                LogMessage(String.Format("Launching cmd: {0}, args: {1}.", cmd, args))

                LaunchRdp = New Process
                LaunchRdp.StartInfo.FileName = cmd
                LaunchRdp.StartInfo.Arguments = args

                LaunchRdp.Start()
                ' Set before the ping thread starts, because PingSessionLoop ends as soon as it
                ' finds this False.
                IsSessionOpen = True

            Catch ex As Exception
                LogError("creating and starting launcher process", ex)
                Return Nothing
            End Try

            Try
                If Not ping_thread Is Nothing Then
                    ' Any earlier ping thread is aborted so that only one thread renews the
                    ' session at a time.
                    ping_thread.Abort()
                End If

                ping_thread = New Threading.Thread(AddressOf PingSessionLoop)
                ping_thread.Start()
                LogMessage("Ping thread started.")

            Catch ex As Exception
                LogError("establishing RDP and ping thread sessions", ex)
            End Try
        End Function
        ''' <summary>
        ''' Renews first and then sleeps, so the first renewal is immediate; IsSessionOpen is
        ''' checked only after each sleep, so clearing it can take up to 150 seconds to end the
        ''' loop.
        ''' </summary>
        Public Sub PingSessionLoop()

            Dim ping_count As Integer = 0
            Do While IsSessionOpen
                Try
                    ' Uses the raw token fields instead of HardwareToken, so a renewal never
                    ' starts hardware re-authentication from this thread.
                    service.RenewSession(hardware_token, user_token)
                    ping_count += 1
                    LogMessage(String.Format("Session ping # {0}", ping_count))
                    Threading.Thread.Sleep(session_ping_delay)
                Catch ex As System.Threading.ThreadInterruptedException
                    ' An Interrupt that arrives during the sleep lands here, and the loop then
                    ' checks IsSessionOpen again instead of ending.
                    LogMessage("The PingSession thread has been interrupted.")
                Catch ex As Exception
                    LogMessage(String.Format("An exception occurred in the PingSession Loop of type {0}, {1}. Aborting.", ex.GetType.Name, ex.Message))
                    Threading.Thread.CurrentThread.Abort()
                End Try
            Loop

            LogMessage("PingSession thread has exited its loop.")

        End Sub
        ''' <summary>
        ''' Interrupts the ping thread out of its sleep, aborts it if it is still alive, then
        ''' deletes the session on the gateway; any exception in those steps gives False.
        ''' </summary>
        Public Function CloseSession() As Boolean
            If ping_thread IsNot Nothing Then ping_thread.Interrupt()

            Try
                If (Not ping_thread Is Nothing) AndAlso ping_thread.IsAlive Then ping_thread.Abort()
                service.DeleteSession(hardware_token, user_token)
                Return True
            Catch ex As Exception
                LogMessage("An exception occurred while aborting the ping thread or closing the session. Continuing.")
                Return False
            End Try

        End Function
        ''' <summary>
        ''' The RDP file and the stored credentials are cleaned in separate Try blocks, so a failed
        ''' file delete does not stop credential removal; EraseCredentials results are not checked.
        ''' </summary>
        Public Function DeleteConfiguration() As Boolean
            Try
                If (Not String.IsNullOrEmpty(rdp_file_name)) And System.IO.File.Exists(rdp_file_name) Then
                    File.Delete(rdp_file_name)
                End If
            Catch ex As Exception
                LogMessage("Error deleting RDP file.")
            End Try

            Try

                If (Me.SessionInformation Is Nothing OrElse Me.SessionInformation.Credentials Is Nothing OrElse Me.SessionInformation.Credentials.Length = 0) Then
                    LogMessage("No stored credentials to remove.")
                Else

                    For Each cred In Me.SessionInformation.Credentials
                        LogMessage(String.Format("Removing stored credentials for {0}@{1}", cred.Username, cred.ServerName))
                        Me.EraseCredentials(cred)
                    Next
                End If

                Return True

            Catch ex As Exception
                LogMessage("Error occurred while removing stored credentials.")
                Return False
            End Try
        End Function
#Region "VPN"
        ''' <summary>
        ''' Runs the VPN client's disconnect command in a hidden window and waits up to 20000 ms; if
        ''' the client has not exited by then, reading ExitCode throws and the catch returns False.
        ''' </summary>
        Public Function CloseConnection() As Boolean
            If isVpn Then
                Try
                    Dim cisco_client As String = Environment.ExpandEnvironmentVariables("%PROGRAMFILES%\Cisco Systems\VPN Client\vpnclient.exe")
                    Dim args As String = "disconnect"
                    LogMessage(String.Format("To disconnect VPN, launching: '{0}' {1}", cisco_client, args))

                    Dim disconnect As New System.Diagnostics.Process
                    disconnect.StartInfo.FileName = cisco_client
                    disconnect.StartInfo.Arguments = args
                    disconnect.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    disconnect.Start()
                    If Not disconnect.WaitForExit(20000) Then
                        LogMessage("VPN Connection might remain open.")
                    End If

                    Return disconnect.ExitCode = 0

                Catch ex As Exception
                    LogMessage("Error occurred while disconnecting VPN")
                    Return False
                End Try
            End If
            ' Without a VPN there is nothing to close.
            Return True
        End Function
#End Region
    End Class

End Namespace
