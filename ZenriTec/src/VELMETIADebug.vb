''' <summary>
''' Sends the service's errors to the VELMETIARemote service's error log.
''' </summary>
Public Class VELMETIADebug
    ''' <summary>
    ''' Never throws: a report that cannot be sent is dropped.
    ''' </summary>
    Public Shared Sub ReportErrorMessage(ByVal MachinePID As String, ByVal ErrorMessage As String)
        Try
            Using remote As New VELMETIARemote.VELMETIARemote
                remote.ReportRemoteErrorMessage(MachinePID, ErrorMessage)
            End Using
        Catch ex As Exception
        End Try
    End Sub
End Class
