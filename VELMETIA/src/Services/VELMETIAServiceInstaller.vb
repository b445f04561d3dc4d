Imports System.ServiceProcess
Imports System.Runtime.InteropServices

Namespace Services
''' <summary>
''' Shared helpers that create, query, start, stop and delete Windows services on the local machine.
''' They mix Win32 service manager calls with ServiceController.
''' </summary>
Public Class VELMETIAServiceInstaller
    <DllImport("advapi32.dll")> _
    Public Shared Function OpenSCManager(ByVal lpMachineName As String, ByVal lpSCDB As String, ByVal scParameter As Integer) As IntPtr
    End Function

    <DllImport("Advapi32.dll")> _
    Public Shared Function CreateService(ByVal SC_HANDLE As IntPtr, ByVal lpSvcName As String, ByVal lpDisplayName As String, ByVal dwDesiredAccess As Integer, ByVal dwServiceType As Integer, ByVal dwStartType As Integer, ByVal dwErrorControl As Integer, ByVal lpPathName As String, ByVal lpLoadOrderGroup As String, ByVal lpdwTagId As Integer, ByVal lpDependencies As String, ByVal lpServiceStartName As String, ByVal lpPassword As String) As IntPtr
    End Function

    <DllImport("advapi32.dll")> _
    Public Shared Sub CloseServiceHandle(ByVal SCHANDLE As IntPtr)
    End Sub

    <DllImport("advapi32.dll")> _
    Public Shared Function StartService(ByVal SVHANDLE As IntPtr, ByVal dwNumServiceArgs As Integer, ByVal lpServiceArgVectors As String) As Integer
    End Function

    <DllImport("advapi32.dll", SetLastError:=True)> _
    Public Shared Function OpenService(ByVal SCHANDLE As IntPtr, ByVal lpSvcName As String, ByVal dwNumServiceArgs As Integer) As IntPtr
    End Function

    <DllImport("advapi32.dll")> _
    Public Shared Function DeleteService(ByVal SVHANDLE As IntPtr) As Integer
    End Function

    <DllImport("kernel32.dll")> _
    Public Shared Function GetLastError() As Integer
    End Function

    ''' <summary>
    ''' Access rights for the service control manager handle. The values are flag bits and are
    ''' combined with Or.
    ''' </summary>
    Private Enum ServiceControlManagerEnum
        Connect = &H1
        CreateService = &H2
        EnumerateService = &H4
        [Lock] = &H8
        QueryLockStatus = &H10
        ModifyBootConfig = &H20
        AllAccess = &HF003F
        StandardRightsRequired = &HF0000
    End Enum

    ''' <summary>
    ''' Access rights requested on a single service handle. The values are flag bits and are
    ''' combined with Or.
    ''' </summary>
    Private Enum ServiceAccessTypeEnum
        QueryConfig = &H1
        ChangeConfig = &H2
        QueryStatus = &H4
        EnumerateDependents = &H8
        Start = &H10
        [Stop] = &H20
        PauseContinue = &H40
        Interrogate = &H80
        UserDefinedControl = &H100
        AllAccess = &HF01FF
        StandardRightsRequired = &HF0000
    End Enum

    ''' <summary>
    ''' Registers an auto-start service that runs in its own process under the default account,
    ''' since no start name or password is passed. It returns False when the manager cannot be
    ''' opened or creation fails, and it never starts the service.
    ''' </summary>
    Public Shared Function InstallService(ByVal svcPath As String, ByVal svcName As String, ByVal svcDisplayName As String) As Boolean
        Dim SERVICE_ACCESS_TYPE As Integer = ServiceAccessTypeEnum.Start Or ServiceAccessTypeEnum.StandardRightsRequired Or _
                ServiceAccessTypeEnum.Interrogate Or ServiceAccessTypeEnum.UserDefinedControl Or _
                ServiceAccessTypeEnum.PauseContinue Or ServiceAccessTypeEnum.EnumerateDependents Or _
                ServiceAccessTypeEnum.QueryConfig Or ServiceAccessTypeEnum.ChangeConfig Or _
                ServiceAccessTypeEnum.QueryStatus Or ServiceAccessTypeEnum.Stop

        ' Only the CreateService right is requested on the manager, which is enough to register a
        ' new service.
        Dim SC_MANAGER_TYPE As Integer = ServiceControlManagerEnum.CreateService
        Dim SERVICE_WIN32_OWN_PROCESS As Integer = &H10
        Dim SERVICE_AUTO_START As Integer = &H2
        Dim SERVICE_ERROR_NORMAL As Integer = &H1
        Try
            Dim sc_handle As IntPtr = OpenSCManager(Nothing, Nothing, SC_MANAGER_TYPE)
            ' A zero handle means the call failed. Any nonzero value converts to True.
            If sc_handle.ToInt32() Then
                Dim sv_handle As IntPtr = CreateService(sc_handle, svcName, svcDisplayName, _
                        SERVICE_ACCESS_TYPE, SERVICE_WIN32_OWN_PROCESS, SERVICE_AUTO_START, SERVICE_ERROR_NORMAL, _
                        svcPath, Nothing, 0, Nothing, Nothing, Nothing)
                If sv_handle.ToInt32() Then
                    CloseServiceHandle(sc_handle)
                    Return True
                Else
                    CloseServiceHandle(sc_handle)
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Matches on the service name, not the display name. It scans every service on the local
    ''' machine.
    ''' </summary>
    Public Shared Function WindowsServiceIsInstalled(ByVal ServiceName As String) As Boolean
        Dim sc() As ServiceController = ServiceController.GetServices()
        Dim s As ServiceController

        For Each s In sc
            If s.ServiceName = ServiceName Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Any state other than Stopped counts as running, including StartPending, StopPending and
    ''' Paused. An unknown name returns False.
    ''' </summary>
    Public Shared Function WindowsServiceIsRunning(ByVal ServiceName As String) As Boolean
        Dim sc() As ServiceController = ServiceController.GetServices()
        Dim s As ServiceController

        For Each s In sc
            If s.ServiceName = ServiceName Then
                If s.Status <> ServiceControllerStatus.Stopped Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    Public Shared Sub StopWindowsService(ByVal ServiceName As String)
        Dim sc As ServiceController

        sc = New ServiceController(ServiceName)

        ' A service that is already stopping is left alone. Otherwise this waits up to 10 seconds
        ' for Stopped, and WaitForStatus throws a TimeoutException if that state is not reached.
        If Not sc.Status = ServiceControllerStatus.Stopped And Not sc.Status = ServiceControllerStatus.StopPending Then
            sc.Stop()
            sc.WaitForStatus(ServiceControllerStatus.Stopped, New TimeSpan(0, 0, 10))
        End If

        sc.Dispose()

    End Sub

    Public Shared Sub StartWindowsService(ByVal ServiceName As String)
        Dim sc As New ServiceController(ServiceName)

        ' This returns once the start request is sent and does not wait for Running. It throws
        ' InvalidOperationException if the service cannot be started.
        sc.Start()
        sc.Dispose()
    End Sub

    ''' <summary>
    ''' Returns True when the service is not installed at all. The service is stopped before
    ''' deletion, and DeleteService only marks it for removal until every handle to it is closed.
    ''' </summary>
    Public Shared Function UninstallService(ByVal ServiceName As String) As Boolean


        If WindowsServiceIsInstalled(ServiceName) Then
            StopWindowsService(ServiceName)
        Else
            Return True
        End If

        Dim sc_handle As IntPtr = OpenSCManager(Nothing, Nothing, ServiceControlManagerEnum.AllAccess)
        If sc_handle.ToInt32 Then
            Dim sv_handle As IntPtr = OpenService(sc_handle, ServiceName, ServiceAccessTypeEnum.AllAccess)
            If sv_handle.ToInt32 Then
                DeleteService(sv_handle)
                CloseServiceHandle(sv_handle)
                UninstallService = True
            Else
                Return False
            End If
            CloseServiceHandle(sc_handle)
        Else
            Return False
        End If

    End Function

End Class
End Namespace
