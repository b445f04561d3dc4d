' Stand-in for the VELMETIARemote SOAP web service that the ZenriTec updater service (005) calls.
' It holds only the operations the service calls, with the message shapes of 005's client: the
' data types are 005's own. Machines are matched with 001's SystemData.EqualsSystem; the manifest
' lists the applications under App_Data/applications with their real sizes, versions and CRC-32s.
Imports ZenriTec.VELMETIARemote

Namespace StandIn
    <WebService(Namespace:="VELMETIA.VELMETIARemote"),
     WebServiceBinding(Name:="VELMETIARemoteSoap", Namespace:="VELMETIA.VELMETIARemote")>
    Public Class VELMETIARemoteService
        Inherits WebService

        ''' <summary>
        ''' The ID of the stored machine whose hardware matches, or a new machine and a new ID.
        ''' </summary>
        <WebMethod()>
        Public Function UpdaterHardwareID(ByVal HardwareInformation As String) As String
            If SystemData.fromXmlString(HardwareInformation) Is Nothing Then Return ""
            SyncLock Store.Lock
                Return If(Store.FindProfile("machines", HardwareInformation), Store.SaveProfile("machines", HardwareInformation))
            End SyncLock
        End Function

        <WebMethod()>
        Public Function RecordClientFrameworks(ByVal MachinePID As String, ByVal Frameworks As Integer) As Integer
            If Store.LoadProfile("machines", MachinePID) Is Nothing Then Return 0
            File.WriteAllText(Path.Combine(Store.StateFolder("frameworks"), Path.GetFileName(MachinePID) & ".txt"), Frameworks.ToString())
            Return 1
        End Function

        <WebMethod()>
        Public Sub ReportRemoteErrorMessage(ByVal MachinePID As String, ByVal ErrorString As String)
            Store.Append("errors.log", String.Format("{0}: {1}", MachinePID, ErrorString))
        End Sub

        ''' <summary>
        ''' One application per folder under App_Data/applications, for a known machine only.
        ''' </summary>
        <WebMethod()>
        Public Function ClientApplicationManifest(ByVal MachinePID As String) As VELMETIAClientApplication()
            If Store.LoadProfile("machines", MachinePID) Is Nothing Then Return New VELMETIAClientApplication() {}
            Dim root As String = Path.Combine(Store.DataFolder, "applications")
            Dim applications As New List(Of VELMETIAClientApplication)
            For Each folder As String In Directory.GetDirectories(root).OrderBy(Function(f) f, StringComparer.Ordinal)
                Dim name As String = Path.GetFileName(folder)
                applications.Add(New VELMETIAClientApplication With {
                    .AppID = applications.Count + 1,
                    .AppName = name,
                    .Folders = Directory.GetDirectories(folder, "*", SearchOption.AllDirectories).Select(
                        Function(d) New VELMETIAClientApplicationFolder With {.FolderName = d.Substring(folder.Length + 1).Replace(Path.DirectorySeparatorChar, "\"c), .Active = True}).ToArray(),
                    .Files = Store.PatchFiles(name).Select(AddressOf ManifestFile).ToArray()})
            Next
            Return applications.ToArray()
        End Function

        Private Shared Function ManifestFile(ByVal file As PatchFile) As VELMETIAClientApplicationFile
            Dim crc As String
            Using stream As New ZenriTec.CRCStream(IO.File.OpenRead(file.FullPath))
                stream.CopyTo(IO.Stream.Null)
                crc = stream.ReadCrc.ToString("X8")
            End Using
            Return New VELMETIAClientApplicationFile With {
                .FileID = file.Id,
                .FileName = file.RelativePath,
                .FileCode = String.Format("{0}-{1}.gz", file.Id, crc),
                .FileCRC = crc,
                .FileSize = New FileInfo(file.FullPath).Length,
                .FileVersion = FileVersionInfo.GetVersionInfo(file.FullPath).FileVersion}
        End Function
    End Class

    ''' <summary>
    ''' The patch server: the gzip copy of the file named by the FileID header.
    ''' </summary>
    Public Class ClientPatcher
        Implements Web.IHttpHandler

        Public Sub ProcessRequest(ByVal context As Web.HttpContext) Implements Web.IHttpHandler.ProcessRequest
            Dim id As Integer
            Integer.TryParse(context.Request.Headers("FileID"), id)
            Dim file As PatchFile = Store.PatchFiles(Nothing).FirstOrDefault(Function(f) f.Id = id)
            If file Is Nothing Then
                context.Response.StatusCode = 404
                Return
            End If
            Using buffer As New MemoryStream
                Using gzip As New Compression.GZipStream(buffer, Compression.CompressionMode.Compress, True)
                    Dim data() As Byte = IO.File.ReadAllBytes(file.FullPath)
                    gzip.Write(data, 0, data.Length)
                End Using
                context.Response.ContentType = "application/x-gzip"
                context.Response.BinaryWrite(buffer.ToArray())
            End Using
        End Sub

        Public ReadOnly Property IsReusable As Boolean Implements Web.IHttpHandler.IsReusable
            Get
                Return True
            End Get
        End Property
    End Class
End Namespace
