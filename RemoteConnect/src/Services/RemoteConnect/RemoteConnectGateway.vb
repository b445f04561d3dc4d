Option Strict Off
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Web.Services.Protocols

Namespace Services.RemoteConnect

    ''' <summary>
    ''' Client for the RemoteConnect SOAP service, with the operations the RemoteConnect login
    ''' client calls. The Url comes from My.Settings; every request carries, in its ClientRun header, the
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

        <SoapDocumentMethodAttribute(ServiceNamespace & "IsDebug", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function IsDebug(ByVal pid As String) As Boolean
            Return CType(Me.Invoke("IsDebug", New Object() {pid})(0), Boolean)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "HardwareLookup", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function HardwareLookup(ByVal hardware As String) As String
            Return CType(Me.Invoke("HardwareLookup", New Object() {hardware})(0), String)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "HardwareLoginAndUpdate", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function HardwareLoginAndUpdate(ByVal pid As String, ByVal hardware As String) As String
            Return CType(Me.Invoke("HardwareLoginAndUpdate", New Object() {pid, hardware})(0), String)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "IsDenied", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function IsDenied(ByVal pid As String) As Boolean
            Return CType(Me.Invoke("IsDenied", New Object() {pid})(0), Boolean)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "UserLogin", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function UserLogin(ByVal hardwareToken As String, ByVal username As String, ByVal password As String) As String
            Return CType(Me.Invoke("UserLogin", New Object() {hardwareToken, username, password})(0), String)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "RetrieveSessionInformation", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function RetrieveSessionInformation(ByVal hardwareToken As String, ByVal userToken As String) As SessionInformation
            Return CType(Me.Invoke("RetrieveSessionInformation", New Object() {hardwareToken, userToken})(0), SessionInformation)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "RenewSession", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function RenewSession(ByVal hardwareToken As String, ByVal userToken As String) As Boolean
            Return CType(Me.Invoke("RenewSession", New Object() {hardwareToken, userToken})(0), Boolean)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "DeleteSession", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function DeleteSession(ByVal hardwareToken As String, ByVal userToken As String) As Boolean
            Return CType(Me.Invoke("DeleteSession", New Object() {hardwareToken, userToken})(0), Boolean)
        End Function

        <SoapDocumentMethodAttribute(ServiceNamespace & "RemoteConnectLoggerMessage", RequestNamespace:=ServiceNamespace, ResponseNamespace:=ServiceNamespace, Use:=SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>  _
        Public Function RemoteConnectLoggerMessage(ByVal source As String, ByVal message As String) As Boolean
            Return CType(Me.Invoke("RemoteConnectLoggerMessage", New Object() {source, message})(0), Boolean)
        End Function
    End Class
End Namespace
