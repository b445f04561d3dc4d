''' <summary>
''' What the service answers on its local endpoint.
''' </summary>
Public Class ZenriTecInterface
    Implements IZenriTecInterface

    Public Function TimeOfLastWebServiceCommunication() As Date Implements IZenriTecInterface.TimeOfLastWebServiceCommunication
        Return ZenriTec.LastWebServiceCommunication
    End Function

    Public Function SerializedHardwareString() As String Implements IZenriTecInterface.SerializedHardwareString
        Return New SystemData(True).toXmlString()
    End Function

    Public Function LaunchVELMETIAApp(VELMETIAAppPath As String) As String Implements IZenriTecInterface.LaunchVELMETIAApp
        Try
            Dim started As Process = Process.Start(VELMETIAAppPath)
            Return String.Format("Started {0} as process {1}.", VELMETIAAppPath, started.Id)
        Catch ex As Exception
            Return String.Format("Failed to start {0}: {1}", VELMETIAAppPath, ex.Message)
        End Try
    End Function

    Public Function MachinePID() As String Implements IZenriTecInterface.MachinePID
        Return ZenriTec.LocalMachineID
    End Function
End Class
