''' <summary>
''' The registration window against the running stand-in RemoteConnect server (stubs/Server), with
''' no ZenriTec service answering; run under Xvfb.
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
End Class
