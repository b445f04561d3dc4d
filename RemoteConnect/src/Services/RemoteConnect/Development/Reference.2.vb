Option Strict On
Option Explicit On

Imports System
Imports System.ServiceModel


Namespace Services.RemoteConnect.Development
    
    ''' <summary>
    ''' Has the same members as the production CredentialType but is a separate type, so values
    ''' cross between the two only by a cast. The XML namespace is the development host's schema.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://devhost.example/RemoteConnect.External/")>  _
    Public Enum CredentialType
        
        ''' <summary>
        ''' A cast between the two enums goes by number, so these values must stay equal to the
        ''' production ones. 0 is also the default for an unset field.
        ''' </summary>
        TS_GATEWAY_CREDENTIALS = 0
        
        TS_DOMAIN_CREDENTIALS = 1
    End Enum
    
    ''' <summary>
    ''' These handlers mirror the production ones but take this namespace's event-args types. A
    ''' handler written for one namespace does not fit the other's delegate.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub DeleteSessionCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteSessionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub HardwareLoginCompletedEventHandler(ByVal sender As Object, ByVal e As HardwareLoginCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub HardwareLookupCompletedEventHandler(ByVal sender As Object, ByVal e As HardwareLookupCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub HardwareLoginAndUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As HardwareLoginAndUpdateCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub IsDebugCompletedEventHandler(ByVal sender As Object, ByVal e As IsDebugCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub IsDeniedCompletedEventHandler(ByVal sender As Object, ByVal e As IsDeniedCompletedEventArgs)
    
    ''' <summary>
    ''' As in production, the handler runs once per call, including on failure or cancellation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub IsSessionActiveCompletedEventHandler(ByVal sender As Object, ByVal e As IsSessionActiveCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub IsVpnCompletedEventHandler(ByVal sender As Object, ByVal e As IsVpnCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As RegistrationCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RemoteConnectDebuggerMessageCompletedEventHandler(ByVal sender As Object, ByVal e As RemoteConnectDebuggerMessageCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RemoteConnectLoggerMessageCompletedEventHandler(ByVal sender As Object, ByVal e As RemoteConnectLoggerMessageCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RenewSessionCompletedEventHandler(ByVal sender As Object, ByVal e As RenewSessionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RetrieveSessionInformationCompletedEventHandler(ByVal sender As Object, ByVal e As RetrieveSessionInformationCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub TestConnectionCompletedEventHandler(ByVal sender As Object, ByVal e As TestConnectionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub TestInternalServiceConnectionCompletedEventHandler(ByVal sender As Object, ByVal e As TestInternalServiceConnectionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub UserLoginCompletedEventHandler(ByVal sender As Object, ByVal e As UserLoginCompletedEventArgs)
    
    ''' <summary>
    ''' A handler here must check Error and Cancelled before reading any result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub CanHardwareRegisterCompletedEventHandler(ByVal sender As Object, ByVal e As CanHardwareRegisterCompletedEventArgs)
End Namespace
