' Runs a Windows Forms login window that walks a remote-desktop session through a fixed sequence:
' initialize and test the connection, scan and authenticate the hardware, take a user ID and
' password, then fetch settings, write an RDP configuration, launch the session and wait for it to
' end. All real work is delegated to a single RemoteConnectClientComputer held in Client, which
' also owns the log. The form runs everything on the UI thread, keeping the window painted through
' the StatusMessage setter. Each failure path ends the process through ExitWithError with a
' distinct exit code after running ExitingCleanup, which closes the connection, deletes the
' configuration, closes the log and may offer to submit it.
Imports System.ServiceModel
Imports Telerik.WinControls
Imports System.IO
Imports System.Threading
Imports System.Reflection
Imports Telerik.WinControls.UI
Imports VELMETIA.Logging

Namespace RemoteConnect
Public Class RemoteConnectLoginForm
    Inherits RadForm

#Region "Parameters/Properties"

    ''' <summary>
    ''' Phases assigned to LoginStage as the flow advances: Initialization and Hardware in
    ''' Authenticate, User once credentials are requested, Connect in LaunchConnection, Closing in
    ''' ExitingCleanup.
    ''' </summary>
    Enum Stage
        Initialization
        Hardware
        User
        Connect
        Closing
    End Enum

    Protected _statusBarWaiting As Boolean = False
    Protected _controlsEnabled As Boolean

    Protected _statusVisible As Boolean
    Protected _client As RemoteConnectClientComputer
    Protected _stage As Stage
    Protected _failedUserLoginAttempts As Integer = 0
    
    ''' <summary>
    ''' Set only by ViewLog, so the log submission prompt at exit appears only if the user opened
    ''' the log during this run.
    ''' </summary>
    Protected has_viewed_log As Boolean = False

    Protected Property FailedUserLoginAttempts() As Integer
        Get
            Return _failedUserLoginAttempts
        End Get
        Set(ByVal value As Integer)
            _failedUserLoginAttempts = value
        End Set
    End Property

    Protected Property LoginStage() As Stage
        Get
            Return _stage
        End Get
        Set(ByVal value As Stage)
            _stage = value
        End Set
    End Property


    ''' <summary>
    ''' Keeps the backing flag and the status panel's visibility in step; hiding the panel here is
    ''' how the form dismisses the waiting display after each phase.
    ''' </summary>
    Public Property StatusVisible() As Boolean
        Get
            Return _statusVisible
        End Get
        Set(ByVal value As Boolean)
            _statusVisible = value
            StatusPanel.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Turning waiting on also forces the bar and the whole status panel visible before starting
    ''' the animation; turning it off only stops the animation and leaves visibility as it was.
    ''' </summary>
    Public Property StatusWaiting() As Boolean
        Get
            Return _statusBarWaiting
        End Get
        Set(ByVal value As Boolean)

            _statusBarWaiting = value
            If value Then
                StatusWaitingBar.Visible = value
                StatusVisible = value
                StatusWaitingBar.StartWaiting()
            Else
                StatusWaitingBar.EndWaiting()
            End If
        End Set
    End Property

    Public Property StatusMessage() As String
        Get
            Return StatusLabel.Text
        End Get
        Set(ByVal value As String)
            StatusLabel.Text = value
            ' Every phase runs synchronously on the UI thread, so Update and DoEvents are needed
            ' for the new text to paint before the next blocking call starts.
            Update()
            Application.DoEvents()
        End Set
    End Property

    Public Property Client() As RemoteConnectClientComputer
        Get
            Return _client
        End Get
        Set(ByVal value As RemoteConnectClientComputer)
            _client = value
        End Set
    End Property
#End Region

#Region "Constructor"
    Public Sub New()

        Try
            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            '   Create RemoteConnect Client Object
            Client = New RemoteConnectClientComputer()
            ' Arguments are joined with "," inside quotes, so arguments a and b are logged as
            ' "a","b".
            Client.LogMessage(String.Format("Command Line Arguments: ""{0}""", Join(Environment.GetCommandLineArgs(), """,""")))
            Text = String.Format("RemoteConnect - v {0}     PID {1}", Assembly.GetExecutingAssembly.GetName.Version.ToString(), Client.Pid)

            '   Set Up UI
            Client.LogMessage(Text + " Loading...")
            ' Labels and the password mask are set up early, but the next call disables the inputs
            ' again, so nothing can be typed until Authenticate finishes hardware checks and calls
            ' SetControlsToUserLogin again.
            SetControlsToUserLogin()
            DisableControls()

        Catch ex As Exception
            ' Without a client there is no log to write to or clean up.
            If Client Is Nothing Then Environment.Exit(1000)
            ' Exit code 1000 marks a failure while building the form.
            Client.LogError("UI Initialization", ex)
            ExitWithError(1000)
        End Try
    End Sub

#End Region

#Region "Entry Point"
    ''' <summary>
    ''' Application entry point; the message loop runs until the form closes or a path calls
    ''' Environment.Exit.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New RemoteConnectLoginForm)
    End Sub

