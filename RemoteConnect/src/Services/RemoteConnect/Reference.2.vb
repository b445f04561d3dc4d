Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.ServiceModel


Namespace Services.RemoteConnect
    
    ''' <summary>
    ''' Members go into the XML by name, not by number, so renaming one changes what is sent even if
    ''' its value stays. The namespace must match the service schema, or the values will not map.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rc-services.example/")>  _
    Public Enum CredentialType
        
        ''' <summary>
        ''' Value 0 is the default, so a CredentialType field that is never set means gateway
        ''' credentials.
        ''' </summary>
        TS_GATEWAY_CREDENTIALS = 0
        
        TS_DOMAIN_CREDENTIALS = 1
    End Enum
    
    ''' <summary>
    ''' Each completion handler takes a sender and an event-args object. It runs once when its
    ''' asynchronous call ends, whether the call succeeded, failed or was cancelled.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub IsSessionActiveCompletedEventHandler(ByVal sender As Object, ByVal e As IsSessionActiveCompletedEventArgs)
    
    ''' <summary>
    ''' Carries the outcome of an asynchronous IsSessionActive call. The debugger steps over these
    ''' members, and the designer category makes the file open as code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsSessionActiveCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Values from the response, in order; only the first one is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only this assembly can build these arguments. The array is kept by reference,
        ''' not copied.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws if the call failed or was cancelled, so Result never hands back a value
                ' in those cases. Check Error and Cancelled first to avoid the exception.
                Me.RaiseExceptionIfNecessary
                ' A Nothing response converts to False, so a missing value reads as an inactive
                ' session.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub IsVpnCompletedEventHandler(ByVal sender As Object, ByVal e As IsVpnCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As RegistrationCompletedEventArgs)
    
    ''' <summary>
    ''' Carries the outcome of an asynchronous Registration call. It follows the same failure rules
    ''' as the other results.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RegistrationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As RegisteredClient
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing response stays Nothing here, and a value of any other type throws
                ' InvalidCastException.
                Return CType(Me.results(0),RegisteredClient)
            End Get
        End Property
    End Class
    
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub CanHardwareRegisterCompletedEventHandler(ByVal sender As Object, ByVal e As CanHardwareRegisterCompletedEventArgs)
    
    ''' <summary>
    ''' Result tells whether this hardware may register.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CanHardwareRegisterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing response converts to False, so an empty answer reads as "may not
                ' register".
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
End Namespace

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
