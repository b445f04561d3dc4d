#Region ":: NAMESPACE DEFAULT IMPORTS"
Imports System.IO
Imports System.Collections.ObjectModel
Imports ZenriTec.VELMETIARemote
#End Region
Public Class NORISIO
#Region ":: LOCAL MEMBERS"
    Private CurrentWorkingDirectory As String = "" ' Stores the Path to the current working folder
    Private VELMETIADownloadFolder As String = "VELMETIAFiles\" 'Folder for download files
#End Region

#Region ":: CUSTOMEVENT HANDLERS"
    Public Event StatusChange(ByVal NewStatus As ZenriTec.FunctionStatus.ServiceFunction)
    Public Event NewFileDetected(ByVal NewFile As VELMETIAClientApplicationFile)
    Public Event DownloadedFileDetected(ByVal DownloadedFile As VELMETIAClientApplicationFile)
    Public Event FileDownloaded(ByVal DownloadedFile As VELMETIAClientApplicationFile)
    Public Event FileDownloadError(ByVal ErrorMessage As String)
    Public Event FileDownloadsComplete()
    Public Event FileDecompressed(ByVal DecompressedFile As VELMETIAClientApplicationFile)
    Public Event FileDecompressionError(ByVal ErrorMessage As String)
    Public Event FileDecompressionMessage(ByVal DecompressionMessage As String)
    Public Event FileDecompressionComplete()
    Public Event FileDeletedAlert(ByVal DeletedFile As String)
    Public Event ServiceUpdateReady()
#End Region

#Region ":: PUBLIC MEMBERS"
    ' Contains the manifest we were sent, for other places to reference
    Private m_ManifestApplications As VELMETIAClientApplication()
    Private m_ManifestFiles As VELMETIAClientApplicationFile()
    Private m_FilesToDownload As Collection(Of VELMETIAClientApplicationFile)
    Private m_FilesToDecompress As Collection(Of VELMETIAClientApplicationFile)
    Private m_AuthToken As String = ""

    Public Property ManifestApplications() As VELMETIAClientApplication()
        Get
            Return m_ManifestApplications
        End Get
        Set(ByVal value As VELMETIAClientApplication())
            m_ManifestApplications = value
        End Set
    End Property

    Public Property ManifestFiles() As VELMETIAClientApplicationFile()
        Get
            Return m_ManifestFiles
        End Get
        Set(ByVal value As VELMETIAClientApplicationFile())
            m_ManifestFiles = value
        End Set
    End Property

    Public Property FilesToDownload() As Collection(Of VELMETIAClientApplicationFile)
        Get
            Return m_FilesToDownload
        End Get
        Set(ByVal value As Collection(Of VELMETIAClientApplicationFile))
            m_FilesToDownload = value
        End Set
    End Property

    Public Property FilesToDecompress() As Collection(Of VELMETIAClientApplicationFile)
        Get
            Return m_FilesToDecompress
        End Get
        Set(ByVal value As Collection(Of VELMETIAClientApplicationFile))
            m_FilesToDecompress = value
        End Set
    End Property

    Public Property AuthToken As String
        Get
            Return m_AuthToken
        End Get
        Set(ByVal value As String)
            m_AuthToken = value
        End Set
    End Property
#End Region

#Region ":: CONSTRUCTORS"
    ''' <summary>
    ''' Creats a new instance of the NORISIO class
    ''' </summary>
    ''' <param name="VELMETIAApplications">VELMETIACompressApplications array filled with compressed VELMETIACompressFile info from the VELMETIA Remote Update Service</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal VELMETIAApplications As VELMETIAClientApplication())
        Me.ManifestApplications = VELMETIAApplications
        '' Set the current working directory
        Me.CurrentWorkingDirectory = ZenriTec.VELMETIACurrentWorkingDirectory
    End Sub

    ''' <summary>
    ''' Creats a new instance of the NORISIO class
    ''' </summary>
    ''' <param name="VELMETIAFiles">VELMETIAClientApplicationFile array filled with VELMETIAClientApplicationFile info from the VELMETIA Remote Update Service</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal VELMETIAFiles As VELMETIAClientApplicationFile())
        Me.ManifestFiles = VELMETIAFiles
        '' Set the current working directory
        Me.CurrentWorkingDirectory = ZenriTec.VELMETIACurrentWorkingDirectory
    End Sub

    ''' <summary>
    ''' Creates a new instance of the NORISIO class
    ''' </summary>
    ''' <remarks>This instance of the class is to run the internal functions like decompression, copying, etc.</remarks>
    Public Sub New()

        '' Set the current working directory
        Me.CurrentWorkingDirectory = ZenriTec.VELMETIACurrentWorkingDirectory
    End Sub
