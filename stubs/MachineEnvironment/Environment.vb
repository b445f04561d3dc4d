' Stand-in for System.Environment's machine-wide variables (EnvironmentVariableTarget.Machine), which
' Mono on Linux neither stores nor reads. As Windows does, it keeps them in the registry under
' HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Control\Session Manager\Environment; Mono's registry
' is file-backed, so the registration window (003) and the login client (006) share them. Code in
' namespace VELMETIA finds this class before System.Environment; every other target and member
' that 003 and 006 call passes straight to System.Environment.
Imports Microsoft.Win32

Namespace VELMETIA

    Public NotInheritable Class Environment
        Private Const MachineKey As String = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"

        Public Shared Function GetEnvironmentVariable(ByVal variable As String, ByVal target As EnvironmentVariableTarget) As String
            If target <> EnvironmentVariableTarget.Machine Then Return Global.System.Environment.GetEnvironmentVariable(variable, target)
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(MachineKey)
                Return If(key Is Nothing, Nothing, CStr(key.GetValue(variable)))
            End Using
        End Function

        ''' <summary>
        ''' An empty or Nothing value removes the variable, as on Windows.
        ''' </summary>
        Public Shared Sub SetEnvironmentVariable(ByVal variable As String, ByVal value As String, ByVal target As EnvironmentVariableTarget)
            If target <> EnvironmentVariableTarget.Machine Then
                Global.System.Environment.SetEnvironmentVariable(variable, value, target)
                Return
            End If
            Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(MachineKey)
                If String.IsNullOrEmpty(value) Then
                    key.DeleteValue(variable, False)
                Else
                    key.SetValue(variable, value)
                End If
            End Using
        End Sub

        Public Shared Function GetEnvironmentVariable(ByVal variable As String) As String
            Return Global.System.Environment.GetEnvironmentVariable(variable)
        End Function

        Public Shared Function ExpandEnvironmentVariables(ByVal name As String) As String
            Return Global.System.Environment.ExpandEnvironmentVariables(name)
        End Function

        Public Shared ReadOnly Property CurrentDirectory As String
            Get
                Return Global.System.Environment.CurrentDirectory
            End Get
        End Property

        Public Shared Function GetCommandLineArgs() As String()
            Return Global.System.Environment.GetCommandLineArgs()
        End Function

        Public Shared Sub [Exit](ByVal exitCode As Integer)
            Global.System.Environment.Exit(exitCode)
        End Sub
    End Class
End Namespace
