' Detects which .NET Framework versions are installed by reading the local machine's registry, and
' reports the result through events. DetermineInstalledFrameworks clears the shared flag field and
' then calls GetSub45Frameworks to scan the version subkeys. It next calls GetPost4Frameworks to
' read the v4 Full release number, and both helpers OR bits into that field. When both finish, the
' collected flags are raised as an integer, or an error event is raised if no bit was set or the
' scan threw.
Imports Microsoft.Win32

Public Class VELMETIADotNetFrameworks

    ''' <summary>
    ''' FrameworksFound carries the FrameworkEnum bits as an Integer, not a count; for example v2,
    ''' v35, v4Full and v45 give 1 + 4 + 16 + 32 = 53.
    ''' </summary>
    Public Event FrameworksDetermined(FrameworksFound As Integer)
    Public Event FrameworkDeterminationError(ErrorMessage As String)
    Public Event FrameworkDeterminationTimedOut()
    ''' <summary>
    ''' Cleared at the start of each DetermineInstalledFrameworks call.
    ''' </summary>
    Private installedFrameworks As FrameworkEnum = FrameworkEnum.None

    ''' <summary>
    ''' Each member is a distinct power of two, so several versions combine with Or in one value.
    ''' </summary>
    Private Enum FrameworkEnum
        None = 0
        v2 = 1
        v3 = 2
        v35 = 4
        v4Client = 8
        v4Full = 16
        v45 = 32
        v451 = 64
    End Enum

    Public Sub DetermineInstalledFrameworks()
        Dim FrameworksFound As Integer = 0
        Try
            FrameworksFound = 0
            installedFrameworks = FrameworkEnum.None
            ' Order matters: if GetSub45Frameworks throws, for instance because the NDP key is
            ' absent and OpenSubKey returns Nothing, GetPost4Frameworks is skipped and the general
            ' handler raises the error event.
            GetSub45Frameworks()
            GetPost4Frameworks()
            FrameworksFound = installedFrameworks
        Catch toe As TimeoutException
            RaiseEvent FrameworkDeterminationTimedOut()
            Return
        Catch genEx As Exception
            VELMETIADebug.ReportErrorMessage(ZenriTec.LocalMachineID, "DetermineInstalledFrameworks: " & genEx.Message)
            RaiseEvent FrameworkDeterminationError(genEx.Message)
            Return
        End Try
        ' Reached only when the scan finished; each call raises one event.
        If installedFrameworks > FrameworkEnum.None Then
            RaiseEvent FrameworksDetermined(FrameworksFound)
        Else
            RaiseEvent FrameworkDeterminationError("Unable to determine installed frameworks.")
        End If
    End Sub

    Private Sub GetPost4Frameworks()
        Try
            Using ndpKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\")
                ' A missing Release value comes back as Nothing, which CInt turns into 0, so
                ' neither flag is set; a missing key throws and is swallowed by the empty Catch,
                ' leaving flags from the earlier scan intact.
                Dim releaseKey As Integer = CInt(ndpKey.GetValue("Release"))
                'https://docs.microsoft.com/en-us/dotnet/framework/migration-guide/how-to-determine-which-versions-are-installed
                ' 4.5.1 is 378675 or 378758; each later 4.x release includes 4.5 and 4.5.1.
                If releaseKey >= 378389 Then
                    installedFrameworks = installedFrameworks Or FrameworkEnum.v45
                End If
                If releaseKey >= 378675 Then
                    installedFrameworks = installedFrameworks Or FrameworkEnum.v451
                End If
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GetSub45Frameworks()
        Using ndpKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\")
            ' Only a failure on the NDP key itself escapes this method; errors for a single
            ' version key are caught inside the loop, so the remaining keys are still scanned.
            For Each versionKeyName As String In ndpKey.GetSubKeyNames()
                Try
                    If versionKeyName.StartsWith("v") Then
                        Using versionKey As RegistryKey = ndpKey.OpenSubKey(versionKeyName)
                            Dim name As String = CStr(versionKey.GetValue("Version", ""))
                            Dim sp As String = versionKey.GetValue("SP", "").ToString()
                            Dim install As String = versionKey.GetValue("Install", "").ToString()
                            If versionKeyName.Contains("v2.0") Then
                                installedFrameworks = installedFrameworks Or FrameworkEnum.v2
                            End If
                            If versionKeyName.Contains("v3.0") Then
                                installedFrameworks = installedFrameworks Or FrameworkEnum.v3
                            End If
                            If versionKeyName.Contains("v3.5") Then
                                installedFrameworks = installedFrameworks Or FrameworkEnum.v35
                            End If
                            ' Contains matches both a v4 and a v4.0 key name; the Client and Full
                            ' subkeys beneath it set their own flags.
                            If versionKeyName.Contains("v4") Then
                                For Each subKeyName As String In versionKey.GetSubKeyNames
                                    If subKeyName.Contains("Client") Then
                                        installedFrameworks = installedFrameworks Or FrameworkEnum.v4Client
                                    End If
                                    If subKeyName.Contains("Full") Then
                                        installedFrameworks = installedFrameworks Or FrameworkEnum.v4Full
                                    End If
                                Next
                            End If
                        End Using
                    End If
                Catch ex As Exception
                    'ignore errors here
                End Try
            Next
        End Using
    End Sub

End Class
