Option Strict On
Option Explicit On

''' <summary>
''' ConfigurationName must equal the contract name in the client's endpoint configuration, or no
''' endpoint is found for this interface.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.ServiceContractAttribute([Namespace]:="http://VELMETIA.ReportWISE", ConfigurationName:="IZenriTecInterface")>  _
Public Interface IZenriTecInterface
    
    ''' <summary>
    ''' Action and ReplyAction must match the service's SOAP actions exactly. The call takes no
    ''' arguments and returns the hardware data as one string.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://VELMETIA.ReportWISE/IZenriTecInterface/SerializedHardwareString", ReplyAction:="http://VELMETIA.ReportWISE/IZenriTecInterface/SerializedHardwareStringResponse")>  _
    Function SerializedHardwareString() As String
End Interface