#End Region

#Region "UI Handling"
    Private Sub formLoad() Handles Me.Load
        Client.LogMessage("Form Loaded")
        ' Authentication is deferred to the timer's Tick so the form is shown and painted before
        ' the blocking startup steps begin.
        LoadDelayTimer.Enabled = True
    End Sub

    Private Sub FormClose(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Client.LogMessage("Form is closing...")
        ' Normal close, including the Me.Close at the end of LaunchConnection, goes through the
        ' same cleanup as the error exits.
        ExitingCleanup()
    End Sub

    Private Sub ExitWithError(ByVal returnCode As Integer)
        Client.LogMessage("Form is closing with return " & returnCode.ToString())
        ExitingCleanup()
        ' Environment.Exit ends the process, so no statement after a call to ExitWithError in the
        ' calling method runs.
        Environment.Exit(returnCode)
    End Sub

    Private Sub ExitWithError(ByVal exit_code As Integer, ByVal status_message As String, ByVal dialog_message As String)
        StatusMessage = status_message
        StatusWaiting = False
        ' The dialog shows the numeric code on the first line and the explanation on the next,
        ' e.g. "Error: 200." followed by the service message.
        MessageBox.Show(String.Format("Error: {0}.{1}{2}", exit_code, vbCrLf, dialog_message), Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Client.LogMessage(String.Format("{0}. Closing with exit code {1}.", status_message, exit_code))
        ExitingCleanup()
        Environment.Exit(exit_code)
    End Sub

    Private Sub ExitingCleanup()
        Dim log_submission_failure As Boolean = False
        Try

            ' Capture the logfile path
            Dim LogFilePath As String = Client.Logger.LogFile

            Client.LogMessage("Status = Closing")
            LoginStage = Stage.Closing
            StatusMessage = "Closing..."

            ' Close Connection (if needed)
            Client.CloseConnection()

            ' Remove the configuration file
            Client.DeleteConfiguration()

            ' Close Log
            Client.LogMessage("Closing Log.")
            ' False is passed here while ViewLog passes True.
            Client.ShowLogFile(False)

            ' Close File
            Client.Logger.Close()

            ' Ask the user if they want to submit the logfile
            If (has_viewed_log) Then
                Dim userdialog As DialogResult = MessageBox.Show("Would you like to submit your log to VELMETIA?", "Log File Submission", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If userdialog = Windows.Forms.DialogResult.Yes Then
                    Try
                        Client.SubmitLogFile(LogFilePath)
                    Catch ex As Exception
                        MessageBox.Show("An error occurred while submitting your log to VELMETIA.", "Log Submission Failed.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' The log is already closed at this point, so it is reopened at the
                        ' captured path to record the submission error.
                        Logging.StdOutLogger.Open(LogFilePath, True)
                        Client.LogError("Submitting log report.", ex)
                        log_submission_failure = True
                    End Try
                End If
            End If
        Catch ex As Exception
            ' Errors are logged only while the logger is still open; once it is closed they are
            ' dropped.
            If (Client.Logger.IsOpen = True) Then
                Client.LogError("UI ExitingCleanup Method", ex)
            End If
        End Try

        ' Only the reopen after a failed submission is expected to leave the logger open here; in
        ' that case the log is shown to the user before it is closed for good.
        If (Client.Logger.IsOpen = True) Then
            If (log_submission_failure = True) Then
                Me.ViewLog()
            End If
            Client.Logger.Close()
        End If
    End Sub


#End Region

#Region "Methods"
    Protected Sub DisableControls()
        FirstFieldTextBox.Enabled = False
        SecondFieldTextBox.Enabled = False
        ConfirmButton.Enabled = False
    End Sub

    Protected Sub SetControlsToUserLogin()
        FirstFieldLabel.Text = "VELMETIA ID:"
        SecondFieldLabel.Text = "Password:"
        SecondFieldTextBox.PasswordChar = "*"c
        ConfirmButton.Text = "&Login"
        questionTooltip.SetToolTip(questionHoverLabel, "Enter your VELMETIA User ID and Password (same as RegionWISE)")

        FirstFieldTextBox.Enabled = True
        SecondFieldTextBox.Enabled = True
        ConfirmButton.Enabled = True
    End Sub

    Protected Sub ViewLog()
        Client.ShowLogFile(True)
        has_viewed_log = True
    End Sub

    Private Sub ConfirmButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ConfirmButton.Click
        Try
            ' The number logged is the count of earlier failures, so the first attempt logs 0.
            Client.LogMessage("Attempting User Authentication, Attempt " + FailedUserLoginAttempts.ToString())

            '   Attempt to authenticate
            StatusMessage = "Authenticating VELMETIA ID..."

            '   Attempt login
            If (Not Client.UserAuthenticate(FirstFieldTextBox.Text, SecondFieldTextBox.Text)) Then

                '   Send the message to the user that authentication failed
                Client.LogMessage("Failed User Login")
                StatusMessage = "Invalid Login.  Try again."
                FailedUserLoginAttempts = FailedUserLoginAttempts + 1

                ' With the counter starting at 0, the third failure moves it from 2 to 3 and exits
                ' with code 500, so the pause and field reset below never run on that attempt.
                If FailedUserLoginAttempts = 3 Then
                    ExitWithError(500, "Too many failed login attempts. Closing...", "You have failed user authentication too many times.  Please try again later.")
                End If

                '   Wait to clear and re-prompt, or exit if 3 attempts are reached

                Threading.Thread.Sleep(1500)
                SecondFieldTextBox.Text = ""
                SecondFieldTextBox.Focus()
                StatusVisible = False
                Return
            End If


            '   Disable input fields
            DisableControls()

            '   Clean up the textboxes
            FirstFieldTextBox.Text = ""
            ' Credentials are cleared from the fields once they are accepted, before the
            ' long-running launch begins.
            SecondFieldTextBox.Text = ""

            '   User ID has been authenticated laucnh the connection
            LaunchConnection()
        Catch ex As Exception
            Client.LogError("UI ConfirmButton_Click Method", ex)
            ' Code 3000 marks an unexpected exception during login or launch start-up that escaped
            ' LaunchConnection's own handling.
            ExitWithError(3000)
        End Try
    End Sub

    Private Sub FieldChanged() Handles FirstFieldTextBox.TextChanged, SecondFieldTextBox.TextChanged
        ' Prompts for whichever field is empty, checking the ID first; once both have text the
        ' previous status message is left unchanged.
        If (String.IsNullOrEmpty(FirstFieldTextBox.Text)) Then
            StatusMessage = "Enter VELMETIA ID."
        ElseIf (String.IsNullOrEmpty(SecondFieldTextBox.Text)) Then
            StatusMessage = "Enter VELMETIA Password."
        End If
    End Sub

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click
        Client.LogMessage("Cancel Button Clicked!")
        ' Cancel uses the error exit path with code -1 so cleanup still runs.
        ExitWithError(-1)
    End Sub

    Private Sub FormReady(ByVal sender As Object, ByVal e As EventArgs) Handles LoadDelayTimer.Tick
        ' Disabled first so the startup sequence runs only once.
        LoadDelayTimer.Enabled = False
        StatusWaiting = True
        Authenticate()
    End Sub

    Protected Sub Authenticate()
        Try
            '   Initialize the connection
            Client.LogMessage("Status = Initialization")
            LoginStage = Stage.Initialization
            Client.LogMessage("Preparing Authentication")
            StatusMessage = "Initializing Connection..."

            '   Connection needs to be initialized for Configuration (non-testable)
            If (Not Client.InitializeConnection()) Then
                ExitWithError(100, "Failed to initialize connection.", "This utility failed to initilize your VPN connection to VELMETIA.  Please verify you are connected to the Internet and that there is no firewall blocking communication with VELMETIA.")
            End If

            '   Connection needs to be tested
            StatusMessage = "Testing Connection..."
            If (Not Client.TestConnection()) Then
                ExitWithError(200, "Failed to connect to service.", "This utility failed to verify a connection to the RemoteConnect webservice.  Please verify you are connected to the Internet and that there is no firewall blocking communication with VELMETIA.")
            End If

            '   Scan the hardware
            Client.LogMessage("Scanning Hardware...")
            StatusMessage = "Scanning Hardware..."

            ' ScanHardware reports failure by throwing, unlike the Boolean-returning steps around
            ' it, so it gets its own handler mapped to code 300.
            Try
                Client.ScanHardware()
            Catch ex As Exception
                ExitWithError(300, "Hardware scan failed.", "This utility failed to retrieve hardware information from the ZenriTec service.  Please restart your computer and try again.  If this problem persists, please contact VELMETIA Support.")
            End Try

            Client.LogMessage("Scan Successful.")

            '   Hardware Authentication
            Client.LogMessage("Status = Hardware")
            LoginStage = Stage.Hardware
            StatusMessage = "Authenticating Hardware..."

            If Not Client.HardwareAuthenticate() Then
                ExitWithError(400, "Failed hardware authentication.", "Your computer failed hardware authentication.  Please contact VELMETIA Support to register your computer's hardware.")
            End If


            '   Set the control panel
            Client.LogMessage("Status = User")
            LoginStage = Stage.User

            '   Set up UI
            SetControlsToUserLogin()

            'Wait for authentication
            FirstFieldTextBox.Focus()
            StatusMessage = "Please login."

            ' Hiding the status panel ends the waiting display started in FormReady; the form now
            ' waits for ConfirmButton_Click.
            StatusVisible = False
        Catch ex As Exception
            Client.LogError("UI Authentication Method", ex)
            ' Code 2000 marks an unexpected exception during the startup sequence.
            ExitWithError(2000)
        End Try

    End Sub

    Protected Sub LaunchConnection()
        Try
            '   Launch the connection
            Client.LogMessage("Status = Connect")
            LoginStage = Stage.Connect

            '   Retrieve the configuration file from WebService
            StatusMessage = "Retrieving connection settings..."

            ' Codes 600, 700 and 800 cover fetching settings, writing the RDP file and starting
            ' the process, in that order.
            If (Not Client.RetrieveConfiguration()) Then
                ExitWithError(600, "Failed to retrive session settings.", "Failed to retrieve the Remote Desktop Protocol connection settings from the RemoteConnect service.")
            End If

            '   Configure the connection
            StatusMessage = "Configuring connection..."

            If (Not Client.WriteRdpConfiguration()) Then
                ' The TEMP variable is read only to name the directory in the message shown to the
                ' user.
                ExitWithError(700, "Failed to configure RDP Session.", "Failed to configure the Remote Desktop Protocol session, please ensure you have write permission to the temporary directory """ + Environment.GetEnvironmentVariable("TEMP") + """.")
            End If

            '   Launch the connection
            StatusMessage = "Launching remote desktop..."

            Dim session As Process = Client.LaunchRdp()

            If (session Is Nothing) Then
                ExitWithError(800, "Failed to launch RDP session.", "Failed to launch the Remote Desktop Protocol session, please ensure mstsc.exe is accessible via the %PATH% variable.")
            End If

            Client.LogMessage("Backgrounding RC Process")
            WindowState = FormWindowState.Minimized
            ' The form is hidden rather than closed, because closing would run ExitingCleanup and
            ' delete the configuration while the session is still using it.
            Me.Hide()

            Dim success As Boolean = False

            ' WaitForExit blocks the UI thread until the remote desktop process ends; if it
            ' throws, the error is logged and the wait is retried rather than abandoning the
            ' session.
            While (Not success)
                Try
                    session.WaitForExit()
                    success = True
                Catch ex As Exception
                    Client.LogError("waiting for session process.", ex)
                End Try
            End While
            Client.CloseSession()
            Client.LogMessage("Session finished, exiting.")
            ' Closing raises FormClosing, which runs ExitingCleanup for the normal exit path.
            Me.Close()

        Catch ex As Exception
            Client.LogError("UI LaunchConnection Method", ex)
            ' Code 4000 marks an unexpected exception anywhere in the launch sequence.
            ExitWithError(4000)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Double-clicking the status text is the only place in this form where the user can open the
    ''' log, and it enables the submission prompt at exit; errors are logged rather than allowed to
    ''' end the form.
    ''' </summary>
    Private Sub StatusLabel_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles StatusLabel.DoubleClick
        Try
            ViewLog()
        Catch ex As Exception
            Client.LogError("launching the logfile in notepad", ex)
        End Try
    End Sub
End Class
End Namespace
