Imports System.ServiceModel

''' <summary>
''' The registration window against the running stand-in RemoteConnect server (stubs/Server), with
''' no ZenriTec service answering unless a test opens one; run under Xvfb.
''' </summary>
Public Class RegistrationFormTests

    ''' <summary>
    ''' The window on a machine whose variables hold no registration and, where one is given,
    ''' with a hardware profile already in hand, as if the service had sent it.
    ''' </summary>
    Private Class UnregisteredForm
        Inherits RegistrationForm

        Public Sub New(Optional ByVal profile As SystemData = Nothing)
            Pid = ""
            RegistrationToken = ""
            If profile IsNot Nothing Then hardware_serialized = profile.toXmlString()
            Show()
            Application.DoEvents()
        End Sub

        ''' <summary>
        ''' What the stand-in server gave the registration.
        ''' </summary>
        Public ReadOnly Property Given As VELMETIA.Services.RemoteConnect.RegisteredClient
            Get
                Return client
            End Get
        End Property

        ''' <summary>
        ''' Closing an unregistered window ends the process (exit code 1), so the test marks it
        ''' registered before closing it.
        ''' </summary>
        Public Sub CloseAfterTest()
            registered = True
            Close()
        End Sub
    End Class

    ''' <summary>
    ''' The updater service's endpoint as a window that is no administrator finds it: it records the
    ''' relaunch it is asked for and starts nothing.
    ''' </summary>
    <ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
    Private Class RelaunchingService
        Implements VELMETIA.IZenriTecInterface

        Public Launched As String

        Public Function SerializedHardwareString() As String Implements VELMETIA.IZenriTecInterface.SerializedHardwareString
            Return New SystemData(True).toXmlString()
        End Function

        Public Function LaunchVELMETIAApp(ByVal VELMETIAAppPath As String) As String Implements VELMETIA.IZenriTecInterface.LaunchVELMETIAApp
            Launched = VELMETIAAppPath
            Return "Started " & VELMETIAAppPath
        End Function
    End Class

    Private Shared Function Registered(ByVal form As RegistrationForm, ByVal location As String) As String
        form.LocationTextBox.Text = location
        form.RegisterButton.PerformClick()
        Return form.StatusLabel.Text
    End Function

    <Fact>
    Public Sub RegistersThisMachineFromItsLocalScan()
        Dim form As New UnregisteredForm
        Dim log As String = VELMETIA.Logging.StdOutLogger.LogFile

        Assert.StartsWith("VELMETIA Registration, PID N/A, HDW ", form.Text)
        ' No service answers on localhost:8084, so the profile is this machine's own scan.
        Assert.Equal(File.ReadAllText("/etc/machine-id").Trim(), SystemData.fromXmlString(form.Serialized).WindowsSerialNumber)
        Assert.False(form.enable_token.Checked)

        Registered(form, "Test lab")

        Assert.Contains("Registration successful.", File.ReadAllText(log))
        Assert.NotEqual("", form.HardwarePid)
        Assert.Equal(form.Given.Pid, form.Pid)
        Assert.Equal(form.Given.RegistrationTicket, form.RegistrationToken)
    End Sub

    <Fact>
    Public Sub RegisterWithoutLocationIsRefused()
        Dim form As New UnregisteredForm(New SystemData(True))
        Assert.Equal("Invalid Location.", Registered(form, ""))
        form.CloseAfterTest()
    End Sub

    <Fact>
    Public Sub WeakProfileNeedsAToken()
        Dim weak As New SystemData With {.ProcessorID = "CPU-1", .MacAddresses = {"AA"}, .DisplayInformation = New DisplayData()}
        Dim form As New UnregisteredForm(weak)
        Assert.True(form.enable_token.Checked)
        Assert.False(form.enable_token.Enabled)
        Assert.Equal("Invalid Token.", Registered(form, "Test lab"))
        form.CloseAfterTest()
    End Sub

    <Fact>
    Public Sub NonAdministratorLeavesTheRegistrationToTheRelaunchedWindowAndExitsWithZero()
        ' The program runs as the user nobody, from a copy that user can read.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        For Each built As String In Directory.GetFiles(Path.GetDirectoryName(GetType(RegistrationForm).Assembly.Location))
            File.Copy(built, Path.Combine(folder, Path.GetFileName(built)))
        Next
        Dim service As New RelaunchingService
        Dim host As New ServiceHost(service, New Uri("http://localhost:8084/ZenriTec"))
        host.AddServiceEndpoint(GetType(VELMETIA.IZenriTecInterface), New WSHttpBinding(SecurityMode.None), "")
        host.Open()
        Try
            Dim window As Process = Process.Start("su", String.Format("-s /bin/sh nobody -c ""cd {0} && MONO_IOMAP=all xvfb-run -a mono HardwareRegistration.exe""", folder))
            Assert.True(window.WaitForExit(120000))
            Assert.Equal(Path.Combine(folder, "HardwareRegistration.exe"), service.Launched)
            Assert.Equal(0, window.ExitCode)
        Finally
            host.Close()
            Directory.Delete(folder, True)
        End Try
    End Sub
End Class
