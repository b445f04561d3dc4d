' Registers this computer with the remote registration web service through a Windows Forms dialog.
' On load, the form makes sure it has administrator rights, asking the local updater service to
' relaunch it if not. It then checks the web service, builds a hardware profile and decides
' whether a registration token is required. The Register click sends the token, profile and
' location to the service, stores the returned PID, ticket and VPN flag in machine-level
' environment variables, and then exits. Properties cache their first result in protected fields,
' so the hardware profile is built once and reused by the lookup, eligibility and registration
' calls.
Imports System.ServiceModel
Imports System.Security.Principal
Imports System.IO
Imports System.Reflection
Imports System.Environment
Imports VELMETIA.Logging

Namespace RemoteConnect.Client.Installer
Public Class RegistrationForm

    Private hardware_token_created, user_token_created As Date

    ''' <summary>
    ''' Set only when a command-line argument equals "/install" exactly; it changes only how closing
    ''' without registering exits.
    ''' </summary>
    Private mode_install As Boolean = False

    ''' <summary>
    ''' Built with a fresh GUID string on each run; every web service call in this form goes through
    ''' this one instance.
    ''' </summary>
    Protected service As New VELMETIA.Services.RemoteConnect.RemoteConnectGateway(Guid.NewGuid.ToString)
    ''' <summary>
    ''' Empty means not built yet; the Serialized property fills it on first read.
    ''' </summary>
    Protected hardware_serialized As String = ""
    Protected registration_location As String = ""
    ''' <summary>
    ''' Cache for HardwarePid; while it stays empty, every read asks the service again.
    ''' </summary>
    Protected hardware_lookup_pid As String = ""
    Protected client As VELMETIA.Services.RemoteConnect.RegisteredClient
    ''' <summary>
    ''' Set only after the service returns a client record; the closing handler reads it to choose
    ''' the exit code.
    ''' </summary>
    Protected registered As Boolean = False
    ''' <summary>
    ''' Becomes True only after the log has been opened from the status label, which turns on the
    ''' offer to upload it on close.
    ''' </summary>
    Protected has_viewed_log As Boolean = False
    ''' <summary>
    ''' An Integer rather than a Boolean, so that "not asked yet" (-1) can be told apart from a
    ''' service answer of 0 or 1.
    ''' </summary>
    Protected hardware_registerable As Integer = -1
    Protected system_data As SystemData
    ''' <summary>
    ''' {0} is the PID stored on this machine and {1} is the PID the service links to this hardware.
    ''' </summary>
    Protected title_text_template As String = "VELMETIA Registration, PID {0}, HDW {1}"
    Protected mylogger As VELMETIA.Logging.StdOutLogger

#Region "Properties"
    ''' <summary>
    ''' Backed by the machine-level variable "ondip"; a read that throws is logged and returns an
    ''' empty string, and the setter trims the value before writing.
    ''' </summary>
    Public Property Pid() As String
        Get
            Try
                ' GetEnvironmentVariable returns Nothing when the variable is unset, so callers
                ' test with IsNullOrEmpty rather than comparing to an empty string.
                Return Environment.GetEnvironmentVariable("ondip", EnvironmentVariableTarget.Machine)
            Catch ex As Exception
                LogError("retrieving pid env-var", ex)
                Return String.Empty
            End Try
        End Get
        Set(ByVal value As String)
            Environment.SetEnvironmentVariable("ondip", value.Trim, EnvironmentVariableTarget.Machine)
        End Set
    End Property
    ''' <summary>
    ''' Follows the same pattern as Pid, backed by the machine-level "RemoteConnect-Registration"
    ''' variable.
    ''' </summary>
    Public Property RegistrationToken() As String
        Get
            Try
                Return Environment.GetEnvironmentVariable("RemoteConnect-Registration", EnvironmentVariableTarget.Machine)
            Catch ex As Exception
                LogError("retrieving registration token env-var", ex)
                Return String.Empty
            End Try
        End Get
        Set(ByVal value As String)
            Environment.SetEnvironmentVariable("RemoteConnect-Registration", value.Trim, EnvironmentVariableTarget.Machine)
        End Set
    End Property
    ''' <summary>
    ''' Asks the service which PID is already linked to this hardware profile, then trims and caches
    ''' it; the first read can trigger the full hardware scan through Serialized.
    ''' </summary>
    Public ReadOnly Property HardwarePid() As String
        Get
            Try
                If String.IsNullOrEmpty(hardware_lookup_pid) Then
                    hardware_lookup_pid = service.HardwareLookup(Serialized).Trim
                End If
                Return hardware_lookup_pid
            Catch ex As Exception
                LogError("retrieving pid from HardwareLookup", ex)
                Return String.Empty
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Tries the updater service first through ComputerSerialized. If that yields nothing or
    ''' throws, it falls back to a local SystemData scan serialized as XML. If the local scan also
    ''' fails, the user is told and the process exits, so this getter does not go on with an empty
    ''' profile after a scan failure.
    ''' </summary>
    Public ReadOnly Property Serialized() As String
        Get
            Try
                If String.IsNullOrEmpty(hardware_serialized) Then
                    Try
                        Dim serialized_result As String = ComputerSerialized()
                        If Not String.IsNullOrEmpty(serialized_result) Then
                            hardware_serialized = serialized_result
                        Else
                            LogMessage("Failed to grab hardware information from Updater Service.")
                            ' Thrown only to jump into the fallback Catch below, so an empty
                            ' service result and a service exception take the same path.
                            Throw New System.Exception
                        End If
                    Catch
                        LogMessage("Falling back to local scan (not using the service)")
                        Try
                            system_data = New SystemData
                            system_data.RetrieveData()

                            hardware_serialized = system_data.toXmlString

                        Catch ex As Exception
                            Windows.Forms.MessageBox.Show("Failed to scan and build a hardware profile.  Please close all other applications and try again.  If this problem persists, please contact VELMETIA Support.")
                            ' Exit code 2 marks a hardware profile failure; the other exits in
                            ' this form use 0 or 1.
                            Environment.Exit(2)
                        End Try
                    End Try
                End If
                Return hardware_serialized
            Catch ex As Exception
                LogError("retrieving serialized system information", ex)
                Return String.Empty
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Value is -1 if service hasn't been called yet, 0 if the service didn't allow hardware registration, 1 if the service did allow hardware registration
    ''' </summary>
    ''' <value>None</value>
    ''' <returns>Boolean</returns>
    Public ReadOnly Property ServiceCanHardwareRegister() As Boolean
        Get
            ' Only the first read calls the service. If CanHardwareRegister throws, the field
            ' stays -1 and the exception goes to the caller, so the next read asks again.
            If hardware_registerable = -1 Then
                If service.CanHardwareRegister(Serialized) Then
                    hardware_registerable = 1
                Else
                    hardware_registerable = 0
                End If
            End If

            Return hardware_registerable = 1
        End Get
    End Property
    ''' <summary>
    ''' True when the service allows hardware registration and either no PID is stored yet or the
    ''' stored PID equals the one linked to the hardware. For example, stored "A" and hardware "B"
    ''' gives False whatever the service says. Or and And do not short-circuit, so both PIDs are
    ''' read before the result is decided.
    ''' </summary>
    Public ReadOnly Property ClientCanHardwareRegister() As Boolean
        Get
            Return (HardwarePid IsNot Nothing) AndAlso _
            ((String.IsNullOrEmpty(Pid) Or HardwarePid.Equals(Pid)) And _
            ServiceCanHardwareRegister)
        End Get
    End Property
    ''' <summary>
    ''' Created on first use, so messages logged before the form loads still have a logger.
    ''' </summary>
    Public ReadOnly Property Logger() As Logging.StdOutLogger
        Get
            If mylogger Is Nothing Then
                mylogger = New VELMETIA.Logging.StdOutLogger("re")
            End If
            Return mylogger
        End Get
    End Property
    ''' <summary>
    ''' Shortcut function to fetch the 
    ''' boolean value of whether or not 
    ''' this computer is considered a VPN
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>Reads the string-typed boolean value from the RemoteConnect-Vpn environmental variable.</remarks>
    Public Property isVpn() As Boolean
        Get
            ' An unset or empty variable means False, and text that Boolean.Parse rejects is
            ' logged and also treated as False; the setter writes Boolean.ToString output, which
            ' Parse accepts.
            Dim vpn_evar As String = Environment.GetEnvironmentVariable("RemoteConnect-Vpn", EnvironmentVariableTarget.Machine)
            If String.IsNullOrEmpty(vpn_evar) Then
                Return False
            Else
                Try
                    Return Boolean.Parse(vpn_evar)
                Catch ex As Exception
                    LogError("determining VPN settings", ex)
                    Return False
                End Try
            End If
        End Get
        Set(ByVal value As Boolean)
            Environment.SetEnvironmentVariable("RemoteConnect-Vpn", value.ToString, EnvironmentVariableTarget.Machine)
        End Set
    End Property
    ''' <summary>
    ''' Any failure while checking the role counts as not an administrator.
    ''' </summary>
    Public ReadOnly Property IsAdministrator() As Boolean
        Get
            Try
                Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent
                Dim wp As New WindowsPrincipal(identity)

                Return wp.IsInRole(WindowsBuiltInRole.Administrator)
            Catch ex As Exception
                LogError("testing administrator role", ex)
                Return False
            End Try
        End Get
    End Property
