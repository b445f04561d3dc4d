Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols

Namespace Services.RemoteConnect

    ''' <summary>
    ''' Client for the RemoteConnect SOAP service, with the operations the registration window
    ''' calls. The Url comes from My.Settings; every request carries, in its ClientRun header, the
    ''' text that identifies this run of the client.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     WebServiceBindingAttribute(Name:="RemoteConnectGatewaySoap", [Namespace]:=RemoteConnectGateway.ServiceNamespace)>  _
    Public Class RemoteConnectGateway
        Inherits SoapHttpClientProtocol

        Public Const ServiceNamespace As String = "http://remoteconnect.velmetia.org/"

        Private ReadOnly clientRun As String

        Public Sub New(ByVal clientRun As String)
            MyBase.New()
            Me.clientRun = clientRun
            Me.Url = My.MySettings.Default.VELMETIA_Services_RemoteConnect_RemoteConnectGateway
        End Sub

        Protected Overrides Function GetWebRequest(ByVal uri As System.Uri) As System.Net.WebRequest
            Dim request As System.Net.WebRequest = MyBase.GetWebRequest(uri)
            request.Headers.Item("ClientRun") = clientRun
            Return request
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "TestConnection", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function TestConnection() As Integer
            Return CType(Me.Invoke("TestConnection", New Object() {})(0), Integer)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "HardwareLookup", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function HardwareLookup(ByVal hardware As String) As String
            Return CType(Me.Invoke("HardwareLookup", New Object() {hardware})(0), String)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "CanHardwareRegister", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function CanHardwareRegister(ByVal hardware As String) As Boolean
            Return CType(Me.Invoke("CanHardwareRegister", New Object() {hardware})(0), Boolean)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "Registration", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function Registration(ByVal token As String, ByVal hardware As String, ByVal location As String) As RegisteredClient
            Return CType(Me.Invoke("Registration", New Object() {token, hardware, location})(0), RegisteredClient)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "RemoteConnectLoggerMessage", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function RemoteConnectLoggerMessage(ByVal source As String, ByVal message As String) As Boolean
            Return CType(Me.Invoke("RemoteConnectLoggerMessage", New Object() {source, message})(0), Boolean)
        End Function
    End Class
End Namespace
