Imports System
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.ServiceProcess
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms

Imports VELMETIA.Services


Namespace RemoteConnect.Installer

''' <summary>
''' RunInstaller(True) lets the setup run this class as its custom action.
''' </summary>
<RunInstaller(True)> _
Public Class RemoteConnectActions
    Inherits System.Configuration.Install.Installer


    Private service_name As String

    Sub New()
        MyBase.New()

        service_name = "ZenriTec"
    End Sub


    ''' <summary>
    ''' Failures are shown in a message box and not rethrown, so they never roll back the completed
    ''' installation.
    ''' </summary>
    Public Overrides Sub Commit(ByVal savedState As System.Collections.IDictionary)

        MyBase.Commit(savedState)

        Try

            'change(append) registry entries to allow password memo for automatic login
            InstallRegistryFix()

            InstallService()

        Catch e As Exception
            MessageBox.Show(e.ToString())
        End Try

    End Sub


    ''' <summary>
    ''' Each entry is added only when missing, so running this again leaves both lists unchanged.
    ''' </summary>
    Private Sub InstallRegistryFix()
        Dim RegKey, RegKeyLSA, RegKeySecurePackages As Microsoft.Win32.RegistryKey
        RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control", True)
        RegKeyLSA = RegKey.OpenSubKey("Lsa", True)
        RegKeySecurePackages = RegKey.OpenSubKey("SecurityProviders", True)
        If (Not RegKeyLSA Is Nothing) And Not RegKeyLSA.GetValue("Security Packages") Is Nothing Then
            Dim strNewSecPacks As New List(Of String)
            Dim bAlreadyEntered As Boolean = False

            strNewSecPacks.AddRange(RegKeyLSA.GetValue("Security Packages"))
            For Each sec As String In strNewSecPacks
                If sec.Trim().ToLower() = "tspkg" Then
                    bAlreadyEntered = True
                    Exit For
                End If
            Next
            If Not bAlreadyEntered Then
                strNewSecPacks.Add("tspkg")
                RegKeyLSA.SetValue("Security Packages", strNewSecPacks.ToArray())
            End If
        End If
        If (Not RegKeySecurePackages Is Nothing) And Not RegKeySecurePackages.GetValue("SecurityProviders") Is Nothing Then
            Dim strNewSecPacks As New List(Of String)
            Dim bAlreadyEntered As Boolean = False

            Dim sPackages As String = RegKeySecurePackages.GetValue("SecurityProviders")

            ' Splits on commas with any surrounding spaces. For example, "a.dll , b.dll" becomes
            ' "a.dll" and "b.dll".
            Dim aPkg() As String = System.Text.RegularExpressions.Regex.Split(sPackages, " *, *")

            strNewSecPacks.AddRange(aPkg)
            ' Remove returns True while an empty entry remains, so this drops every empty entry
            ' left by stray commas.
            While strNewSecPacks.Remove("")
            End While
            For Each sec As String In strNewSecPacks
                If sec.Trim().ToLower() = "credssp.dll" Then
                    bAlreadyEntered = True
                    Exit For
                End If
            Next
            If Not bAlreadyEntered Then
                strNewSecPacks.Add("credssp.dll")
                ' The list is rejoined with ", ". For example, the result is "a.dll, b.dll,
                ' credssp.dll".
                RegKeySecurePackages.SetValue("SecurityProviders", Join(strNewSecPacks.ToArray, ", "))
            End If
        End If
        If Not RegKeyLSA Is Nothing Then
            ' Written on every run whenever the Lsa key exists. A value of 0 lets saved domain
            ' credentials be stored.
            RegKeyLSA.SetValue("disabledomaincreds", 0)
        End If
    End Sub

    Public Sub InstallService()
        ' The exe name is appended directly, so "target" must end with a path separator. For
        ' example, "C:\App\" gives "C:\App\ZenriTec.exe".
        Dim target As String = Context.Parameters("target")
        Dim service_display_name As String = "VELMETIA Updater Service"
        Dim service_path As String = target & "ZenriTec.exe"

        ' The install result is ignored. If creation failed, the start below throws and Commit
        ' reports the error.
        If Not VELMETIAServiceInstaller.WindowsServiceIsInstalled(service_name) Then
            VELMETIAServiceInstaller.InstallService(service_path, service_name, service_display_name)
        End If

        If Not VELMETIAServiceInstaller.WindowsServiceIsRunning(service_name) Then
            VELMETIAServiceInstaller.StartWindowsService(service_name)
        End If


    End Sub

    Public Sub UninstallService()
        If VELMETIAServiceInstaller.WindowsServiceIsInstalled(service_name) Then
            If VELMETIAServiceInstaller.WindowsServiceIsRunning(service_name) Then
                VELMETIAServiceInstaller.StopWindowsService(service_name)
            End If

            VELMETIAServiceInstaller.UninstallService(service_name)
        End If
    End Sub
End Class

End Namespace