#End Region

#Region ":: DOWNLOAD FILES"
    ''' <summary>
    ''' Downloads the VELMETIACompressFiles in the FilesToDownload collection
    ''' </summary>
    ''' <remarks>This function is event driven and will emit events for status and completion</remarks>
    Public Sub DownloadFiles()
        '' Determine if we have any files to download. If we do, loop through them
        If Me.FilesToDownload.Count > 0 Then
            For Each singleFile As VELMETIAClientApplicationFile In Me.FilesToDownload
                '' If we have an event listener, notify that we've started into this iteration
                RaiseEvent StatusChange(ZenriTec.FunctionStatus.ServiceFunction.DownloadingFiles)
                '' Super-simple function here. We call it and let the programmer receive the events we raise
                DownloadFile(singleFile)
            Next
        End If
        '' When we leave the loop, it is completed and we should make sure we alert the system to that
        RaiseEvent FileDownloadsComplete()
    End Sub
#End Region

#Region ":: DECOMPRESS FILES"
    ''' <summary>
    ''' Decompresses all of the VELMETIACompressFiles in the FilesToDecompress collection
    ''' </summary>
    ''' <remarks>This function is event driven and will emit events for status and completion</remarks>
    Public Sub DecompressFiles()
        '' Check to make sure there are files in the collection to decompress
        If Me.FilesToDecompress.Count > 0 Then
            '' If we have files in there, loop through them
            For Each singleFile As VELMETIAClientApplicationFile In FilesToDecompress
                '' If we have an event listener, notify them that we are decompressing files
                RaiseEvent StatusChange(ZenriTec.FunctionStatus.ServiceFunction.DecompressingFiles)

                '' Initialize our variables
                Dim DoCRC As Boolean = False

                '' Call the functions
                If DecompressFile(singleFile) = True Then
                    If PassesFileSizeCheck(singleFile) = True Then
                        If PassesCRCCheck(singleFile) = True Then
                            If CopyFileToFinalLocation(singleFile) = True Then
                                '' We've made it (finally!)
                                '' Replace the original file
                                If Not singleFile.FileName = "ZenriTec.exe" Then
                                    If ReplaceOriginalWithNewlyDecompressed(singleFile) = True Then
                                        RaiseEvent FileDecompressionMessage(singleFile.FileName & " replaced.")
                                        '' NEW: We can delete the .tmp file and the compressed file in the download directory
                                        DeleteVELMETIAFile(Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & singleFile.FileCode & ".tmp")
                                        DeleteVELMETIAFile(Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & singleFile.FileCode)
                                    Else
                                        RaiseEvent FileDecompressionMessage(singleFile.FileName & " failed to replace original file.")
                                    End If

                                    '' OPTIONAL Run the .NET updater if this example was waiting on it to be downloaded
                                    Try
                                        If singleFile.FileName.ToLower.EndsWith("dotnetfx45_full_x86_x64_slimsetup.exe") Then
                                            Shell("""" & ZenriTec.VELMETIACurrentWorkingDirectory & singleFile.FileName & """ /ai", AppWinStyle.MinimizedFocus)
                                            RaiseEvent FileDecompressionError(".NET 4.5 Install seemed to run properly.")
                                        End If
                                    Catch ex As Exception
                                        RaiseEvent FileDecompressionError("Couldn't run .NET 4.5 installer: " & ex.Message)
                                    End Try
                                Else
                                    If Not ZenriTec.DebugOn = True Then
                                        '' The updater itself has a new version. Clean up the downloaded files
                                        DeleteVELMETIAFile(Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & singleFile.FileCode & ".tmp")
                                        DeleteVELMETIAFile(Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & singleFile.FileCode)
                                        '' Raise the alert to let the system know the service update is ready
                                        RaiseEvent ServiceUpdateReady()
                                    End If
                                End If
                            Else
                                RaiseEvent FileDecompressionMessage(singleFile.FileName & " FAILED copy to final location.")
                            End If
                        Else
                            RaiseEvent FileDecompressionMessage(singleFile.FileName & " FAILED CRC check!")
                            DoCRC = True
                        End If
                    Else
                        RaiseEvent FileDecompressionMessage(singleFile.FileName & " FAILED file size check!")
                        DoCRC = True
                    End If
                Else
                    DoCRC = True
                    '' NEW: We can delete the .tmp file and the compressed file in the download directory
                    DeleteVELMETIAFile(Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & singleFile.FileCode & ".tmp")
                    DeleteVELMETIAFile(Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & singleFile.FileCode)
                End If
                '' No matter what, raise the decompressed event for the file
                RaiseEvent FileDecompressed(singleFile)
            Next
        End If

        '' When done, raise the event to let the system know all decompression actions are complete
        RaiseEvent FileDecompressionComplete()
    End Sub
#End Region

#Region ":: DELETE NORISCOMPRESS FILE"
    Private Sub DeleteVELMETIAFile(ByVal DeleteFilePath As String)
        If Not IsInsideWorkingDirectory(DeleteFilePath) Then Exit Sub
        Try
            File.Delete(DeleteFilePath)
            RaiseEvent FileDeletedAlert(DeleteFilePath)
        Catch ex As Exception
            '' We probably don't care if we can't delete an already compressed file...
        End Try
    End Sub
#End Region

#Region ":: COPY DECOMPRESSED NORISCOMPRESSFILE TO RIGHT LOCATION"
    Private Function CopyFileToFinalLocation(ByVal theFile As VELMETIAClientApplicationFile) As Boolean
        Dim result As Boolean = False
        '' Build the file sources
        Dim CompressedFilePath As String = Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & theFile.FileCode
        Dim DecompressedFilePath As String = CompressedFilePath & ".tmp"
        Dim FinalFilePath As String = Me.CurrentWorkingDirectory & theFile.FileName & ".tmp"
        If Not IsInsideWorkingDirectory(FinalFilePath) Then
            Return False
        End If

        '' Remove any existing file at the final location
        If File.Exists(FinalFilePath) Then
            VELMETIADeleteFile(FinalFilePath)
        End If
        Try
            File.Copy(DecompressedFilePath, FinalFilePath, True)
            result = True
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function
#End Region

#Region ":: REPLACE ORIGINAL FILE WITH NEWLY DECOMPRESSED FILE"
    Private Function ReplaceOriginalWithNewlyDecompressed(ByVal theFile As VELMETIAClientApplicationFile) As Boolean
        Dim ReturnValue As Boolean = False
        Dim CurrentFilePath As String = Me.CurrentWorkingDirectory & theFile.FileName
        Dim NewFilePath As String = Me.CurrentWorkingDirectory & theFile.FileName & ".tmp"
        Dim OldFileName As String = Path.GetFileNameWithoutExtension(CurrentFilePath) '' File name without extension
        If Not IsInsideWorkingDirectory(CurrentFilePath) OrElse Not IsInsideWorkingDirectory(NewFilePath) Then
            Return False
        End If

        '' Need to make sure the file we are trying to remove doesn't have a service under it
        If theFile.IsService Then
            '' If this is a service... stop it and remove it before remove the file
            If WindowsServiceIsInstalled(OldFileName) Then
                If WindowsServiceIsRunning(OldFileName) Then
                    Dim i As Integer = 0
                    Do While WindowsServiceIsRunning(OldFileName)
                        StopWindowsService(OldFileName)
                        If i >= 10 Then Exit Do
                        i += 1
                    Loop
                Else

                End If
            Else

            End If
        Else

        End If

        '' remove any previous unused files.
        Dim directory As New DirectoryInfo(Me.CurrentWorkingDirectory)

        Dim files As FileInfo() = directory.GetFiles(theFile.FileName & "_*")

        For Each f As FileInfo In files

            Try
                f.Delete()
            Catch ex As Exception

            End Try

        Next
        ''copy the current file and save with _ appended at the end so as to prevent accidental over writes.
        Dim RenamedOldFilePath As String = CurrentFilePath & "_" & Guid.NewGuid.ToString("N").Substring(0, 5)
        Try

            ''replace the current file with the temp file just copied in fom the VELMETIA directory.

            If File.Exists(CurrentFilePath) Then
                File.Move(CurrentFilePath, RenamedOldFilePath)
            End If
            File.Move(NewFilePath, CurrentFilePath)

            If File.Exists(RenamedOldFilePath) Then
                File.Delete(RenamedOldFilePath)
            End If


            ReturnValue = True
        Catch ex As Exception
            RaiseEvent FileDecompressionError(ex.Message)
            ReturnValue = False
        End Try

        ''Start the service if there is one.
        If theFile.IsService Then
            If Not WindowsServiceIsInstalled(OldFileName) Then
                ''there is no existing windows service install it.
                Try

                    VELMETIAServiceInstaller.InstallService(CurrentFilePath, OldFileName, "VELMETIA " & OldFileName)
                Catch ex As Exception
                    RaiseEvent FileDecompressionError("Error Installing Windows Service: " & ex.Message)
                    VELMETIADebug.ReportErrorMessage(ZenriTec.LocalMachineID, "ReplaceOriginalWithNewlyDecompressed: " & ex.Message)
                End Try
            Else

            End If
            '' If this is a service... start it
            StartWindowsService(OldFileName)
        Else

        End If

        Return ReturnValue
    End Function
#End Region

#Region ":: REPLACE ORIGINAL WINDOWS SERVICE FILE WITH NEWLY DECOMPRESSED FILE"
    Private Function ReplaceOriginalWindowsServiceFileWithNewlyDecompressed(ByVal theFile As VELMETIAClientApplicationFile) As Boolean
        Dim ReturnValue As Boolean = False
        Dim CurrentFilePath As String = Me.CurrentWorkingDirectory & theFile.FileName
        Dim NewFilePath As String = Me.CurrentWorkingDirectory & theFile.FileName & ".tmp"
        Dim OldFileName As String = Path.GetFileNameWithoutExtension(CurrentFilePath)

        If WindowsServiceIsInstalled(OldFileName) Then
            If WindowsServiceIsRunning(OldFileName) Then
                Dim i As Integer = 0
                Do While WindowsServiceIsRunning(OldFileName)
                    StopWindowsService(OldFileName)
                    If i >= 10 Then Exit Do
                    i += 1
                Loop
            End If
        End If
        Return ReturnValue
    End Function
#End Region

#Region ":: WINDOWS SERVICE INSTALLED"
    Private Function WindowsServiceIsInstalled(ByVal ServiceName As String) As Boolean
        '' Initialize the return value
        Dim ReturnValue As Boolean = False
        '' Retrieve a list of Windows Services
        For Each service As ServiceProcess.ServiceController In ServiceProcess.ServiceController.GetServices
            If service.ServiceName = ServiceName Then
                ReturnValue = True
                Exit For
            End If
        Next
        '' Return the answer
        Return ReturnValue
    End Function
#End Region

#Region ":: WINDOWS SERVICE IS RUNNING"
    Private Function WindowsServiceIsRunning(ByVal ServiceName As String) As Boolean
        Dim ReturnValue As Boolean = False
        '' Retrieve a list of Windows Services
        For Each service As ServiceProcess.ServiceController In ServiceProcess.ServiceController.GetServices
            If service.ServiceName = ServiceName Then
                If Not service.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                    ReturnValue = True
                    Exit For
                End If
            End If
        Next

        '' Return the answer
        Return ReturnValue
    End Function
#End Region

#Region ":: STOP WINDOWS SERVICE"
    Private Sub StopWindowsService(ByVal ServiceName As String)
        Dim service As New ServiceProcess.ServiceController(ServiceName)
        Try

            If Not service.Status = ServiceProcess.ServiceControllerStatus.Stopped And Not service.Status = ServiceProcess.ServiceControllerStatus.StopPending Then
                service.Stop()
                service.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, New TimeSpan(0, 0, 10))
            End If
        Catch ex As Exception
            RaiseEvent FileDecompressionError("Windows Service Stop Error: " & ex.Message)
            VELMETIADebug.ReportErrorMessage(ZenriTec.LocalMachineID, "StopWindowsService: " & ex.Message)
        End Try
        service.Dispose()
    End Sub
