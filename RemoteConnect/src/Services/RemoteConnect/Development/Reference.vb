' Describes the XML-serializable data exchanged with a remote connect service, along with one
' completion argument class and one handler delegate per asynchronous operation.
' SessionInformation holds an array of UserCredentials, each tagged with a CredentialType, while
' RegisteredClient stands alone. When an asynchronous operation ends, its returned values, any
' error, the cancel flag and the caller's state object go into the Friend constructor of the
' matching CompletedEventArgs. A handler of the matching delegate then receives that object as e.
' Reading Result rethrows an error or cancellation first, and only then converts element 0 of the
' stored array to the operation's return type.
Option Strict On
Option Explicit On


Imports System
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Services.RemoteConnect.Development

    ''' <summary>
    ''' XmlSerializer maps each public read/write property below to a child element of the same
    ''' name, in the XML namespace set here and in declaration order. It needs a public
    ''' parameterless constructor, which VB supplies because no other constructor is declared.
    ''' Adding a constructor with parameters without also keeping a parameterless one would stop
    ''' deserialization, and reordering the properties changes the element order that is written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dev-iis.example/RemoteConnect.External/")>  _
    Public Class SessionInformation

        ''' <summary>
        ''' Starts as Nothing. An empty array and Nothing are distinct values, so code that reads
        ''' Credentials must handle both.
        ''' </summary>
        Private credentialsField() As UserCredentials

        ''' <summary>
        ''' Like every String field here, this starts as Nothing. XmlSerializer writes no element
        ''' for a Nothing value, so an unset value and an absent element look the same to whoever
        ''' reads the XML.
        ''' </summary>
        Private configurationSettingsField As String

        Private configurationFileExtensionField As String

        Private configurationFileLauncherField As String

        Private configurationFileLauncherArgumentsField As String

        Private serverAddressField As String

        Private gatewayAddressField As String

        ''' <summary>
        ''' A Boolean has no Nothing state. It starts False and, unlike the String fields, is always
        ''' written when the object is serialized.
        ''' </summary>
        Private submitLogField As Boolean

        ''' <summary>
        ''' The getter returns the stored array itself, not a copy, so assigning an element through
        ''' the returned array changes this object. The setter likewise keeps the caller's array
        ''' reference.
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
        ''' This setter and the other String setters store the value exactly as given, with no
        ''' trimming, null check or format check. Any validation has to happen in the code that
        ''' fills or reads the object.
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
        ''' Held as one string; nothing here splits or quotes it into separate arguments.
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
        ''' No address format is enforced: a host name, a host with a port, an empty string or
        ''' Nothing are all stored unchanged. GatewayAddress below behaves the same way.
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
        ''' An object created with New reports False here until something sets it.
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

    '''<summary>
    '''Benutzerinformationen, welche zum einrichten einer Session benötigt werden
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dev-iis.example/RemoteConnect.External/")>  _
    Public Class UserCredentials

        ''' <summary>
        ''' Defaults to 0, which is TS_GATEWAY_CREDENTIALS. A UserCredentials created with New and
        ''' never given a CredType is therefore treated as gateway credentials, not as unset.
        ''' </summary>
        Private credTypeField As CredentialType

        Private serverNameField As String

        Private usernameField As String

        Private passwordField As String

        ''' <summary>
        ''' Any Integer can be forced in with CType, for example CType(2, CredentialType), and it is
        ''' stored. XmlSerializer, however, writes enum members by name and throws when asked to
        ''' serialize a value that has no name.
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
    ''' Serialized under a different XML namespace from SessionInformation and UserCredentials, so
    ''' its elements are qualified with that other namespace. Changing either namespace string
    ''' changes which incoming elements are recognized. It reaches callers as the Result of
    ''' RegistrationCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dev-iis.example/RemoteConnect.Internal/"),  _
     System.SerializableAttribute()>  _
    Public Class RegisteredClient

        Private pidField As String

        Private registrationTicketField As String

        ''' <summary>
        ''' Starts False and, being a value type, is always present in serialized output.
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
    ''' The only completion class here whose Result is an Integer. The others yield Boolean, String,
    ''' SessionInformation or RegisteredClient.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TestConnectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the operation's returned values by reference. Result reads only element 0, so a
        ''' successful completion must supply at least one element. Otherwise an
        ''' IndexOutOfRangeException follows, or a NullReferenceException if Nothing was passed.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in the same assembly can build these. The base class keeps
        ''' exception, cancelled and userState and exposes them as Error, Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' If Error is set, RaiseExceptionIfNecessary throws a TargetInvocationException wrapping
        ''' it. If Cancelled is True, it throws an InvalidOperationException. Only otherwise is
        ''' element 0 converted, so a failed call never reaches the array index. Under Option
        ''' Strict, CType from Object uses VB's runtime conversion: a Nothing element gives 0, and
        ''' the string "5" gives 5.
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
        ''' CType from Object to Boolean follows VB's rules. Nothing becomes False, the string
        ''' "True" is parsed to True, and an object with no Boolean conversion throws
        ''' InvalidCastException.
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
        ''' Handlers that must not throw should test e.Error and e.Cancelled before reading Result,
        ''' because this getter throws in both cases.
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
        ''' UserState, inherited from the base class, returns the userState object given to the
        ''' constructor. This lets one handler tell apart several outstanding calls of this
        ''' operation.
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
        ''' Nothing is cached. Each read repeats the error check and the conversion, so on a failed
        ''' call every read of Result throws again.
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
        ''' Only the first returned value is used; any further elements in the array are ignored.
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
        ''' False here is ambiguous. A stored False and a stored Nothing both convert to False, so
        ''' Result cannot tell the two apart.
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
        ''' Converting Object to String returns Nothing for a Nothing element, so a call that
        ''' completed without error can still yield Nothing here.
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
        ''' VB's Object-to-String conversion turns primitive values into text rather than throwing;
        ''' for example, a boxed Integer 42 comes back as "42".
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
        ''' For a class type, CType is a reference conversion. The very SessionInformation instance
        ''' stored in the array is returned, so changes made through Result are seen by every later
        ''' reader of this argument. An element of any other type throws InvalidCastException.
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
    Public Class CanHardwareRegisterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Same contract as the other Boolean results: Error and Cancelled are checked before
        ''' element 0 is converted.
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
    Public Class RegistrationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Returns the stored RegisteredClient by reference, or Nothing if element 0 is Nothing; no
        ''' copy is made.
        ''' </summary>
        Public ReadOnly Property Result() As RegisteredClient
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RegisteredClient)
            End Get
        End Property
    End Class

    
    ''' <summary>
    ''' XmlSerializer writes these members by name. Renaming one therefore changes the serialized
    ''' text, even though the numbers stay 0 and 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://devhost.example/RemoteConnect.External/")>  _
    Public Enum CredentialType
        
        ''' <summary>
        ''' Also the value of any CredentialType field that was never assigned.
        ''' </summary>
        TS_GATEWAY_CREDENTIALS = 0
        
        TS_DOMAIN_CREDENTIALS = 1
    End Enum
    
    ''' <summary>
    ''' Each delegate below is paired by name with one CompletedEventArgs class. Because the e
    ''' parameter types differ, a handler written for one operation cannot be attached to another.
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
    
    ''' <summary>
    ''' Its handlers receive a SessionInformation through e.Result, the only result here that
    ''' carries nested data: an array of UserCredentials.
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
End Namespace
