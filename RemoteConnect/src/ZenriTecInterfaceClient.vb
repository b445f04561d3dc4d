''' <summary>
''' WCF client of the ZenriTec updater service's local endpoint.
''' </summary>
Public Class ZenriTecInterfaceClient
    Inherits System.ServiceModel.ClientBase(Of IZenriTecInterface)
    Implements IZenriTecInterface

    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub

    Public Function SerializedHardwareString() As String Implements IZenriTecInterface.SerializedHardwareString
        Return MyBase.Channel.SerializedHardwareString()
    End Function
End Class
