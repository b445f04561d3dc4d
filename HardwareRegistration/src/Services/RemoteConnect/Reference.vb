' Defines the XML data classes and asynchronous completion arguments for a SOAP web service
' client, spread over three Namespace blocks that the compiler merges into one
' Services.RemoteConnect namespace. RegisteredClient, SessionInformation and UserCredentials are
' plain field-backed classes that XmlSerializer builds from reply XML and writes back out;
' SessionInformation holds an array of UserCredentials, each tagged with a CredentialType value.
' Every CompletedEventArgs class wraps one asynchronous call's outcome: the error, cancelled flag
' and caller state go to the AsyncCompletedEventArgs base, while the return value sits in slot 0
' of a results array and is released through Result only after the base class checks for failure.
' The delegate types at the end pair one to one with those argument classes as event handler
' signatures.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace Services.RemoteConnect
    
    ''' <summary>
    ''' Holds three values of a registration reply. XmlSerializer relies on the implicit public
    ''' parameterless constructor and the public read-write properties, and it matches this type
    ''' under its own XML namespace, which differs from the one given to the other three data types,
    ''' so each must keep agreeing with the service schema on its own. DebuggerStepThrough makes the
    ''' debugger skip over these accessors when stepping.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://iisdev/RemoteConnect/")>  _
    Public Class RegisteredClient

        ''' <summary>
        ''' Backing field for Pid; it stays Nothing until set, and XmlSerializer leaves a Nothing
        ''' string out of the XML it writes.
        ''' </summary>
        Private pidField As String

        ''' <summary>
        ''' Backing field for RegistrationTicket; the reply text is stored exactly as received, with
        ''' no trimming or checks on the way in or out.
        ''' </summary>
        Private registrationTicketField As String

        ''' <summary>
        ''' Backing field for Vpn, False by default, so a reply that lacks this element reads as
        ''' False and not as an unknown state.
        ''' </summary>
        Private vpnField As Boolean

        '''<remarks/>
        Public Property Pid() As String
            Get
                Return Me.pidField
            End Get
            Set
                ' Setters here and in every property of the three data classes store the value
                ' without validation, so XmlSerializer and callers write straight into the fields.
                Me.pidField = value
            End Set
        End Property

        '''<remarks/>
        Public Property RegistrationTicket() As String
            Get
                Return Me.registrationTicketField
            End Get
            Set
                Me.registrationTicketField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Vpn() As Boolean
            Get
                Return Me.vpnField
            End Get
            Set
                Me.vpnField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://remoteconnect.velmetia.org/")>  _
    Public Enum CredentialType

        '''<remarks/>
        TS_GATEWAY_CREDENTIALS

        '''<remarks/>
        TS_DOMAIN_CREDENTIALS
    End Enum

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://remoteconnect.velmetia.org/")>  _
    Public Class SessionInformation

        ''' <summary>
        ''' Backing field for Credentials in SessionInformation, the type that
        ''' RetrieveSessionInformationCompletedEventArgs.Result returns. The array stays Nothing
        ''' until set; XmlSerializer writes each entry as a UserCredentials element and, on reading,
        ''' builds the array from the entries present, so callers must handle both Nothing and a
        ''' zero-length array before indexing.
        ''' </summary>
        Private credentialsField() As UserCredentials

        ''' <summary>
        ''' Kept as plain text; nothing in this class parses ConfigurationSettings or checks it
        ''' against the extension and launcher fields.
        ''' </summary>
        Private configurationSettingsField As String

        Private configurationFileExtensionField As String

        ''' <summary>
        ''' ConfigurationFileExtension, ConfigurationFileLauncher and
        ''' ConfigurationFileLauncherArguments are independent strings: nothing here joins them,
        ''' quotes the arguments or checks that they fit together, so any combining is done by
        ''' whoever reads them.
        ''' </summary>
        Private configurationFileLauncherField As String

        Private configurationFileLauncherArgumentsField As String

        ''' <summary>
        ''' ServerAddress and GatewayAddress are raw strings with no format check; either may be
        ''' Nothing when the reply leaves it out.
        ''' </summary>
        Private serverAddressField As String

        Private gatewayAddressField As String

        ''' <summary>
        ''' False by default, so SubmitLog reads False whenever the reply omits it.
        ''' </summary>
        Private submitLogField As Boolean

        '''<remarks/>
        Public Property Credentials() As UserCredentials()
            Get
                Return Me.credentialsField
            End Get
            Set
                ' Arrays are reference types, so this keeps the caller's array itself; changing an
                ' element through that array later also changes what Credentials returns.
                Me.credentialsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ConfigurationSettings() As String
            Get
                Return Me.configurationSettingsField
            End Get
            Set
                Me.configurationSettingsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ConfigurationFileExtension() As String
            Get
                Return Me.configurationFileExtensionField
            End Get
            Set
                Me.configurationFileExtensionField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ConfigurationFileLauncher() As String
            Get
                Return Me.configurationFileLauncherField
            End Get
            Set
                Me.configurationFileLauncherField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ConfigurationFileLauncherArguments() As String
            Get
                Return Me.configurationFileLauncherArgumentsField
            End Get
            Set
                Me.configurationFileLauncherArgumentsField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ServerAddress() As String
            Get
                Return Me.serverAddressField
            End Get
            Set
                Me.serverAddressField = value
            End Set
        End Property

        '''<remarks/>
        Public Property GatewayAddress() As String
            Get
                Return Me.gatewayAddressField
            End Get
            Set
                Me.gatewayAddressField = value
            End Set
        End Property

        '''<remarks/>
        Public Property SubmitLog() As Boolean
            Get
                Return Me.submitLogField
            End Get
            Set
                Me.submitLogField = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://remoteconnect.velmetia.org/")>  _
    Public Class UserCredentials

        ''' <summary>
        ''' Backing field for CredType in UserCredentials, one credential entry of a session.
        ''' XmlSerializer writes the CredentialType enum as the member name, so renaming
        ''' TS_GATEWAY_CREDENTIALS or TS_DOMAIN_CREDENTIALS changes the XML text and breaks matching
        ''' with the service. An unset field holds 0, the first member, so a new instance reads as
        ''' TS_GATEWAY_CREDENTIALS until assigned.
        ''' </summary>
        Private credTypeField As CredentialType

        ''' <summary>
        ''' Kept as given; nothing compares ServerName with ServerAddress or GatewayAddress in
        ''' SessionInformation.
        ''' </summary>
        Private serverNameField As String

        Private usernameField As String

        ''' <summary>
        ''' Password is held as an ordinary String and serialized as element text like every other
        ''' field, with no transformation in this class.
        ''' </summary>
        Private passwordField As String

        '''<remarks/>
        Public Property CredType() As CredentialType
            Get
                Return Me.credTypeField
            End Get
            Set
                Me.credTypeField = value
            End Set
        End Property

        '''<remarks/>
        Public Property ServerName() As String
            Get
                Return Me.serverNameField
            End Get
            Set
                Me.serverNameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property

        '''<remarks/>
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class

End Namespace

Namespace Services.RemoteConnect
    
    ''' <summary>
    ''' Completion data for the TestConnection call. The Friend constructor limits creation to code
    ''' in this assembly, which passes the raw results array with any exception, the cancelled flag
    ''' and the caller's state token; the base class exposes the last three as Error, Cancelled and
    ''' UserState. Every argument class below follows this same shape.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TestConnectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Only index 0 is ever read. An empty array makes Result throw IndexOutOfRangeException,
        ''' and a Nothing array makes it throw NullReferenceException.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is stored by reference, not copied, so later changes to it by its creator
            ' show through Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' The base class throws TargetInvocationException wrapping Error when the call
                ' failed, and otherwise InvalidOperationException when it was cancelled, so read
                ' Result only after checking Error and Cancelled, or inside a Try block.
                Me.RaiseExceptionIfNecessary
                ' CType from Object converts at run time: a boxed 5 returns 5, and a Nothing slot
                ' returns 0 instead of failing, so 0 can mean either a real zero or a missing
                ' value.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsDebugCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Same construction as TestConnectionCompletedEventArgs; only the type of Result differs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing slot converts to False, so a missing value can't be told apart from a
                ' real False here. The runtime conversion also parses text: a String "True" in the
                ' slot would come back as True.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IsVpnCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' results is never reassigned after this, so reading Result twice repeats the failure
            ' check and returns the same value.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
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
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' If slot 0 held a number rather than a Boolean, CType would map 0 to False and
                ' any other value, such as 2, to True.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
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
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A cancelled call with no error still throws before reaching this line, even when
                ' the results array holds a value, because the base class check on the line above
                ' tests Cancelled.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HardwareLookupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' First of the argument classes whose Result is a String; the same constructor and failure
        ''' check apply.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' For String, CType returns Nothing for a Nothing slot and converts anything else
                ' to text, so a boxed Integer 42 would come back as "42"; test for Nothing before
                ' using the result.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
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
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Same String conversion as HardwareLookupCompletedEventArgs.Result, including
                ' Nothing when slot 0 is empty.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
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
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Result is read only after the failure check, so an error surfaces as an
                ' exception rather than as a Nothing string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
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
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' As with the other String results, no trimming or checks are applied to the text.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RetrieveSessionInformationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Wraps the call whose reply is a whole SessionInformation object rather than a single
        ''' value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SessionInformation
            Get
                Me.RaiseExceptionIfNecessary
                ' CType to a class type is a reference cast: a SessionInformation in slot 0 comes
                ' back as the same object, Nothing stays Nothing, and any other type throws
                ' InvalidCastException.
                Return CType(Me.results(0),SessionInformation)
            End Get
        End Property
    End Class
    
    '''<remarks/>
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
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Boolean result with the same Nothing-to-False rule as
                ' IsDebugCompletedEventArgs.Result.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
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
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Same rule: a missing value and False look alike here.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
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
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Because Result throws on failure or cancellation, a False here comes only from a
                ' call that neither failed nor was cancelled.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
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
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Boolean reply read from slot 0 after the same failure check as every other
                ' Result.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RegistrationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Last argument class; its Result is the RegisteredClient built from the reply. Each
        ''' delegate type after this block takes the sender and the argument class with the matching
        ''' name prefix, for example RegistrationCompletedEventHandler with this class.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As RegisteredClient
            Get
                Me.RaiseExceptionIfNecessary
                ' Same reference-cast rules as for SessionInformation: Nothing here means slot 0
                ' held no object, and an object of another type throws InvalidCastException.
                Return CType(Me.results(0),RegisteredClient)
            End Get
        End Property
    End Class
