' WCF service contract with two request-reply operations in one XML namespace:
' SerializedHardwareString takes no input and LaunchVELMETIAApp takes a path, and both return a
' string. Each Action URI must match the service side exactly or WCF cannot dispatch the call.
Option Explicit On

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"), _
 System.ServiceModel.ServiceContractAttribute(ConfigurationName:="IZenriTecInterface", [Namespace]:="http://VELMETIA.ReportWISE")> _
Public Interface IZenriTecInterface

    <System.ServiceModel.OperationContractAttribute(Action:="http://VELMETIA.ReportWISE/IZenriTecInterface/SerializedHardwareString", ReplyAction:="http://VELMETIA.ReportWISE/IZenriTecInterface/SerializedHardwareStringResponse")> _
    Function SerializedHardwareString() As String

    <System.ServiceModel.OperationContractAttribute(Action:="http://VELMETIA.ReportWISE/IZenriTecInterface/LaunchVELMETIAApp", ReplyAction:="http://VELMETIA.ReportWISE/IZenriTecInterface/LaunchVELMETIAAppResponse")> _
    Function LaunchVELMETIAApp(ByVal VELMETIAAppPath As String) As String

End Interface