#End Region

    Public Sub LogMessage(ByVal message As String)
        Logger.LogMessage(message)
    End Sub
    Public Sub LogError(ByVal state_message As String, ByRef ex As Exception)
        Logger.LogException(state_message, ex)
    End Sub
    ''' <summary>
    ''' Repeats TestConnection until it succeeds. After each failure the user chooses OK to retry or
    ''' Cancel, which ends the process with code 1.
    ''' </summary>
    Private Sub VerifyConnection()
        Dim verify_msg_result As DialogResult
        Do
            Try
                service.TestConnection()
                Exit Do
            Catch ex As Exception
                LogError("testing webservice connection.", ex)
                verify_msg_result = Windows.Forms.MessageBox.Show( _
                    "Failed to verify connection to RemoteConnect.  " & _
                    "Please ensure you are connected to the Internet and press OK to continue.", _
                    "Communication Failure", _
                    MessageBoxButtons.OKCancel, _
                    MessageBoxIcon.Information, _
                    MessageBoxDefaultButton.Button1)
            End Try
            ' Only a failed attempt can reach this check with a new answer, because a successful
            ' test leaves the loop first.
            If verify_msg_result = DialogResult.Cancel Then
                Environment.Exit(1)
            End If
        Loop While verify_msg_result = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Order matters: the log opens first so every later step is recorded, and elevation is settled
    ''' before any machine-level variable is read or written.
    ''' </summary>
    Private Sub RegistrationForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        StdOutLogger.Open(String.Format("{0}\HardwareRegistration.{1}.log", Path.GetTempPath(), _
              Assembly.GetExecutingAssembly.GetName.Version.ToString), False)
        ' Joining with "," inside outer quotes logs the arguments a and b as "a","b".
        LogMessage(String.Format("Command Line Arguments: ""{0}""", Strings.Join(Environment.GetCommandLineArgs, """,""")))

        ' The comparison is exact and case-sensitive, and the first argument checked is the
        ' executable path itself.
        For Each arg As String In Environment.GetCommandLineArgs()
            If arg.Equals("/install") Then
                mode_install = True
            End If
        Next

        LogMessage(String.Format("IsAdministrator = {0}", IsAdministrator))
        'if we aren't running as an administrator, we need to re-launch as an administrator
        If Not IsAdministrator Then
            're-launch with administrator privileges through the updater service
            Dim did_launch As Boolean = False
            Dim updater_client As ZenriTecInterfaceClient = Nothing
            Try

                ' Uses the same local updater endpoint and unsecured binding as
                ' ComputerSerialized.
                Dim endpoint As New EndpointAddress("http://localhost:8084/ZenriTec")
                Dim binding As New WSHttpBinding(SecurityMode.None)
                updater_client = New ZenriTecInterfaceClient(binding, endpoint)

                ' The returned text is only logged; any call that does not throw counts as a
                ' successful launch.
                Dim rtn As String = updater_client.LaunchVELMETIAApp(Assembly.GetEntryAssembly.Location)
                LogMessage(String.Format("cmd={0}", Assembly.GetEntryAssembly.Location))
                LogMessage(String.Format("result={0}", rtn))

                did_launch = True
            Catch ex As Exception
                LogError("re-launching via service", ex)
            Finally
                ' The channel is closed only when it is in the Opened state; a channel in any
                ' other state is left as it is.
                If updater_client IsNot Nothing AndAlso updater_client.State = ServiceModel.CommunicationState.Opened Then
                    updater_client.Close()
                End If
            End Try

            If did_launch Then
                ' The relaunched copy registers, so closing this one is not reported as a failure.
                RemoveHandler Me.FormClosing, AddressOf RegistrationForm_Closed
                Application.Exit()
            End If
        End If

        Try
            ' A single attempt with no retry, unlike VerifyConnection, which the Register button
            ' uses.
            service.TestConnection()
        Catch ex As Exception
            Windows.Forms.MessageBox.Show("This utility failed to connect to the RemoteConnect webservice.  Please verify you are connected to the Internet and restart the application.", "HardwareRegistration Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Application.Exit()
        End Try

        Try
            ' Reading HardwarePid builds the hardware profile through Serialized, so the slow scan
            ' happens here during load.
            Dim hdw_pid As String = HardwarePid
            If String.IsNullOrEmpty(hdw_pid) Then
                hdw_pid = "N/A"
            End If

            Dim env_pid As String = Me.Pid
            If String.IsNullOrEmpty(env_pid) Then
                env_pid = "N/A"
            End If

            ' Missing values show as placeholders, for example "VELMETIA Registration, PID N/A,
            ' HDW N/A".
            Me.Text = String.Format(title_text_template, env_pid, hdw_pid)
            ' Pre-filled with any stored token so that registering again can reuse it.
            RegistrationTokenTextBox.Text = Me.RegistrationToken

            LogMessage(String.Format("Setting title to: {0}", Text))
            LogMessage(String.Format("Hardware Profile:{0}{1}", vbNewLine, Serialized))

            ' If hardware registration is possible, the token is optional and starts unchecked;
            ' otherwise it is forced on and locked.
            If ClientCanHardwareRegister Then
                LogMessage("Client can hardware register")
                enable_token.Checked = False
            Else
                LogMessage("Client can not hardware register")
                enable_token.Checked = True
                enable_token.Enabled = False
            End If

            ' The handlers are called directly so the token box and status text match the starting
            ' checkbox state even when setting Checked raised no event.
            enable_token_CheckedChanged(Nothing, Nothing)
            Fields_TextChanged(Nothing, Nothing)
        Catch ex As Exception
            LogError("constructing RegistrationForm", ex)
            Application.Exit()
        End Try

    End Sub
    ''' <summary>
    ''' Captures the log path, then closes the logger before the file is read back for upload.
    ''' </summary>
    Private Sub RegistrationForm_Closing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing
        Logger.LogMessage("Closing...")
        Dim log_file As String = StdOutLogger.LogFile
        StdOutLogger.Close()

        If has_viewed_log Then
            Dim submit_result As DialogResult = Windows.Forms.MessageBox.Show("Would you like to submit your log to VELMETIA?", "Log File Submission", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If submit_result = DialogResult.Yes Then
                Try
                    ' The whole log file text is sent as a single message.
                    service.RemoteConnectLoggerMessage("Registration Form", File.ReadAllText(log_file))
                Catch ex As Exception
                    Windows.Forms.MessageBox.Show("An error occurred while submitting your log to VELMETIA.", "Log Submission Failed.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If

        End If
    End Sub
    ''' <summary>
    ''' Checks the connection, validates the inputs, registers, stores the returned values and
    ''' exits; validation errors and registration errors go to separate handlers.
    ''' </summary>
    Private Sub Register() Handles RegisterButton.Click
        Dim cursor_prev As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        LogMessage("Verifying connection")
        ' Returns only once the service answers; if the user cancels, the process ends inside the
        ' call.
        VerifyConnection()
        LogMessage("Connection verified.")

        Try
            Dim token As String = Nothing
            registration_location = LocationTextBox.Text

            If String.IsNullOrEmpty(registration_location) Then
                Throw New System.Exception("Invalid Location.")
            End If

            ' A token is required when hardware registration is not possible or the user chose to
            ' use one; otherwise token stays Nothing and the service gets only the profile and
            ' location.
            If (Not ClientCanHardwareRegister) Or enable_token.Checked Then
                token = RegistrationTokenTextBox.Text
                If String.IsNullOrEmpty(token) Then
                    Throw New System.Exception("Invalid Token.")
                End If
            End If

            'do registration
            Try
                LogMessage("Registering...")
                ' Serialized is already cached from load, so this call sends the same profile
                ' without scanning again.
                client = service.Registration(token, Me.Serialized, registration_location)

                If client Is Nothing Then
                    Throw New System.Exception("No client record retrieved from registration method.")
                Else
                    LogMessage("Registration successful.")
                    registered = True
                End If

                LogMessage("Setting environmental variables.")

                ' The current values are read first so that each variable is written only when the
                ' service returned something different.
                Dim b_pid As String = String.Empty
                Dim b_token As String = String.Empty
                Dim b_vpn As Boolean
                Try
                    b_pid = Me.Pid
                    b_token = Me.RegistrationToken
                    b_vpn = Me.isVpn
                Catch ex As Exception
                    LogError("retrieving existing env-var values", ex)
                End Try

                Try
                    ' Writes directly rather than through the Pid setter, so the service value is
                    ' stored untrimmed.
                    If Not b_pid = client.Pid Then
                        LogMessage(String.Format("Setting ondip to {0}.", client.Pid))
                        Environment.SetEnvironmentVariable("ondip", client.Pid, EnvironmentVariableTarget.Machine)
                    End If

                    If Not b_token = client.RegistrationTicket Then
                        LogMessage("Setting RemoteConnect-Registration.")
                        Environment.SetEnvironmentVariable("RemoteConnect-Registration", client.RegistrationTicket, EnvironmentVariableTarget.Machine)
                    End If

                    If Not b_vpn = client.Vpn Then
                        LogMessage(String.Format("Setting RemoteConnect-Vpn to {0}.", client.Vpn))
                        ' CType turns the Boolean into "True" or "False", which isVpn can parse
                        ' back.
                        Environment.SetEnvironmentVariable("RemoteConnect-Vpn", CType(client.Vpn, String), EnvironmentVariableTarget.Machine)
                    End If

                Catch ex As System.Security.SecurityException
                    LogError("setting environmental variable", ex)
                    MessageBox.Show("Your VELMETIA product may not work as expected as this utility has failed to write system environmental variables after registration.  Please run this application as an administrator or disable UAC and try again.  If this problem persists, please contact VELMETIA Support.", "SecurityException Recieved", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try

                ' Reached after a successful registration even when writing the variables failed.
                Application.Exit()
            Catch ex As Exception
                ' Clears the token so that a failed attempt needs it entered again.
                RegistrationTokenTextBox.Text = ""
                LogError("Attempting Registration", ex)
                StatusLabel.Text = "Failed Registration.  Try again."
            End Try
        Catch ex As Exception
            LogError("Register Method", ex)
            StatusLabel.Text = ex.Message
        End Try

        ' Restores the cursor after both failure paths.
        Me.Cursor = cursor_prev
    End Sub
    ''' <summary>
    ''' A registered run closes normally. Otherwise, install mode with OK exits with code 0, and
    ''' every other case exits with code 1; for example, install mode with Cancel gives 1.
    ''' </summary>
    Private Sub RegistrationForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing
        If Not registered Then
            If mode_install Then
                Dim exit_result As DialogResult = _
                    MessageBox.Show( _
                    String.Format( _
                        "Your computer has not been registered to use VELMETIA products.{0}{0}" & _
                        "Press OK to continue, press Cancel to register later ( Programs > VELMETIA Applications > Register Hardware ).", _
                        vbNewLine _
                    ), "Computer Not Registered.", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)

                If exit_result = DialogResult.OK Then
                    Environment.Exit(0)
                End If
            End If
            Environment.Exit(1)
        End If
    End Sub
    ''' <summary>
    ''' Prompts in priority order: location first, then the token (only while its box is enabled),
    ''' then Register.
    ''' </summary>
    Private Sub Fields_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocationTextBox.TextChanged, RegistrationTokenTextBox.TextChanged
        If LocationTextBox.Enabled And String.IsNullOrEmpty(LocationTextBox.Text) Then
            StatusLabel.Text = "Enter the location this computer is installed."
        ElseIf RegistrationTokenTextBox.Enabled And String.IsNullOrEmpty(RegistrationTokenTextBox.Text) Then
            StatusLabel.Text = "Enter the registration token."
        Else
            StatusLabel.Text = "Click the Register button."
        End If
    End Sub
    Private Sub enable_token_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enable_token.CheckedChanged
        If enable_token.Checked Then
            RegistrationTokenTextBox.Enabled = True
        Else
            RegistrationTokenTextBox.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Starts the log file with its associated program; has_viewed_log is set only if that start
    ''' succeeds.
    ''' </summary>
    Private Sub StatusLabel_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusLabel.DoubleClick
        Try
            System.Diagnostics.Process.Start(StdOutLogger.LogFile)
            has_viewed_log = True
        Catch ex As Exception
            LogError("launching the logfile in notepad", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Asks the local updater service for the profile string, up to five attempts 2.5 seconds
    ''' apart. The counter rises before it is checked, so the sixth pass leaves the loop. Five
    ''' failures return an empty string, which Serialized treats as a failure.
    ''' </summary>
    Public Function ComputerSerialized() As String
        Dim client As ZenriTecInterfaceClient = Nothing
        Dim retry_count As Integer = 0
        Dim retry_max As Integer = 5
        Dim SerializedString_result As String = String.Empty
        Try
            Dim endpoint As New EndpointAddress("http://localhost:8084/ZenriTec")
            Dim binding As New WSHttpBinding(SecurityMode.None)
            client = New ZenriTecInterfaceClient(binding, endpoint)

            Do While String.IsNullOrEmpty(SerializedString_result)
                retry_count += 1
                If retry_count > retry_max Then
                    Console.WriteLine("Exceeded maximum retry attempts to retrieve serialized system information.")
                    Exit Do
                End If

                Try
                    SerializedString_result = client.SerializedHardwareString()
                Catch ex As Exception
                    ' Written to the console rather than the log, so these failed attempts do not
                    ' appear in the log file.
                    Console.WriteLine("Exception occurred while retrieving serialized system information. {0}:{1}", ex.GetType.Name, ex.Message)
                End Try

                If String.IsNullOrEmpty(SerializedString_result) Then
                    Threading.Thread.Sleep(2500)
                End If
            Loop

        Finally
            ' Exceptions from building the client are not caught here, only cleaned up, so they
            ' reach the caller.
            If Not client Is Nothing AndAlso client.State = ServiceModel.CommunicationState.Opened Then
                client.Close()
            End If
        End Try

        Return SerializedString_result
    End Function

End Class
End Namespace