#End Region

#Region ":: START WINDOWS SERVICE"
    Private Sub StartWindowsService(ByVal ServiceName As String)
        Dim service As New ServiceProcess.ServiceController(ServiceName)
        Try
            RaiseEvent FileDecompressionError("Windows Service Current State: " & service.Status.ToString)
            service.Start()
            service.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running, New TimeSpan(0, 0, 10))
            RaiseEvent FileDecompressionError("Windows Service Current State: " & service.Status.ToString)
        Catch ex As Exception
            RaiseEvent FileDecompressionError("Windows Service Start Error: " & ex.Message)
            VELMETIADebug.ReportErrorMessage(ZenriTec.LocalMachineID, "StartWindowsService: " & ex.Message)
        End Try
        service.Dispose()
    End Sub
#End Region

#Region ":: FILE SIZE CHECK"
    Private Function PassesFileSizeCheck(ByVal theFile As VELMETIAClientApplicationFile) As Boolean
        Dim result As Boolean = False
        '' Build the file sources
        Dim CompressedFilePath As String = Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & theFile.FileCode
        Dim DecompressedFilePath As String = CompressedFilePath & ".tmp"
        If Not File.Exists(DecompressedFilePath) Then
            Return False
        End If
        '' Check file size
        Dim DecompressedFileSize As Long = GetFileSize(DecompressedFilePath)
        If DecompressedFileSize = theFile.FileSize Then
            result = True
        End If
        Return result
    End Function
