Imports System.Configuration.Install
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports VELMETIA.RemoteConnect.Installer

''' <summary>
''' The Commit custom action against Mono's registry, under Xvfb. Windows' service manager is not
''' here, so installing the service fails and Commit shows that in its message box, which the test
''' closes.
''' </summary>
Public Class RemoteConnectActionsTests

    <Fact>
    Public Sub CommitAddsTheCredentialPackagesThenReportsTheServiceFailure()
        Const control As String = "SYSTEM\CurrentControlSet\Control"
        Dim existed As Boolean = Registry.LocalMachine.OpenSubKey(control) IsNot Nothing
        Using lsa As RegistryKey = Registry.LocalMachine.CreateSubKey(control & "\Lsa")
            lsa.SetValue("Security Packages", New String() {"kerberos", "msv1_0"}, RegistryValueKind.MultiString)
        End Using
        Using providers As RegistryKey = Registry.LocalMachine.CreateSubKey(control & "\SecurityProviders")
            providers.SetValue("SecurityProviders", "msapsspc.dll , schannel.dll,")
        End Using
        Try
            Dim boxes As Integer = 0
            Dim closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            boxes += 1
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            Dim actions As New RemoteConnectActions With {.Context = New InstallContext()}
            actions.Commit(New Hashtable())
            actions.Commit(New Hashtable())
            closer.Stop()

            Assert.Equal(2, boxes)
            Dim lsa As RegistryKey = Registry.LocalMachine.OpenSubKey(control & "\Lsa")
            Assert.Equal({"kerberos", "msv1_0", "tspkg"}, CType(lsa.GetValue("Security Packages"), String()))
            Assert.Equal(0, lsa.GetValue("disabledomaincreds"))
            Assert.Equal("msapsspc.dll, schannel.dll, credssp.dll", Registry.LocalMachine.OpenSubKey(control & "\SecurityProviders").GetValue("SecurityProviders"))
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(If(existed, control & "\Lsa", "SYSTEM"))
            If existed Then Registry.LocalMachine.DeleteSubKeyTree(control & "\SecurityProviders")
        End Try
    End Sub
End Class