End Namespace

Namespace Services.RemoteConnect
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub TestConnectionCompletedEventHandler(ByVal sender As Object, ByVal e As TestConnectionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub IsDebugCompletedEventHandler(ByVal sender As Object, ByVal e As IsDebugCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub IsVpnCompletedEventHandler(ByVal sender As Object, ByVal e As IsVpnCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RemoteConnectDebuggerMessageCompletedEventHandler(ByVal sender As Object, ByVal e As RemoteConnectDebuggerMessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RemoteConnectLoggerMessageCompletedEventHandler(ByVal sender As Object, ByVal e As RemoteConnectLoggerMessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub HardwareLookupCompletedEventHandler(ByVal sender As Object, ByVal e As HardwareLookupCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub HardwareLoginCompletedEventHandler(ByVal sender As Object, ByVal e As HardwareLoginCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub HardwareLoginAndUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As HardwareLoginAndUpdateCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub UserLoginCompletedEventHandler(ByVal sender As Object, ByVal e As UserLoginCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RetrieveSessionInformationCompletedEventHandler(ByVal sender As Object, ByVal e As RetrieveSessionInformationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RenewSessionCompletedEventHandler(ByVal sender As Object, ByVal e As RenewSessionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub DeleteSessionCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteSessionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub IsSessionActiveCompletedEventHandler(ByVal sender As Object, ByVal e As IsSessionActiveCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub CanHardwareRegisterCompletedEventHandler(ByVal sender As Object, ByVal e As CanHardwareRegisterCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub RegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As RegistrationCompletedEventArgs)
    
End Namespace
