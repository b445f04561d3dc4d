' Declares the same data classes, CredentialType values, completion argument classes and handler
' delegates that Services.RemoteConnect.Development declares, but as separate types under
' Services.RemoteConnect with their own XML namespaces. The names match but the types do not, so a
' SessionInformation from one namespace cannot be assigned to a variable of the other; values must
' be copied property by property. Data flows the same way: an asynchronous operation's returned
' values and status go into a matching CompletedEventArgs, and a handler of the matching delegate
' receives it. Result then checks for error or cancellation before converting element 0.
Option Strict On
Option Explicit On


Imports System
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Services.RemoteConnect


    ''' <summary>
    ''' Read and written by XmlSerializer through its public properties and the implicit
    ''' parameterless constructor. The XML namespace here differs from the one on the Development
    ''' copy, so the two copies expect differently qualified XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://remoteconnect.example/")>  _
    Public Class SessionInformation

        ''' <summary>
        ''' Nothing until assigned. Code that reads Credentials should expect Nothing as well as an
        ''' empty array.
        ''' </summary>
        Private credentialsField() As UserCredentials

        ''' <summary>
        ''' String fields start as Nothing. XmlSerializer omits the element for a Nothing value, and
        ''' a missing element leaves the field Nothing when reading.
        ''' </summary>
        Private configurationSettingsField As String

        Private configurationFileExtensionField As String

        Private configurationFileLauncherField As String

        Private configurationFileLauncherArgumentsField As String

        Private serverAddressField As String

        Private gatewayAddressField As String

        ''' <summary>
        ''' Starts False and, as a value type, is always serialized.
        ''' </summary>
        Private submitLogField As Boolean

        ''' <summary>
        ''' Returns and stores the array reference itself, so changing an element through either
        ''' reference changes this object.
        ''' </summary>
        Public Property Credentials() As UserCredentials()
            Get
                Return Me.credentialsField
            End Get
            Set
                Me.credentialsField = value
            End Set
        End Property

        ''' <summary>
        ''' None of the String properties here validate or normalize input. The setter keeps the
        ''' exact value, including Nothing or an empty string.
        ''' </summary>
        Public Property ConfigurationSettings() As String
            Get
                Return Me.configurationSettingsField
            End Get
            Set
                Me.configurationSettingsField = value
            End Set
        End Property

        Public Property ConfigurationFileExtension() As String
            Get
                Return Me.configurationFileExtensionField
            End Get
            Set
                Me.configurationFileExtensionField = value
            End Set
        End Property

        Public Property ConfigurationFileLauncher() As String
            Get
                Return Me.configurationFileLauncherField
            End Get
            Set
                Me.configurationFileLauncherField = value
            End Set
        End Property

        ''' <summary>
        ''' One string; nothing here splits or quotes it.
        ''' </summary>
        Public Property ConfigurationFileLauncherArguments() As String
            Get
                Return Me.configurationFileLauncherArgumentsField
            End Get
            Set
                Me.configurationFileLauncherArgumentsField = value
            End Set
        End Property

        ''' <summary>
        ''' Accepts any text; whether it holds a host, an address or a port is not checked.
        ''' </summary>
        Public Property ServerAddress() As String
            Get
                Return Me.serverAddressField
            End Get
            Set
                Me.serverAddressField = value
            End Set
        End Property

        Public Property GatewayAddress() As String
            Get
                Return Me.gatewayAddressField
            End Get
            Set
                Me.gatewayAddressField = value
            End Set
        End Property

        ''' <summary>
        ''' A freshly created object reports False here until something sets it.
        ''' </summary>
        Public Property SubmitLog() As Boolean
            Get
                Return Me.submitLogField
            End Get
            Set
                Me.submitLogField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Each instance holds one set of credentials tagged by CredType. Several can sit in
    ''' SessionInformation.Credentials, and nothing here prevents two entries with the same
    ''' CredType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://remoteconnect.example/")>  _
    Public Class UserCredentials

        ''' <summary>
        ''' Defaults to 0, which is TS_GATEWAY_CREDENTIALS, when never assigned.
        ''' </summary>
        Private credTypeField As CredentialType

        Private serverNameField As String

        Private usernameField As String

        Private passwordField As String

        ''' <summary>
        ''' Values outside the two declared members can be stored via CType, but XmlSerializer has
        ''' no name to write for them, so serializing such an object fails.
        ''' </summary>
        Public Property CredType() As CredentialType
            Get
                Return Me.credTypeField
            End Get
            Set
                Me.credTypeField = value
            End Set
        End Property

        Public Property ServerName() As String
            Get
                Return Me.serverNameField
            End Get
            Set
                Me.serverNameField = value
            End Set
        End Property

        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property

        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Its XML namespace differs from SessionInformation's in this namespace, so its elements are
    ''' qualified separately. It is handed out only as the Result of RegistrationCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://iisdev.example/RemoteConnect/")>  _
    Public Class RegisteredClient

        Private pidField As String

        Private registrationTicketField As String

        ''' <summary>
        ''' False until set, and always written since it cannot be Nothing.
        ''' </summary>
        Private vpnField As Boolean

        Public Property Pid() As String
            Get
                Return Me.pidField
            End Get
            Set
                Me.pidField = value
            End Set
        End Property

        Public Property RegistrationTicket() As String
            Get
                Return Me.registrationTicketField
            End Get
            Set
                Me.registrationTicketField = value
            End Set
        End Property

        Public Property Vpn() As Boolean
            Get
                Return Me.vpnField
            End Get
            Set
                Me.vpnField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Result comes back as an Integer. As with every completion class here, reading it before
    ''' checking Error or Cancelled can throw.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TestConnectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Only index 0 of this array is ever read. On a successful completion, an empty array
        ''' causes IndexOutOfRangeException and Nothing causes NullReferenceException.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' The base constructor stores exception, cancelled and userState; this class adds only the
        ''' results array. Being Friend, it is reachable only from this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Order matters here. RaiseExceptionIfNecessary runs first, throwing a
        ''' TargetInvocationException around Error, or an InvalidOperationException when Cancelled
        ''' is True, so the cast is reached only on success. The cast uses VB's Object-to-Integer
        ''' conversion: Nothing becomes 0, and a boxed Double 2.6 rounds to 3.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsDebugCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Nothing converts to False and a string such as "false" is parsed. An object with no
        ''' Boolean conversion raises InvalidCastException.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsVpnCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Not stored after reading; each access re-runs the check and the conversion.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RemoteConnectDebuggerMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' UserState returns the userState object given to the constructor, which a handler can use
        ''' to tell several calls of this operation apart.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RemoteConnectLoggerMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' A handler should examine e.Error and e.Cancelled first; otherwise this getter throws
        ''' instead of returning.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TestInternalServiceConnectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Only the first value is returned; later elements, if any, are ignored.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsDeniedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' A stored Nothing and a stored False are indistinguishable here, as both convert to
        ''' False.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HardwareLookupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The String conversion returns Nothing for a Nothing element, so success does not
        ''' guarantee a non-Nothing string.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HardwareLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' VB's conversion turns non-string primitives into text rather than raising an exception;
        ''' for example, a boxed Integer 7 becomes "7".
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HardwareLoginAndUpdateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UserLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RetrieveSessionInformationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Returns the same SessionInformation instance held in the array, not a copy. An element
        ''' of any other class type throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property Result() As SessionInformation
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SessionInformation)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RenewSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Same Boolean contract as the other completions: it checks first, then converts element
        ''' 0.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    
    ''' <summary>
    ''' Members are serialized by name. Renaming TS_GATEWAY_CREDENTIALS or TS_DOMAIN_CREDENTIALS
    ''' therefore changes the XML text, even though their numbers stay 0 and 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rc-services.example/")>  _
    Public Enum CredentialType
        
        ''' <summary>
        ''' The default for any unassigned CredentialType field, including UserCredentials.CredType.
        ''' </summary>
        TS_GATEWAY_CREDENTIALS = 0
        
        TS_DOMAIN_CREDENTIALS = 1
    End Enum
    
    ''' <summary>
    ''' Each delegate is paired by name with one CompletedEventArgs class. The e parameter type
    ''' keeps a handler for one operation from being attached to another.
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
    ''' Declared between the delegates rather than with the other completion classes. VB resolves
    ''' types regardless of declaration order, so the placement has no effect.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsSessionActiveCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same check-then-convert order as the other Boolean results.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub IsVpnCompletedEventHandler(ByVal sender As Object, ByVal e As IsVpnCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As RegistrationCompletedEventArgs)
    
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
        
        ''' <summary>
        ''' Returns the RegisteredClient instance from the array by reference, or Nothing if element
        ''' 0 is Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As RegisteredClient
            Get
                Me.RaiseExceptionIfNecessary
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
    
    ''' <summary>
    ''' Handlers get a SessionInformation through e.Result, the only result here that carries nested
    ''' data.
    ''' </summary>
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
    ''' Another completion class placed after its delegate; the order has no effect on compilation.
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
        
        ''' <summary>
        ''' Element 0 goes through VB's Object-to-Boolean conversion, so Nothing yields False.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
End Namespace
