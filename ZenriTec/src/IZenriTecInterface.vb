' Declares a WCF service contract in a fixed namespace; its operations take at most one string and
' return a Date or a String.
Imports System.ServiceModel
Imports ComputerIdentification.Fingerprint

<ServiceContract(Namespace:="http://VELMETIA.ReportWISE")>
Public Interface IZenriTecInterface

    <OperationContract()>
    Function TimeOfLastWebServiceCommunication() As Date

    <OperationContract()>
    Function SerializedHardwareString() As String

    <OperationContract()>
    Function LaunchVELMETIAApp(VELMETIAAppPath As String) As String

    <OperationContract()>
    Function MachinePID() As String

End Interface
