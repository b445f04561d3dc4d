' Stand-in for the Com.developer.Pelsavia library, which can't be had here: TSCredentials (Remote
' Desktop credentials in Windows' credential store) and IniFile, with only the members the
' RemoteConnect client (006) calls. The credentials are kept in this process's own store; the INI
' file is read for real.
Imports System.IO

Namespace Com.developer.Pelsavia

    Public Class TSCredentials
        Public Enum CredentialType
            TS_GATEWAY_CREDENTIALS
            TS_DOMAIN_CREDENTIALS
        End Enum

        Private Shared ReadOnly Store As New Dictionary(Of String, String())

        Private Shared Function Target(ByVal type As CredentialType, ByVal server As String) As String
            Return type.ToString() & "/" & server.ToLowerInvariant()
        End Function

        ''' <summary>
        ''' Stores (or replaces) the user name and password for the server.
        ''' </summary>
        Public Function AddCredentials(ByVal type As CredentialType, ByVal server As String, ByVal username As String, ByVal password As String) As Boolean
            If String.IsNullOrEmpty(server) OrElse String.IsNullOrEmpty(username) Then Return False
            SyncLock Store
                Store(Target(type, server)) = {username, password}
            End SyncLock
            Return True
        End Function

        ''' <summary>
        ''' False when no credentials are stored for the server.
        ''' </summary>
        Public Function RemoveCredentials(ByVal type As CredentialType, ByVal server As String) As Boolean
            SyncLock Store
                Return server IsNot Nothing AndAlso Store.Remove(Target(type, server))
            End SyncLock
        End Function
    End Class

    Public Class IniFile
        Private ReadOnly path As String

        Public Sub New(ByVal path As String)
            Me.path = path
        End Sub

        ''' <summary>
        ''' The integer value of key in [section], or defaultValue when the file, the section or
        ''' the key is missing or the value is no integer.
        ''' </summary>
        Public Function GetInteger(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
            If Not File.Exists(path) Then Return defaultValue
            Dim current As String = Nothing
            For Each raw As String In File.ReadAllLines(path)
                Dim line As String = raw.Trim()
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    current = line.Substring(1, line.Length - 2).Trim()
                ElseIf String.Equals(current, section, StringComparison.OrdinalIgnoreCase) AndAlso line.Contains("=") Then
                    Dim value As Integer
                    If String.Equals(line.Substring(0, line.IndexOf("="c)).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                        Return If(Integer.TryParse(line.Substring(line.IndexOf("="c) + 1).Trim(), value), value, defaultValue)
                    End If
                End If
            Next
            Return defaultValue
        End Function
    End Class
End Namespace
