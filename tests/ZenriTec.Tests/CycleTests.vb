''' <summary>
''' The service's own update cycle against the running stand-in servers (stubs/Server).
''' </summary>
Public Class CycleTests

    <Fact>
    Public Sub CyclePlacesTheManifestFilesAndThenFindsThemCurrent()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(folder)
        ZenriTec.ZenriTec.VELMETIACurrentWorkingDirectory = folder
        Dim service As New ZenriTec.ZenriTec

        service.RunUpdateCycle()

        Assert.NotEqual("", ZenriTec.ZenriTec.LocalMachineID)
        Dim files() As VELMETIAClientApplicationFile = New VELMETIARemote().ClientApplicationManifest(ZenriTec.ZenriTec.LocalMachineID).SelectMany(Function(a) a.Files).ToArray()
        Assert.Contains(files, Function(f) f.FileName = "docs\guide.txt")
        Dim written As New Dictionary(Of String, Date)
        For Each entry As VELMETIAClientApplicationFile In files
            Dim placed As String = folder & entry.FileName.Replace("\"c, Path.DirectorySeparatorChar)
            Assert.Equal(entry.FileSize, New FileInfo(placed).Length)
            Using stream As New CRCStream(File.OpenRead(placed))
                stream.CopyTo(IO.Stream.Null)
                Assert.Equal(entry.FileCRC, stream.ReadCrc.ToString("X8"))
            End Using
            written(placed) = File.GetLastWriteTimeUtc(placed)
        Next
        Assert.Empty(Directory.GetFiles(folder & "VELMETIAFiles"))

        Threading.Thread.Sleep(1100)
        service.RunUpdateCycle()

        For Each placed As KeyValuePair(Of String, Date) In written
            Assert.Equal(placed.Value, File.GetLastWriteTimeUtc(placed.Key))
        Next
        Assert.Empty(Directory.GetFiles(folder & "VELMETIAFiles"))
    End Sub
End Class
