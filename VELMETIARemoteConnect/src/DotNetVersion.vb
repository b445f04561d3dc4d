' See KB article KB318785
Imports Microsoft.Win32
Imports System.Collections.Generic

''' <summary>
''' Reads the registry key HKLM\Software\Microsoft\NET Framework Setup\NDP and returns one text
''' entry per installed .NET Framework version it finds there. An empty list means nothing matched.
''' </summary>
Friend Module DotNetVersion

#Region "Functions"
    Friend Function GetVersionFromRegistry() As List(Of String)
        ' Opens the registry key for the .NET Framework entry.
        Dim versions As New List(Of String)

        Using ndpKey As RegistryKey = Registry.LocalMachine.OpenSubKey( _
                                          "Software\Microsoft\NET Framework Setup\NDP")

            For Each versionKeyName As String In ndpKey.GetSubKeyNames()
                Try
                    ' Only subkeys whose names begin with a lowercase "v" are examined. The Try
                    ' around each key means one unreadable key is logged and skipped, and
                    ' enumeration goes on with the next key.
                    If versionKeyName.StartsWith("v") Then

                        Using versionKey As RegistryKey = ndpKey.OpenSubKey(versionKeyName)
                            Dim name As String = CStr(versionKey.GetValue("Version", ""))
                            Dim sp As String = versionKey.GetValue("SP", "").ToString()
                            Dim install As String = versionKey.GetValue("Install", "").ToString()

                            ' A version key counts only when Install is "1" and SP is non-empty.
                            ' For example, Version "2.0.50727" with SP "2" gives "2.0.50727sp2".
                            If install <> "" AndAlso sp <> "" AndAlso install = "1" Then
                                versions.Add(String.Format("{0}sp{1}", name, sp))
                            End If


                            ' A key that carries its own Version value is treated as complete.
                            ' Only keys without one have their subkeys scanned.
                            If name <> "" Then
                                Continue For
                            End If
                            For Each subKeyName As String In versionKey.GetSubKeyNames()
                                Using subKey As RegistryKey = versionKey.OpenSubKey(subKeyName)
                                    ' name is overwritten for every subkey, but sp changes only
                                    ' when the subkey has a Version. So sp can carry over from the
                                    ' parent key or from an earlier subkey.
                                    name = CStr(subKey.GetValue("Version", ""))
                                    If name <> "" Then
                                        sp = subKey.GetValue("SP", "").ToString()
                                    End If
                                    install = subKey.GetValue("Install", "").ToString()
                                    If install <> "" Then
                                        If sp <> "" AndAlso install = "1" Then
                                            ' The subkey name is lowercased and appended. For
                                            ' example, Version "4.0.30319", SP "0" and subkey
                                            ' "Full" give "4.0.30319sp0-full".
                                            versions.Add(String.Format("{0}sp{1}-{2}", name, sp, subKeyName.ToLower()))
                                        ElseIf install = "1" Then
                                            versions.Add(String.Format("{0}-{1}", name, subKeyName.ToLower()))
                                        End If
                                    End If
                                End Using
                            Next
                        End Using
                    End If
                Catch ex As Exception
                    ' The error goes to the console only, and the key's entries are left out of
                    ' the list.
                    Console.WriteLine("[ci] exception occurred while enumerating .NET versions: {0}.", ex.Message)
                End Try

            Next

        End Using
        Return versions
    End Function
#End Region

End Module
