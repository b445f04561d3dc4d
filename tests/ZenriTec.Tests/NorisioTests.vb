Imports System.IO.Compression

''' <summary>
''' NORISIO's rules, in a working folder of its own.
''' </summary>
Public Class NorisioTests
    Private ReadOnly folder As String

    Public Sub New()
        folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Path.Combine(folder, "VELMETIAFiles"))
        ZenriTec.ZenriTec.VELMETIACurrentWorkingDirectory = folder
    End Sub

    Private Shared Function Crc(ByVal data() As Byte) As String
        Using stream As New CRCStream(New MemoryStream(data))
            stream.CopyTo(IO.Stream.Null)
            Return stream.ReadCrc.ToString("X8")
        End Using
    End Function

    Private Shared Function Entry(ByVal name As String, ByVal content As String, ByVal code As String) As VELMETIAClientApplicationFile
        Dim data() As Byte = Text.Encoding.UTF8.GetBytes(content)
        Return New VELMETIAClientApplicationFile With {.FileID = 1, .FileName = name, .FileCode = code, .FileSize = data.Length, .FileCRC = Crc(data)}
    End Function

    <Fact>
    Public Sub ParsingFindsMissingChangedAndDownloadedFilesAndSkipsTheRest()
        File.WriteAllText(folder & "current.txt", "same")
        File.WriteAllText(folder & "changed.txt", "old text")
        File.WriteAllText(folder & "data.sdf", "local database")
        File.WriteAllText(folder & "VELMETIAFiles/waiting.gz", "")
        Dim app As New VELMETIAClientApplication With {
            .Folders = {New VELMETIAClientApplicationFolder With {.FolderName = "sub"}},
            .Files = {Entry("current.txt", "same", "a.gz"), Entry("changed.txt", "new text", "b.gz"), Entry("missing.txt", "x", "c.gz"),
                      Entry("data.sdf", "server database", "d.gz"), Entry("pending.txt", "y", "waiting.gz")}}
        Dim norisio As New NORISIO(New VELMETIAClientApplication() {app})
        Dim newFiles As New List(Of String), downloaded As New List(Of String)
        AddHandler norisio.NewFileDetected, Sub(f) newFiles.Add(f.FileName)
        AddHandler norisio.DownloadedFileDetected, Sub(f) downloaded.Add(f.FileName)

        norisio.ParseApplicationManifests()

        Assert.Equal({"changed.txt", "missing.txt"}, newFiles)
        Assert.Equal({"pending.txt"}, downloaded)
        Assert.True(Directory.Exists(folder & "sub"))
    End Sub

    Private Function Decompress(ByVal entry As VELMETIAClientApplicationFile, ByVal content As String, ByVal gzip As Boolean, Optional ByVal updateReady As Action = Nothing) As List(Of String)
        Using target As FileStream = File.Create(folder & "VELMETIAFiles/" & entry.FileCode)
            Using packer As Stream = If(gzip, CType(New GZipStream(target, CompressionMode.Compress), Stream), New DeflateStream(target, CompressionMode.Compress))
                Dim data() As Byte = Text.Encoding.UTF8.GetBytes(content)
                packer.Write(data, 0, data.Length)
            End Using
        End Using
        Dim norisio As New NORISIO With {.FilesToDecompress = New ObjectModel.Collection(Of VELMETIAClientApplicationFile) From {entry}}
        Dim messages As New List(Of String)
        AddHandler norisio.FileDecompressionMessage, Sub(m) messages.Add(m)
        If updateReady IsNot Nothing Then AddHandler norisio.ServiceUpdateReady, Sub() updateReady()
        norisio.DecompressFiles()
        Return messages
    End Function

    <Fact>
    Public Sub DecompressionReplacesTheOriginalFromGzipAndDeflate()
        File.WriteAllText(folder & "app.txt", "version 1")
        Assert.Equal({"app.txt replaced."}, Decompress(Entry("app.txt", "version 2", "app.gz"), "version 2", True))
        Assert.Equal("version 2", File.ReadAllText(folder & "app.txt"))
        Assert.False(File.Exists(folder & "VELMETIAFiles/app.gz"))

        Assert.Equal({"lib.txt replaced."}, Decompress(Entry("lib.txt", "deflated", "lib.z"), "deflated", False))
        Assert.Equal("deflated", File.ReadAllText(folder & "lib.txt"))
    End Sub

    <Fact>
    Public Sub NewUpdaterIsLeftBesideTheRunningOneAndAnnounced()
        File.WriteAllText(folder & "ZenriTec.exe", "running updater")
        Dim ready As Boolean = False
        Assert.Empty(Decompress(Entry("ZenriTec.exe", "new updater", "z.gz"), "new updater", True, Sub() ready = True))
        Assert.True(ready)
        Assert.Equal("running updater", File.ReadAllText(folder & "ZenriTec.exe"))
        Assert.Equal("new updater", File.ReadAllText(folder & "ZenriTec.exe.tmp"))
    End Sub

    <Fact>
    Public Sub DecompressionRefusesSizeOrCrcMismatchAndPathsOutsideTheFolder()
        File.WriteAllText(folder & "app.txt", "version 1")
        Assert.Equal({"app.txt FAILED file size check!"}, Decompress(Entry("app.txt", "version 2", "a.gz"), "version 22", True))
        Assert.Equal({"app.txt FAILED CRC check!"}, Decompress(Entry("app.txt", "version 2", "b.gz"), "version 3", True))
        Assert.Equal("version 1", File.ReadAllText(folder & "app.txt"))

        Dim outside As String = Path.Combine(Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar)), Path.GetFileName(folder.TrimEnd(Path.DirectorySeparatorChar)) & ".outside.txt")
        File.WriteAllText(outside, "kept")
        Dim escaping As VELMETIAClientApplicationFile = Entry("../" & Path.GetFileName(outside), "replaced", "c.gz")
        Assert.Equal({"../" & Path.GetFileName(outside) & " FAILED copy to final location."}, Decompress(escaping, "replaced", True))
        Assert.Equal("kept", File.ReadAllText(outside))
    End Sub
End Class
