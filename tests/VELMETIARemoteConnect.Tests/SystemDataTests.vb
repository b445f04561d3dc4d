Public Class SystemDataTests

    Private Shared Function Profile(ByVal processorId As String, ByVal rootVolume As String, ByVal ParamArray macs() As String) As SystemData
        Dim data As New SystemData With {
            .ProcessorID = processorId,
            .WindowsSerialNumber = "OS-1",
            .RootVolumeSerialID = rootVolume,
            .BiosSerial = "BIOS-1",
            .MacAddresses = macs,
            .DisplayInformation = New DisplayData()
        }
        Return data
    End Function

    <Fact>
    Public Sub ScanOfThisMachineIsStrongAndRoundTripsThroughXml()
        Dim output As New IO.StringWriter()
        Dim previous As IO.TextWriter = Console.Out
        Console.SetOut(output)
        Dim scanned As SystemData
        Try
            scanned = New SystemData(True)
        Finally
            Console.SetOut(previous)
        End Try

        Assert.DoesNotContain("NotImplementedException", output.ToString())
        Assert.False(scanned.HasError)
        Assert.Equal(IO.File.ReadAllText("/etc/machine-id").Trim(), scanned.WindowsSerialNumber)
        Assert.True(scanned.IsStrong())

        Dim xml As String = scanned.toXmlString()
        Assert.Contains("<RootVolumeSerialID>" & scanned.RootVolumeSerialID & "</RootVolumeSerialID>", xml)
        Dim loaded As SystemData = SystemData.fromXmlString(xml)
        Assert.True(loaded.EqualsSystem(scanned))
    End Sub

    <Fact>
    Public Sub ScanListsTheInstalledFrameworksFromTheRegistry()
        Const ndp As String = "SOFTWARE\Microsoft\NET Framework Setup\NDP"
        Dim existed As Boolean = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(ndp) IsNot Nothing
        Using v2 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(ndp & "\v2.0.50727")
            v2.SetValue("Version", "2.0.50727.4927")
            v2.SetValue("SP", 2)
            v2.SetValue("Install", 1)
        End Using
        Using full As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(ndp & "\v4\Full")
            full.SetValue("Version", "4.5.51209")
            full.SetValue("SP", 0)
            full.SetValue("Install", 1)
        End Using
        Try
            Assert.Equal({"2.0.50727.4927sp2", "4.5.51209sp0-full"}, New SystemData(True).MsNetVersions.OrderBy(Function(v) v))
        Finally
            If existed Then
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(ndp & "\v2.0.50727")
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(ndp & "\v4")
            Else
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(ndp)
            End If
        End Try
    End Sub

    <Fact>
    Public Sub DifferingStrongIdentifierInvalidatesDespiteEnoughMatches()
        Dim mine As SystemData = Profile("CPU-1", "VOL-1", "AA")
        Dim other As SystemData = Profile("CPU-1", "VOL-1", "AA")
        other.BiosSerial = "BIOS-2"

        Dim result As SystemData.ValidatorResult = mine.Compare(other)
        Assert.Equal(4, result.Strong)
        Assert.True(result.Invalid)
        Assert.False(mine.EqualsSystem(other))
    End Sub

    <Fact>
    Public Sub CompareTestsOnlyIdentifiersThisSideHolds()
        Dim sparse As SystemData = Profile("CPU-1", "", "AA")
        sparse.BiosSerial = ""
        Dim full As SystemData = Profile("CPU-1", "VOL-1", "AA")

        Assert.False(sparse.Compare(full).Invalid)
        Assert.True(full.Compare(sparse).Invalid)
    End Sub

    <Fact>
    Public Sub ManySharedMacAddressesGiveOneStrongPoint()
        Dim mine As SystemData = Profile("", "", "AA", "BB", "CC")
        mine.WindowsSerialNumber = ""
        mine.BiosSerial = ""
        Dim other As SystemData = Profile("", "", "AA", "BB", "CC")

        Assert.Equal(1, mine.Compare(other).Strong)
        Assert.False(mine.IsStrong())
    End Sub

    <Fact>
    Public Sub UnreadableDiskSerialOnTheOtherSideOnlyLogs()
        Dim mine As SystemData = Profile("CPU-1", "VOL-1", "AA")
        mine.DiskSerialNumber = "DISK-1"
        Dim other As SystemData = Profile("CPU-1", "VOL-1", "AA")
        other.DiskSerialNumber = "u"

        Dim result As SystemData.ValidatorResult = mine.Compare(other)
        Assert.False(result.Invalid)
        Assert.Equal(5, result.Strong)
        Assert.True(mine.EqualsSystem(other))

        ' A disk serial that was never read at all counts the same way.
        other.DiskSerialNumber = Nothing
        Assert.True(mine.EqualsSystem(other))
    End Sub

    <Fact>
    Public Sub StrictXmlWithAnErrorGivesEmptyString()
        Dim data As SystemData = Profile("CPU-1", "VOL-1", "AA")
        data.HasError = True
        Assert.NotEqual("", data.toXmlString())
        data.StrictXml = True
        Assert.Equal("", data.toXmlString())
    End Sub

    <Fact>
    Public Sub XmlDropsControlCharactersAndTheirReferences()
        Dim data As SystemData = Profile("CPU-1", "VOL-1", "AA")
        data.ComputerName = "ho" & ChrW(1) & "st&#x1F;na&#x1f;me" & vbTab

        Dim xml As String = data.toXmlString()
        Assert.Contains("<ComputerName>hostname" & vbTab & "</ComputerName>", xml)
        Assert.Equal("hostname" & vbTab, SystemData.fromXmlString(xml).ComputerName)
    End Sub

    <Fact>
    Public Sub XmlWithDtdIsRefused()
        Dim xml As String = "<?xml version=""1.0""?><!DOCTYPE SystemData [<!ENTITY x ""y"">]><SystemData><ComputerName>&x;</ComputerName></SystemData>"
        Assert.Null(SystemData.fromXmlString(xml))
    End Sub

    <Fact>
    Public Sub StrictDisplayComparisonNeedsEveryFieldSet()
        Dim full As New DisplayData("Monitor", "1920", "1080", "60")
        Assert.True(full.EqualsStrict(New DisplayData("Monitor", "1920", "1080", "60")))

        Dim noRefresh As New DisplayData("Monitor", "1920", "1080", "x")
        Assert.True(noRefresh.EqualsDisplay(New DisplayData("Monitor", "1920", "1080", "0")))
        Assert.False(noRefresh.EqualsStrict(New DisplayData("Monitor", "1920", "1080", "0")))
    End Sub
End Class