#End Region

#Region ":: CRC CHECK"
    Public Function PassesCRCCheck(ByVal theFile As VELMETIAClientApplicationFile) As Boolean
        Dim result As Boolean = False
        '' Build the file sources
        Dim CompressedFilePath As String = Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & theFile.FileCode
        Dim DecompressedFilePath As String = CompressedFilePath & ".tmp"
        If Not File.Exists(DecompressedFilePath) Then
            Return False
        End If
        '' Get the CRC
        Dim DecompressedCRC As String = GetCRCValue(DecompressedFilePath)
        If DecompressedCRC = theFile.FileCRC Then
            result = True
        End If
        Return result
    End Function
#End Region

#Region ":: FILE DECOMPRESSION"
    Private Function DecompressFile(ByVal theFile As VELMETIAClientApplicationFile) As Boolean
        '' Build the file sources
        Dim CompressedFilePath As String = Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & theFile.FileCode
        Dim DecompressedFilePath As String = CompressedFilePath & ".tmp"
        If Not IsInsideWorkingDirectory(CompressedFilePath) OrElse Not IsInsideWorkingDirectory(DecompressedFilePath) Then
            Return False
        End If
        If Not File.Exists(CompressedFilePath) Then
            Return False
        End If
        If File.Exists(DecompressedFilePath) Then
            DeleteVELMETIAFile(DecompressedFilePath)
        End If
        Dim DezipWorked As Boolean = False
        Try
            Using originalFile As FileStream = New FileStream(CompressedFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using newFile As FileStream = File.Create(DecompressedFilePath)
                    Using gzipBuffer As Compression.GZipStream = New Compression.GZipStream(originalFile, Compression.CompressionMode.Decompress)
                        Dim unZipBuffer(4096) As Byte
                        Dim unZipLong As Integer = gzipBuffer.Read(unZipBuffer, 0, unZipBuffer.Length)
                        Do While Not (unZipLong = 0)
                            newFile.Write(unZipBuffer, 0, unZipLong)
                            unZipLong = gzipBuffer.Read(unZipBuffer, 0, unZipBuffer.Length)
                        Loop
                    End Using
                End Using
            End Using
            '' No exception? Great!
            DezipWorked = True
        Catch ex As Exception
            RaiseEvent FileDecompressionError(ex.Message & " (" & theFile.FileName & ")")
        End Try

        '' If we weren't successful in using the GZip compression package...
        '' Try using Deflate
        If DezipWorked = False Then
            Try
                Using originalFile As FileStream = New FileStream(CompressedFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Using newFile As FileStream = File.Create(DecompressedFilePath)
                        Using gzipBuffer As Compression.DeflateStream = New Compression.DeflateStream(originalFile, Compression.CompressionMode.Decompress)
                            Dim unZipBuffer(4096) As Byte
                            Dim unZipLong As Integer = gzipBuffer.Read(unZipBuffer, 0, unZipBuffer.Length)
                            Do While Not (unZipLong = 0)
                                newFile.Write(unZipBuffer, 0, unZipLong)
                                unZipLong = gzipBuffer.Read(unZipBuffer, 0, unZipBuffer.Length)
                            Loop
                        End Using
                    End Using
                End Using
                '' No exception? Great!
                DezipWorked = True
            Catch ex As Exception
                RaiseEvent FileDecompressionError(ex.Message & " (" & theFile.FileName & ")")
            End Try
        End If

        '' done
        Return DezipWorked
    End Function
#End Region

#Region ":: FILE DOWNLOAD"
    Private Sub DownloadFile(ByVal NewFile As VELMETIAClientApplicationFile)
        Dim targetURI As String = My.Settings.PatchServer

        If Not Directory.Exists(Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder) Then
            Directory.CreateDirectory(Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder)
        End If

        If NewFile.FileID > 0 Then

            Try
                If Not IsInsideWorkingDirectory(CurrentWorkingDirectory & VELMETIADownloadFolder & NewFile.FileCode) Then
                    Throw New IOException("File path is outside the working directory: " & NewFile.FileCode)
                End If
                Dim TargetHttpWebRequest As System.Net.HttpWebRequest = Net.WebRequest.Create(targetURI)
                TargetHttpWebRequest.Headers.Add("AuthToken", AuthToken)
                TargetHttpWebRequest.Headers.Add("FileID", NewFile.FileID.ToString)
                ' Set it to wait as long as it takes
                TargetHttpWebRequest.Timeout = 9999999
                Using response As Net.HttpWebResponse = TargetHttpWebRequest.GetResponse
                    'create a stream to recieve the response
                    Dim responseStream As IO.Stream = response.GetResponseStream()
                    Dim contentLength As Long = response.ContentLength
                    If contentLength < 0 Then
                        ' No Content-Length header: the body is read to its end to learn its length.
                        Dim body As New IO.MemoryStream
                        responseStream.CopyTo(body)
                        body.Position = 0
                        responseStream = body
                        contentLength = body.Length
                    End If

                    Dim fileStream(contentLength) As Byte
                    Dim bytesToRead As Long = contentLength
                    Dim totalBytesRead As Long = 0
                    Dim bytesRead As Integer
                    Do While bytesToRead > 0
                        If bytesToRead < 1024 Then
                            bytesRead = responseStream.Read(fileStream, totalBytesRead, bytesToRead)
                        Else
                            bytesRead = responseStream.Read(fileStream, totalBytesRead, 1024)
                        End If
                        If bytesRead = 0 Then Exit Do
                        totalBytesRead += bytesRead
                        bytesToRead -= bytesRead
                    Loop
                    ''Saving the Stream
                    Using writeStream As New IO.FileStream(CurrentWorkingDirectory & VELMETIADownloadFolder & NewFile.FileCode, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)

                        writeStream.Write(fileStream, 0, totalBytesRead)

                        responseStream.Close()
                    End Using
                End Using

                '' Raise the event to indicate that a file was downloaded
                RaiseEvent FileDownloaded(NewFile)
            Catch ex As Exception
                '' If we found ourselves here, we have an issue with the files being downloaded...
                '' Raise the alert to let the system know it happened
                RaiseEvent FileDownloadError(ex.Message)

                '' Push this to the server error log
                VELMETIADebug.ReportErrorMessage(ZenriTec.LocalMachineID, "DownloadFile: " & ex.Message)
            End Try

        End If

    End Sub
#End Region

#Region ":: PARSE APPLICATION MANIFESTS"
    ''' <summary>
    ''' Parses the manifest applications information, compares what we have locally with what we are supposed to have
    ''' </summary>
    ''' <remarks>This function is event driven and will emit events for status checking/completion</remarks>
    Public Sub ParseApplicationManifests()
        '' Loop through all the manifest applications, comparing files to fetch
        For Each app As VELMETIAClientApplication In Me.m_ManifestApplications
            '' Delete Folders
            If Not app.FoldersToRemove Is Nothing Then
                If app.FoldersToRemove.Length > 0 Then
                    RaiseEvent StatusChange(ZenriTec.FunctionStatus.ServiceFunction.DeletingFolders)
                    For Each fold As VELMETIAClientApplicationFolder In app.FoldersToRemove
                        VELMETIADeleteFolder(CurrentWorkingDirectory & fold.FolderName)
                    Next
                End If
            End If

            '' Create Folders
            If Not app.Folders Is Nothing Then
                If app.Folders.Length > 0 Then
                    RaiseEvent StatusChange(ZenriTec.FunctionStatus.ServiceFunction.AddingFolders)
                    For Each fold As VELMETIAClientApplicationFolder In app.Folders
                        VELMETIACreateFolder(CurrentWorkingDirectory & fold.FolderName)
                    Next
                End If
            End If

            '' Delete Files
            If Not app.FilesToRemove Is Nothing Then
                If app.FilesToRemove.Length > 0 Then
                    RaiseEvent StatusChange(ZenriTec.FunctionStatus.ServiceFunction.DeletingFiles)
                    For Each fle As VELMETIAClientApplicationFile In app.FilesToRemove
                        VELMETIADeleteFile(CurrentWorkingDirectory & fle.FileName)
                    Next
                End If
            End If

            '' Fetch the files and determine if they exist locally and if they are up-to-date
            '' (We aren't doing any deletion here, that's handled by the section above)
            If Not app.Files Is Nothing Then
                If app.Files.Length > 0 Then
                    RaiseEvent StatusChange(ZenriTec.FunctionStatus.ServiceFunction.ParsingFiles)
                    '' Loop through the files that we have in our manifest and check with our local copies
                    For Each fle As VELMETIAClientApplicationFile In app.Files
                        Select Case DoLocalFileCheck(fle)
                            Case LocalFileCheckResult.Download
                                RaiseEvent NewFileDetected(fle)
                            Case LocalFileCheckResult.Skip
                                '' Do nothing. We ARE okay with this file.
                            Case LocalFileCheckResult.Downloaded
                                RaiseEvent DownloadedFileDetected(fle)
                            Case LocalFileCheckResult.Delete
                                '' In most instances, this will never get called. However, if you are using this class
                                '' to delete from a folder that isn't on a VELMETIAClientApplication, this area is where
                                '' you would put the detection workflow for that
                            Case LocalFileCheckResult.Overwrite
                                RaiseEvent NewFileDetected(fle)
                        End Select
                    Next
                End If
            End If

            '' Reset the state when this iteration of the loop is ending
            RaiseEvent StatusChange(ZenriTec.FunctionStatus.ServiceFunction.Idle)
        Next
    End Sub
#End Region

#Region ":: PERFORM LOCAL FILE CHECK"
    Private Function DoLocalFileCheck(ByVal AppFileInfo As VELMETIAClientApplicationFile) As LocalFileCheckResult
        '' Set default
        Dim lfResult As LocalFileCheckResult = LocalFileCheckResult.Unknown

        '' Do we have the source file waiting in the VELMETIAFiles folder?
        '' --> If we do, let's do a new CRC check and do the decompression and copy to the final location
        '' --> If we do not, then we know that the compressed file is not in the system
        If File.Exists(Me.CurrentWorkingDirectory & Me.VELMETIADownloadFolder & AppFileInfo.FileCode) Then
            '' Return that we already have the file downloaded
            lfResult = LocalFileCheckResult.Downloaded
        Else
            '' Now let's check to see if the decompressed and final location version 
            '' of the file exists. Compare the file size and CRC with the remote variations
            If Not File.Exists(Me.CurrentWorkingDirectory & AppFileInfo.FileName) Then
                '' If we don't have the file, we should fetch it
                lfResult = LocalFileCheckResult.Download
            Else
                ' If the file is an SDF skip it and preserve the existing file.
                If AppFileInfo.FileName.ToLower.IndexOf(".sdf") > 0 Then
                    lfResult = LocalFileCheckResult.Skip
                Else
                    Dim localFileInfo As VELMETIAClientApplicationFile = GetLocalFileInformation(Me.CurrentWorkingDirectory & AppFileInfo.FileName)
                    If Not AppFileInfo.FileSize = localFileInfo.FileSize Then
                        '' Size doesn't match. Overwrite the file with the fresh copy
                        lfResult = LocalFileCheckResult.Overwrite
                    Else
                        '' File size was a match. Check the file version
                        If Not AppFileInfo.FileVersion = localFileInfo.FileVersion Then
                            '' The local file and remote file version don't match, so pull a new one if we don't already have it
                            lfResult = LocalFileCheckResult.Overwrite
                        Else
                            '' If the CRC doesn't match, overwrite.
                            '' If the local CRC is blank, the file should be skipped.
                            If Not AppFileInfo.FileCRC = localFileInfo.FileCRC And Not localFileInfo.FileCRC = "" Then
                                lfResult = LocalFileCheckResult.Overwrite
                            Else
                                lfResult = LocalFileCheckResult.Skip
                            End If
                        End If
                    End If
                End If
            End If
        End If
        '' Return the results for our compare
        Return lfResult
    End Function
#End Region

#Region ":: GET FILE SIZE VERSION AND CRC VALUES"
    Private Function GetLocalFileInformation(ByVal LocalFilePath As String) As VELMETIAClientApplicationFile
        Dim theFile As New VELMETIAClientApplicationFile
        theFile.FileSize = GetFileSize(LocalFilePath)
        theFile.FileVersion = GetFileVersion(LocalFilePath)
        theFile.FileCRC = GetCRCValue(LocalFilePath)
        '' Return the value
        Return theFile
    End Function

    Private Function GetFileSize(ByVal LocalFilePath As String) As Long
        Dim FileSizeInfo As New System.IO.FileInfo(LocalFilePath)
        GetFileSize = FileSizeInfo.Length
        FileSizeInfo = Nothing
    End Function

    Private Function GetFileVersion(ByVal LocalFilePath As String) As String
        Dim ReturnValue As String = ""
        Try
            Dim FileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(LocalFilePath)
            ReturnValue = FileVersionInfo.FileVersion
        Catch ex As Exception
            ReturnValue = "0.0.0.0"
        End Try
        Return ReturnValue
    End Function

    Private Function GetCRCValue(ByVal LocalFilePath As String) As String
        ' CRC of the file as a hexadecimal string
        Dim ReturnValue As String = ""

        Try
            Dim fs As System.IO.FileStream = New System.IO.FileStream(LocalFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
            Dim crcStream As New CRCStream(fs)
            Dim reader As New System.IO.StreamReader(crcStream)
            Dim text As String = reader.ReadToEnd
            ReturnValue = crcStream.ReadCrc.ToString("X8")

            '' Empty buffer
            text = Nothing

            '' Destroy the objects
            reader.Close()
            reader.Dispose()
            crcStream.Close()
            crcStream.Dispose()
            fs.Close()
            fs.Dispose()

        Catch ex As Exception
            ' skip
        End Try

        Return ReturnValue
    End Function
#End Region

#Region ":: FOLDER AND FILE DIRECT OPERATIONS"
    Private Function IsInsideWorkingDirectory(ByVal TargetPath As String) As Boolean
        Try
            Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(Me.CurrentWorkingDirectory), ".", Me.CurrentWorkingDirectory))
            If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString) Then basePath &= Path.DirectorySeparatorChar
            Dim fullPath As String = Path.GetFullPath(TargetPath)
            Return fullPath.Length > basePath.Length AndAlso fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub VELMETIADeleteFolder(ByVal FolderPath As String)
        If IsInsideWorkingDirectory(FolderPath) AndAlso Directory.Exists(FolderPath) Then
            Try
                Directory.Delete(FolderPath, True)
            Catch ex As Exception
                ' Eat it
            End Try
        End If
    End Sub

    Private Sub VELMETIACreateFolder(ByVal FolderPath As String)
        If IsInsideWorkingDirectory(FolderPath) AndAlso Not Directory.Exists(FolderPath) Then
            Try
                Directory.CreateDirectory(FolderPath)
            Catch ex As Exception
                ' Eat it
            End Try
        End If
    End Sub

    Private Sub VELMETIADeleteFile(ByVal FilePath As String)
        If IsInsideWorkingDirectory(FilePath) AndAlso File.Exists(FilePath) Then
            Try
                File.Delete(FilePath)
            Catch ex As Exception
                ' Eat it
            End Try
        End If
    End Sub
#End Region

#Region "NESTED TYPES"
    Private Enum LocalFileCheckResult As Integer
        ' Default value, no result
        Unknown = 0
        ' File needs to be downloaded
        Download = 1
        ' File exists, but is either older version, different size, or just needs to be overwrited.
        Overwrite = 2
        ' File needs to be deleted. THIS DOES NOT AFFECT PROTECTED FILES
        Delete = 3
        ' Everything passed, file doesn't need updated. Go to the next one
        Skip = 4
        ' File has been found already downloaded and ungzipped
        Downloaded = 5
    End Enum
#End Region
End Class
