Imports System.ServiceModel
Imports Microsoft.Win32

Public Class ServiceTests

    <Fact>
    Public Sub EndpointAnswersHardwareProfileAndMachinePid()
        ZenriTec.ZenriTec.LocalMachineID = "PID-7"
        Dim host As ServiceHost = ZenriTec.ZenriTec.OpenHost()
        Try
            Dim factory As New ChannelFactory(Of IZenriTecInterface)(New WSHttpBinding(SecurityMode.None), New EndpointAddress(ZenriTec.ZenriTec.EndpointAddress))
            Dim channel As IZenriTecInterface = factory.CreateChannel()

            Dim profile As VELMETIA.RemoteConnect.SystemData = VELMETIA.RemoteConnect.SystemData.fromXmlString(channel.SerializedHardwareString())
            Assert.Equal(File.ReadAllText("/etc/machine-id").Trim(), profile.WindowsSerialNumber)
            Assert.True(profile.IsStrong())
            Assert.Equal("PID-7", channel.MachinePID())
            Assert.StartsWith("Started /bin/true as process ", channel.LaunchVELMETIAApp("/bin/true"))
            Assert.StartsWith("Failed to start /nonexistent/app.exe: ", channel.LaunchVELMETIAApp("/nonexistent/app.exe"))
            factory.Close()
        Finally
            host.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CrcStreamGivesTheCrc32OfWhatWasRead()
        Using stream As New CRCStream(New MemoryStream(Text.Encoding.ASCII.GetBytes("123456789")))
            Dim reader As New StreamReader(stream)
            Assert.Equal("123456789", reader.ReadToEnd())
            Assert.Equal("CBF43926", stream.ReadCrc.ToString("X8"))
        End Using
    End Sub

    <Fact>
    Public Sub FrameworksAreReadFromTheRegistry()
        Const ndp As String = "SOFTWARE\Microsoft\NET Framework Setup\NDP"
        Dim existed As Boolean = Registry.LocalMachine.OpenSubKey(ndp) IsNot Nothing
        For Each key As String In {"v2.0.50727", "v3.5", "v4\Full"}
            Using created As RegistryKey = Registry.LocalMachine.CreateSubKey(ndp & "\" & key)
                created.SetValue(If(key = "v4\Full", "Release", "Install"), If(key = "v4\Full", 378389, 1))
            End Using
        Next
        Try
            Dim found As Integer = -1
            Dim frameworks As New VELMETIADotNetFrameworks
            AddHandler frameworks.FrameworksDetermined, Sub(value As Integer) found = value
            frameworks.DetermineInstalledFrameworks()
            ' v2 (1), v3.5 (4) and 4.5 by its release number (32). Mono's registry keeps key names in
            ' lower case, so the "Full" subkey reads "full" and the v4 Full flag (16) stays off here.
            Assert.Equal(1 + 4 + 32, found)

            ' A later release (4.8) holds 4.5 and 4.5.1 (64) as well.
            Using full As RegistryKey = Registry.LocalMachine.CreateSubKey(ndp & "\v4\Full")
                full.SetValue("Release", 528040)
            End Using
            frameworks.DetermineInstalledFrameworks()
            Assert.Equal(1 + 4 + 32 + 64, found)
        Finally
            If existed Then
                Registry.LocalMachine.DeleteSubKeyTree(ndp & "\v2.0.50727")
                Registry.LocalMachine.DeleteSubKeyTree(ndp & "\v3.5")
                Registry.LocalMachine.DeleteSubKeyTree(ndp & "\v4")
            Else
                Registry.LocalMachine.DeleteSubKeyTree(ndp)
            End If
        End Try
    End Sub
End Class
