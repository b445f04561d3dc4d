Imports System.Collections.ObjectModel
Imports System.IO
Imports System.ServiceProcess
Imports ZenriTec.VELMETIARemote

''' <summary>
''' The updater service: hosts IZenriTecInterface on this machine and, on each MyTimer tick, brings
''' the VELMETIA applications in its folder up to the manifest the VELMETIARemote service sends.
''' </summary>
Partial Public Class ZenriTec

    Public Class FunctionStatus
        Public Enum ServiceFunction
            Idle
            ParsingFiles
            DeletingFolders
            AddingFolders
            DeletingFiles
            DownloadingFiles
            DecompressingFiles
        End Enum
    End Class

    ''' <summary>
    ''' The folder of ZenriTec.exe, ending in a separator; NORISIO joins file names to it.
    ''' </summary>
    Public Shared VELMETIACurrentWorkingDirectory As String = Path.GetDirectoryName(GetType(ZenriTec).Assembly.Location) & Path.DirectorySeparatorChar
    Public Shared LocalMachineID As String = ""
    Public Shared VELMETIAAuthenticationToken As String = ""
    Public Shared DebugOn As Boolean = False
    Public Shared LastWebServiceCommunication As Date = Date.MinValue

    Public Const EndpointAddress As String = "http://localhost:8084/ZenriTec"

    Private host As ServiceHost
    Private WithEvents Updater As NORISIO

    Public Shared Sub Main()
        ServiceBase.Run(New ZenriTec)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Opens the IZenriTecInterface endpoint on this machine, as OnStart does.
    ''' </summary>
    Public Shared Function OpenHost() As ServiceHost
        Dim serviceHost As New ServiceHost(GetType(ZenriTecInterface), New Uri(EndpointAddress))
        serviceHost.AddServiceEndpoint(GetType(IZenriTecInterface), New WSHttpBinding(SecurityMode.None), "")
        serviceHost.Open()
        Return serviceHost
    End Function

    Protected Overrides Sub OnStart(ByVal args() As String)
        host = OpenHost()
        MyTimer.Start()
    End Sub

    Protected Overrides Sub OnStop()
        MyTimer.Stop()
        host.Close()
    End Sub

    Private Sub MyTimer_Elapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs) Handles MyTimer.Elapsed
        Try
            RunUpdateCycle()
        Catch ex As Exception
            VELMETIADebug.ReportErrorMessage(LocalMachineID, "UpdateCycle: " & ex.Message)
        End Try
        ' AutoReset is off, so each cycle schedules the next one.
        MyTimer.Interval = My.Settings.UpdateInterval
        MyTimer.Start()
    End Sub

    ''' <summary>
    ''' One update cycle: machine ID, installed frameworks, then the manifest's folders and files.
    ''' </summary>
    Public Sub RunUpdateCycle()
        Dim remote As New VELMETIARemote.VELMETIARemote
        LocalMachineID = remote.UpdaterHardwareID(New SystemData(True).toXmlString())
        LastWebServiceCommunication = Date.Now

        Dim frameworks As New VELMETIADotNetFrameworks
        AddHandler frameworks.FrameworksDetermined, Sub(found As Integer) remote.RecordClientFrameworks(LocalMachineID, found)
        frameworks.DetermineInstalledFrameworks()

        Updater = New NORISIO(remote.ClientApplicationManifest(LocalMachineID))
        LastWebServiceCommunication = Date.Now
        Updater.AuthToken = VELMETIAAuthenticationToken
        Updater.FilesToDownload = New Collection(Of VELMETIAClientApplicationFile)
        Updater.FilesToDecompress = New Collection(Of VELMETIAClientApplicationFile)
        Updater.ParseApplicationManifests()
        Updater.DownloadFiles()
        Updater.DecompressFiles()
    End Sub

    Private Sub Updater_NewFileDetected(ByVal NewFile As VELMETIAClientApplicationFile) Handles Updater.NewFileDetected
        Updater.FilesToDownload.Add(NewFile)
    End Sub

    Private Sub Updater_FileReady(ByVal ReadyFile As VELMETIAClientApplicationFile) Handles Updater.DownloadedFileDetected, Updater.FileDownloaded
        Updater.FilesToDecompress.Add(ReadyFile)
    End Sub

    Private Sub Updater_Message(ByVal Message As String) Handles Updater.FileDownloadError, Updater.FileDecompressionError, Updater.FileDecompressionMessage
        Console.WriteLine(Message)
    End Sub

    Private Sub Updater_ServiceUpdateReady() Handles Updater.ServiceUpdateReady
        Console.WriteLine("A new ZenriTec.exe is ready as ZenriTec.exe.tmp.")
    End Sub
End Class
