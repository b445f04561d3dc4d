Imports System.Net

''' <summary>
''' The RemoteConnect client's steps against the running stand-in RemoteConnect server
''' (stubs/Server), with the machine variables of a registration made here.
''' </summary>
Public Class ClientComputerTests

    ''' <summary>
    ''' The client with this machine's scan in hand.
    ''' </summary>
    Private Class TestComputer
        Inherits RemoteConnectClientComputer

        Public Sub New()
            serialized_computer = New SystemData(True).toXmlString()
        End Sub

        ''' <summary>
        ''' Registers the hardware with the stand-in, as the registration window (003) does, and
        ''' sets the machine variables it leaves: the new pid and registration ticket.
        ''' </summary>
        Public Sub Register()
            Dim envelope As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
                "<Registration xmlns=""http://remoteconnect.velmetia.org/""><hardware>" & System.Security.SecurityElement.Escape(serialized_computer) & "</hardware><location>Test lab</location></Registration></soap:Body></soap:Envelope>"
            Using web As New WebClient
                web.Headers.Add("Content-Type", "text/xml; charset=utf-8")
                web.Headers.Add("SOAPAction", """http://remoteconnect.velmetia.org/Registration""")
                Dim answer As String = web.UploadString("http://127.0.0.1:8085/RemoteConnect.asmx", envelope)
                Pid = Text.RegularExpressions.Regex.Match(answer, "<Pid[^>]*>(\d+)</Pid>").Groups(1).Value
                RegistrationToken = Text.RegularExpressions.Regex.Match(answer, "<RegistrationTicket[^>]*>(\w+)</RegistrationTicket>").Groups(1).Value
            End Using
        End Sub

        Public Function SessionIsOpen() As Boolean
            Return service.RenewSession(hardware_token, user_token)
        End Function
    End Class

    <Fact>
    Public Sub SessionRunsFromLoginToCleanup()
        Dim computer As New TestComputer
        computer.Register()
        Assert.True(computer.HardwareAuthenticate())

        Assert.True(computer.UserAuthenticate("jdoe", "secret-1"))
        Assert.True(computer.RetrieveConfiguration())
        Dim gateway As VELMETIA.Services.RemoteConnect.UserCredentials = computer.SessionInformation.Credentials(0)
        Assert.Equal("RC\jdoe", gateway.Username)
        Assert.Equal("secret-1", gateway.Password)

        Assert.True(computer.WriteRdpConfiguration())
        Assert.EndsWith(".rdp", computer.RdpFileName)
        Assert.Equal(computer.SessionInformation.ConfigurationSettings, File.ReadAllText(computer.RdpFileName))

        Dim launcher As Process = computer.LaunchRdp()
        Assert.True(launcher.WaitForExit(20000))
        Assert.Equal(0, launcher.ExitCode)
        Assert.True(computer.SessionIsOpen())

        computer.CloseSession()
        computer.DeleteConfiguration()

        Assert.False(computer.SessionIsOpen())
        Assert.False(File.Exists(computer.RdpFileName))
        Assert.False(New TSCredentials().RemoveCredentials(TSCredentials.CredentialType.TS_GATEWAY_CREDENTIALS, gateway.ServerName))
        Assert.False(New TSCredentials().RemoveCredentials(TSCredentials.CredentialType.TS_DOMAIN_CREDENTIALS, "desktop.remoteconnect.test"))
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        Dim computer As New TestComputer
        computer.Register()
        Assert.True(computer.HardwareAuthenticate())
        Assert.False(computer.UserAuthenticate("jdoe", "wrong"))
        Assert.False(computer.UserAuthenticate("nobody", "secret-1"))
    End Sub

    ''' <summary>
    ''' The VPN stand-in (stubs/VpnClient) where the start command of the README finds it: the
    ''' current directory, SYSTEMDRIVE and PROGRAMFILES.
    ''' </summary>
    <Fact>
    Public Sub VpnIsEstablishedAndDisconnected()
        Dim computer As New TestComputer
        Dim was_vpn As Boolean = computer.isVpn
        Dim started_in As String = Environment.CurrentDirectory
        Dim vpn_client As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Me.GetType().Assembly.Location), "..", "..", "..", "..", "..", "stubs", "VpnClient"))
        Dim drive As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "vpn-test-drive")).FullName
        Environment.SetEnvironmentVariable("SYSTEMDRIVE", drive)
        Environment.SetEnvironmentVariable("PROGRAMFILES", vpn_client)
        Environment.CurrentDirectory = vpn_client
        computer.isVpn = True
        Try
            Assert.True(computer.InitializeConnection())
            Assert.False(File.Exists(Path.Combine(drive, "tsclient", "velmetia.ini")))
            Assert.True(computer.CloseConnection())
        Finally
            computer.isVpn = was_vpn
            Environment.CurrentDirectory = started_in
        End Try
    End Sub

    <Fact>
    Public Sub EnvironmentWithoutPidIsInvalid()
        Dim computer As New TestComputer
        computer.Pid = Nothing
        Dim refused As Exception = Assert.Throws(Of Exception)(Sub() computer.ValidateEnvironment())
        Assert.Equal("Invalid environment detected.  Missing pid number.", refused.Message)
        Assert.False(computer.HardwareAuthenticate())
    End Sub
End Class
