' Wraps a remote SOAP service as a typed client. Each operation packs its arguments into an object
' array, passes it by operation name to the base Invoke or InvokeAsync, and casts the first
' element of the reply to the declared type. An async call stores a per-operation callback on
' first use, and that callback turns InvokeCompletedEventArgs into the operation's Completed
' event. The constructor, Url and UseDefaultCredentials share a flag that records whether default
' credentials were chosen by the caller or only switched on for a localhost endpoint. Headers are
' read at send time, so the token and machine id must be set before a call.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace VELMETIARemote
    
    ''' <summary>
    ''' Client for the VELMETIARemote SOAP service. Every operation has a blocking form and an Async
    ''' form that reports back through a Completed event. Both forms go through GetWebRequest, which
    ''' adds the AuthToken, LocalPID and UpdaterVersion headers. DebuggerStepThrough makes the
    ''' debugger step over this class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="VELMETIARemoteSoap", [Namespace]:="VELMETIA.VELMETIARemote")>  _
    Public Class VELMETIARemote
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each OperationCompleted field caches the delegate given to InvokeAsync for one
        ''' operation. It stays Nothing until that operation's userState overload first runs, and is
        ''' then reused so later calls don't build a new delegate. Each one points at the matching
        ''' private On...OperationCompleted method.
        ''' </summary>
        Private VELMETIAApplicationAuthenticationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LEADSDisclaimerMessageByLogonOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The two fields for error reporting feed callbacks that raise plain
        ''' AsyncCompletedEventArgs, because those operations return no value.
        ''' </summary>
        Private SubmitRemoteErrorOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReportRemoteErrorMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ClientShortcutLocationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServerPingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VELMETIAAuthenticateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConsumeTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VELMETIAAuthenticateWithAppNameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MobileKeepAliveOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReportAVLOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdaterHardwareIDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private HardwareMatchOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ClientApplicationManifestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RecordClientFrameworksOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller assigns UseDefaultCredentials through this class, or when the
        ''' constructor's URL is not local. False only while the constructor's automatic choice for
        ''' a localhost URL stands. The Url setter reads it to decide whether it may undo that
        ''' automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' Runs for both blocking and async calls, so the three headers are rebuilt for every
        ''' request. Changing the token or machine id between calls affects the next request without
        ''' creating a new client.
        ''' </summary>
        Protected Overrides Function GetWebRequest(ByVal uri As System.Uri) As System.Net.WebRequest
            Dim oWebRequest As System.Net.HttpWebRequest
            ' With Option Strict Off, the base WebRequest is narrowed to HttpWebRequest at run
            ' time. A URL scheme that yields another request type would throw InvalidCastException
            ' here.
            oWebRequest = MyBase.GetWebRequest(uri)

            Dim AuthenticationToken As String
            AuthenticationToken = ""
            ' VELMETIAAuthenticationToken comes from outside this class. When it is Nothing, "" is
            ' sent, so the AuthToken header is present even before any login.
            If (VELMETIAAuthenticationToken IsNot Nothing) Then
                AuthenticationToken = VELMETIAAuthenticationToken
            End If

            Dim PID As String
            PID = ""
            ' LocalMachineID follows the same rule: Nothing becomes an empty LocalPID header
            ' value, not a missing header.
            If (LocalMachineID IsNot Nothing) Then
                PID = LocalMachineID
            End If

            Dim UpdaterVersion As String
            UpdaterVersion = ""
            ' The version lookup reads the file system on every request, blocking or async.
            Try
                Dim fvi As FileVersionInfo
                ' The directory is joined to the file name with no separator, so
                ' VELMETIACurrentWorkingDirectory must already end with one. Otherwise the path
                ' names a different file and the lookup falls into the Catch.
                fvi = FileVersionInfo.GetVersionInfo(ZenriTec.VELMETIACurrentWorkingDirectory & "ZenriTec.exe")
                UpdaterVersion = fvi.FileVersion
            Catch ex As Exception
                UpdaterVersion = "0.0.0.0"
            End Try


            ' Assigning through Item replaces any value already stored under that name, so each of
            ' the three headers carries exactly one value.
            oWebRequest.Headers.Item("AuthToken") = AuthenticationToken
            oWebRequest.Headers.Item("LocalPID") = PID
            oWebRequest.Headers.Item("UpdaterVersion") = UpdaterVersion

            Return oWebRequest
        End Function

        ''' <summary>
        ''' The base constructor runs first, then the endpoint is taken from the application
        ''' settings entry. That means the URL is fixed at construction unless a caller sets Url
        ''' later.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.Url = My.MySettings.Default.ZenriTec_org_velmetia_remoteconnect_VELMETIARemote
            ' Example: a settings URL on host localhost with port 8080 counts as local, so default
            ' credentials are switched on. A URL on localhost port 80, or on any other host,
            ' leaves the base default and marks the choice as explicit, so later Url changes never
            ' touch it.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed setter, which sets the flag to True.
                ' The next line must follow it to reset the flag to False; otherwise the Url
                ' setter could never clear these automatically enabled credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Because this property is declared Shadows, code holding the object through a base-class
        ''' reference reaches MyBase.Url directly and skips this credential logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are cleared only when all three hold: the current URL is
                ' local, the flag shows they were enabled automatically, and the new URL is not
                ' local. Example: localhost port 8080 to another host drops them; localhost 8080
                ' to localhost 9090 keeps them; after a caller has set UseDefaultCredentials,
                ' nothing changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes through MyBase rather than Me so the flag stays False. A later move
                    ' back to a local URL does not switch them on again.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new URL is stored only after the test, because the test reads the old value
                ' through MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment here, even of the current value, marks the setting as the caller's own
        ''' choice. From then on the Url setter leaves it alone.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised from its On...OperationCompleted method when the matching
        ''' Async call ends, whether it succeeded, failed or was cancelled. The args pass on Error,
        ''' Cancelled and UserState from the base operation.
        ''' </summary>
        Public Event VELMETIAApplicationAuthenticationCompleted As VELMETIAApplicationAuthenticationCompletedEventHandler
        
        Public Event LEADSDisclaimerMessageByLogonCompleted As LEADSDisclaimerMessageByLogonCompletedEventHandler
        
        ''' <summary>
        ''' SubmitRemoteErrorCompleted and ReportRemoteErrorMessageCompleted are raised with
        ''' AsyncCompletedEventArgs, so their handlers receive no result value.
        ''' </summary>
        Public Event SubmitRemoteErrorCompleted As SubmitRemoteErrorCompletedEventHandler
        
        Public Event ReportRemoteErrorMessageCompleted As ReportRemoteErrorMessageCompletedEventHandler
        
        Public Event ClientShortcutLocationCompleted As ClientShortcutLocationCompletedEventHandler
        
        Public Event ServerPingCompleted As ServerPingCompletedEventHandler
        
        Public Event VELMETIAAuthenticateCompleted As VELMETIAAuthenticateCompletedEventHandler
        
        Public Event ConsumeTokenCompleted As ConsumeTokenCompletedEventHandler
        
        Public Event VELMETIAAuthenticateWithAppNameCompleted As VELMETIAAuthenticateWithAppNameCompletedEventHandler
        
        Public Event MobileKeepAliveCompleted As MobileKeepAliveCompletedEventHandler
        
        Public Event ReportAVLCompleted As ReportAVLCompletedEventHandler
        
        Public Event UpdaterHardwareIDCompleted As UpdaterHardwareIDCompletedEventHandler
        
        Public Event HardwareMatchCompleted As HardwareMatchCompletedEventHandler
        
        Public Event ClientApplicationManifestCompleted As ClientApplicationManifestCompletedEventHandler
        
        Public Event RecordClientFrameworksCompleted As RecordClientFrameworksCompletedEventHandler
        
        ''' <summary>
        ''' The attribute gives the SOAP action and the request and response namespaces. Wrapped
        ''' literal style sends each argument as a child element named after its parameter, so
        ''' renaming a parameter changes the message the server sees.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/VELMETIAApplicationAuthentication", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VELMETIAApplicationAuthentication(ByVal VELMETIALogonName As String, ByVal ClearPassword As String, ByVal ApplicationName As String, ByVal PID As String) As VELMETIAAppAuthResult
            ' Invoke maps the array to the parameters by position, so the order must match the
            ' signature. Element 0 of the reply is the deserialized VELMETIAAppAuthResult. A
            ' server fault comes back as a thrown SoapException rather than a value.
            Dim results() As Object = Me.Invoke("VELMETIAApplicationAuthentication", New Object() {VELMETIALogonName, ClearPassword, ApplicationName, PID})
            Return CType(results(0),VELMETIAAppAuthResult)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the Completed event can't tell this call apart from
        ''' others by its state, and CancelAsync can't target it by a state of its own.
        ''' </summary>
        Public Overloads Sub VELMETIAApplicationAuthenticationAsync(ByVal VELMETIALogonName As String, ByVal ClearPassword As String, ByVal ApplicationName As String, ByVal PID As String)
            Me.VELMETIAApplicationAuthenticationAsync(VELMETIALogonName, ClearPassword, ApplicationName, PID, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes back unchanged in the Completed event and is the key CancelAsync uses to
        ''' find this pending call. The base class refuses a state object that is still in use by
        ''' another pending call.
        ''' </summary>
        Public Overloads Sub VELMETIAApplicationAuthenticationAsync(ByVal VELMETIALogonName As String, ByVal ClearPassword As String, ByVal ApplicationName As String, ByVal PID As String, ByVal userState As Object)
            ' The delegate is created only on the first async call of this operation; later calls
            ' reuse the cached one.
            If (Me.VELMETIAApplicationAuthenticationOperationCompleted Is Nothing) Then
                Me.VELMETIAApplicationAuthenticationOperationCompleted = AddressOf Me.OnVELMETIAApplicationAuthenticationOperationCompleted
            End If
            ' Returns at once. When the reply or error arrives, the base class posts the cached
            ' delegate to the synchronization context captured at this call, so on a UI thread the
            ' event is raised on that thread.
            Me.InvokeAsync("VELMETIAApplicationAuthentication", New Object() {VELMETIALogonName, ClearPassword, ApplicationName, PID}, Me.VELMETIAApplicationAuthenticationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg is cast to InvokeCompletedEventArgs, and its whole Results array is handed to the
        ''' event args without being unwrapped here.
        ''' </summary>
        Private Sub OnVELMETIAApplicationAuthenticationOperationCompleted(ByVal arg As Object)
            ' VELMETIAApplicationAuthenticationCompletedEvent is the hidden backing field VB
            ' creates for the event. Testing it for Nothing skips building event args when no
            ' handler is attached.
            If (Not (Me.VELMETIAApplicationAuthenticationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VELMETIAApplicationAuthenticationCompleted(Me, New VELMETIAApplicationAuthenticationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same call pattern with a single logon argument; the reply is read as a String.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/LEADSDisclaimerMessageByLogon", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LEADSDisclaimerMessageByLogon(ByVal VELMETIALogon As String) As String
            Dim results() As Object = Me.Invoke("LEADSDisclaimerMessageByLogon", New Object() {VELMETIALogon})
            ' A Nothing element stays Nothing after the CType, so callers must allow for a missing
            ' message.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub LEADSDisclaimerMessageByLogonAsync(ByVal VELMETIALogon As String)
            Me.LEADSDisclaimerMessageByLogonAsync(VELMETIALogon, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-delegate and posting behaviour as the authentication Async overload above, for
        ''' a one-argument call.
        ''' </summary>
        Public Overloads Sub LEADSDisclaimerMessageByLogonAsync(ByVal VELMETIALogon As String, ByVal userState As Object)
            If (Me.LEADSDisclaimerMessageByLogonOperationCompleted Is Nothing) Then
                Me.LEADSDisclaimerMessageByLogonOperationCompleted = AddressOf Me.OnLEADSDisclaimerMessageByLogonOperationCompleted
            End If
            Me.InvokeAsync("LEADSDisclaimerMessageByLogon", New Object() {VELMETIALogon}, Me.LEADSDisclaimerMessageByLogonOperationCompleted, userState)
        End Sub
        
        Private Sub OnLEADSDisclaimerMessageByLogonOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, the completed reply is dropped; only a handler attached before
            ' the call finishes receives it.
            If (Not (Me.LEADSDisclaimerMessageByLogonCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LEADSDisclaimerMessageByLogonCompleted(Me, New LEADSDisclaimerMessageByLogonCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Being a Sub, it discards the array returned by Invoke. The caller learns of failure only
        ''' through a thrown exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/SubmitRemoteError", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SubmitRemoteError(ByVal ErrorDateTime As Date, ByVal RemoteApplication As String, ByVal ApplicationVersion As String, ByVal UserID As String, ByVal PID As String, ByVal FunctionName As String, ByVal ErrorNotes As String, ByVal ErrorMessage As String)
            ' The eight values, the Date first, must stay in the signature's order, because Invoke
            ' matches them to parameters by position.
            Me.Invoke("SubmitRemoteError", New Object() {ErrorDateTime, RemoteApplication, ApplicationVersion, UserID, PID, FunctionName, ErrorNotes, ErrorMessage})
        End Sub
        
        Public Overloads Sub SubmitRemoteErrorAsync(ByVal ErrorDateTime As Date, ByVal RemoteApplication As String, ByVal ApplicationVersion As String, ByVal UserID As String, ByVal PID As String, ByVal FunctionName As String, ByVal ErrorNotes As String, ByVal ErrorMessage As String)
            Me.SubmitRemoteErrorAsync(ErrorDateTime, RemoteApplication, ApplicationVersion, UserID, PID, FunctionName, ErrorNotes, ErrorMessage, Nothing)
        End Sub
        
        ''' <summary>
        ''' Sends the same eight arguments in the same order as the blocking form, plus the
        ''' userState that keys this pending call.
        ''' </summary>
        Public Overloads Sub SubmitRemoteErrorAsync(ByVal ErrorDateTime As Date, ByVal RemoteApplication As String, ByVal ApplicationVersion As String, ByVal UserID As String, ByVal PID As String, ByVal FunctionName As String, ByVal ErrorNotes As String, ByVal ErrorMessage As String, ByVal userState As Object)
            If (Me.SubmitRemoteErrorOperationCompleted Is Nothing) Then
                Me.SubmitRemoteErrorOperationCompleted = AddressOf Me.OnSubmitRemoteErrorOperationCompleted
            End If
            ' The argument array is built here, so the values are taken at call time even though
            ' the request is sent later.
            Me.InvokeAsync("SubmitRemoteError", New Object() {ErrorDateTime, RemoteApplication, ApplicationVersion, UserID, PID, FunctionName, ErrorNotes, ErrorMessage}, Me.SubmitRemoteErrorOperationCompleted, userState)
        End Sub
        
        Private Sub OnSubmitRemoteErrorOperationCompleted(ByVal arg As Object)
            If (Not (Me.SubmitRemoteErrorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results from invokeArgs is dropped, because the operation returns nothing; only
                ' Error, Cancelled and UserState reach the handler.
                RaiseEvent SubmitRemoteErrorCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Two strings and no return value. The blocking form still waits for the server's reply
        ''' before returning.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/ReportRemoteErrorMessage", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ReportRemoteErrorMessage(ByVal MachinePID As String, ByVal ErrorString As String)
            Me.Invoke("ReportRemoteErrorMessage", New Object() {MachinePID, ErrorString})
        End Sub
        
        Public Overloads Sub ReportRemoteErrorMessageAsync(ByVal MachinePID As String, ByVal ErrorString As String)
            Me.ReportRemoteErrorMessageAsync(MachinePID, ErrorString, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same pattern as SubmitRemoteErrorAsync: the delegate is created on first use and the
        ''' state is carried through.
        ''' </summary>
        Public Overloads Sub ReportRemoteErrorMessageAsync(ByVal MachinePID As String, ByVal ErrorString As String, ByVal userState As Object)
            If (Me.ReportRemoteErrorMessageOperationCompleted Is Nothing) Then
                Me.ReportRemoteErrorMessageOperationCompleted = AddressOf Me.OnReportRemoteErrorMessageOperationCompleted
            End If
            Me.InvokeAsync("ReportRemoteErrorMessage", New Object() {MachinePID, ErrorString}, Me.ReportRemoteErrorMessageOperationCompleted, userState)
        End Sub
        
        Private Sub OnReportRemoteErrorMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReportRemoteErrorMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Uses AsyncCompletedEventArgs for the same reason as SubmitRemoteError: there is
                ' no result to report.
                RaiseEvent ReportRemoteErrorMessageCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the machine id as an argument, separate from the LocalPID header that
        ''' GetWebRequest adds, so the two values can differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/ClientShortcutLocation", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ClientShortcutLocation(ByVal MachinePID As String) As String
            Dim results() As Object = Me.Invoke("ClientShortcutLocation", New Object() {MachinePID})
            ' The returned string is passed through as the server sent it; this class does not
            ' check or reshape it.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ClientShortcutLocationAsync(ByVal MachinePID As String)
            Me.ClientShortcutLocationAsync(MachinePID, Nothing)
        End Sub
        
        Public Overloads Sub ClientShortcutLocationAsync(ByVal MachinePID As String, ByVal userState As Object)
            If (Me.ClientShortcutLocationOperationCompleted Is Nothing) Then
                Me.ClientShortcutLocationOperationCompleted = AddressOf Me.OnClientShortcutLocationOperationCompleted
            End If
            ' The single MachinePID is wrapped in a one-element array, matching the blocking form.
            Me.InvokeAsync("ClientShortcutLocation", New Object() {MachinePID}, Me.ClientShortcutLocationOperationCompleted, userState)
        End Sub
        
        Private Sub OnClientShortcutLocationOperationCompleted(ByVal arg As Object)
            If (Not (Me.ClientShortcutLocationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed on so the event args can expose the returned string.
                RaiseEvent ClientShortcutLocationCompleted(Me, New ClientShortcutLocationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A one-argument call that returns a string. It still travels through GetWebRequest, so it
        ''' also sends the token, machine id and version headers.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/ServerPing", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerPing(ByVal ClientID As String) As String
            Dim results() As Object = Me.Invoke("ServerPing", New Object() {ClientID})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ServerPingAsync(ByVal ClientID As String)
            Me.ServerPingAsync(ClientID, Nothing)
        End Sub
        
        Public Overloads Sub ServerPingAsync(ByVal ClientID As String, ByVal userState As Object)
            If (Me.ServerPingOperationCompleted Is Nothing) Then
                Me.ServerPingOperationCompleted = AddressOf Me.OnServerPingOperationCompleted
            End If
            ' The reply arrives through OnServerPingOperationCompleted via the cached
            ' ServerPingOperationCompleted delegate.
            Me.InvokeAsync("ServerPing", New Object() {ClientID}, Me.ServerPingOperationCompleted, userState)
        End Sub
        
        Private Sub OnServerPingOperationCompleted(ByVal arg As Object)
            If (Not (Me.ServerPingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ServerPingCompleted(Me, New ServerPingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The user id, password and Pid are sent as body elements. The AuthToken header is added
        ''' as well, even when it is empty before any login.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/VELMETIAAuthenticate", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VELMETIAAuthenticate(ByVal UserID As String, ByVal Password As String, _
                    ByVal Pid As String) As PublicAuthResult
            Dim results() As Object = Me.Invoke("VELMETIAAuthenticate", New Object() {UserID, Password, Pid})
            ' With Option Strict Off, this CType is a run-time conversion; a reply element of
            ' another type throws InvalidCastException here.
            Return CType(results(0),PublicAuthResult)
        End Function
        
        Public Overloads Sub VELMETIAAuthenticateAsync(ByVal UserID As String, ByVal Password As String, ByVal Pid As String)
            Me.VELMETIAAuthenticateAsync(UserID, Password, Pid, Nothing)
        End Sub
        
        ''' <summary>
        ''' The continuation line is part of the same parameter list; userState comes last, as in
        ''' every userState overload.
        ''' </summary>
        Public Overloads Sub VELMETIAAuthenticateAsync(ByVal UserID As String, ByVal Password As String, _
                ByVal Pid As String, ByVal userState As Object)
            If (Me.VELMETIAAuthenticateOperationCompleted Is Nothing) Then
                Me.VELMETIAAuthenticateOperationCompleted = AddressOf Me.OnVELMETIAAuthenticateOperationCompleted
            End If
            Me.InvokeAsync("VELMETIAAuthenticate", New Object() {UserID, Password, Pid}, Me.VELMETIAAuthenticateOperationCompleted, userState)
        End Sub
        
        Private Sub OnVELMETIAAuthenticateOperationCompleted(ByVal arg As Object)
            If (Not (Me.VELMETIAAuthenticateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args receive the raw Results array from which the PublicAuthResult is
                ' read.
                RaiseEvent VELMETIAAuthenticateCompleted(Me, New VELMETIAAuthenticateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The AuthToken argument travels in the message body, independently of the AuthToken
        ''' header that GetWebRequest fills from VELMETIAAuthenticationToken.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/ConsumeToken", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsumeToken(ByVal AuthToken As String, ByVal ProgramName As String) As VELMETIAUser
            Dim results() As Object = Me.Invoke("ConsumeToken", New Object() {AuthToken, ProgramName})
            ' The reply is cast to VELMETIAUser; a Nothing element stays Nothing.
            Return CType(results(0),VELMETIAUser)
        End Function
        
        Public Overloads Sub ConsumeTokenAsync(ByVal AuthToken As String, ByVal ProgramName As String)
            Me.ConsumeTokenAsync(AuthToken, ProgramName, Nothing)
        End Sub
        
        Public Overloads Sub ConsumeTokenAsync(ByVal AuthToken As String, ByVal ProgramName As String, ByVal userState As Object)
            If (Me.ConsumeTokenOperationCompleted Is Nothing) Then
                Me.ConsumeTokenOperationCompleted = AddressOf Me.OnConsumeTokenOperationCompleted
            End If
            Me.InvokeAsync("ConsumeToken", New Object() {AuthToken, ProgramName}, Me.ConsumeTokenOperationCompleted, userState)
        End Sub
        
        Private Sub OnConsumeTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConsumeTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConsumeTokenCompleted(Me, New ConsumeTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same as VELMETIAAuthenticate with ApplicationName added as the fourth element. Keeping
        ''' both orders in step matters because the arrays map by position.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/VELMETIAAuthenticateWithAppName", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VELMETIAAuthenticateWithAppName(ByVal UserID As String, ByVal Password As String, _
            ByVal Pid As String, ByVal ApplicationName As String) As PublicAuthResult
            Dim results() As Object = Me.Invoke("VELMETIAAuthenticateWithAppName", New Object() {UserID, Password, Pid, ApplicationName})
            Return CType(results(0),PublicAuthResult)
        End Function
        
        Public Overloads Sub VELMETIAAuthenticateWithAppNameAsync(ByVal UserID As String, ByVal Password As String, _
            ByVal Pid As String, ByVal ApplicationName As String)
            Me.VELMETIAAuthenticateWithAppNameAsync(UserID, Password, Pid, ApplicationName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The five-parameter overload is the only one that creates the delegate; the four-argument
        ''' overload reaches it by passing Nothing.
        ''' </summary>
        Public Overloads Sub VELMETIAAuthenticateWithAppNameAsync(ByVal UserID As String, ByVal Password As String, _
                ByVal Pid As String, ByVal ApplicationName As String, ByVal userState As Object)
            If (Me.VELMETIAAuthenticateWithAppNameOperationCompleted Is Nothing) Then
                Me.VELMETIAAuthenticateWithAppNameOperationCompleted = AddressOf Me.OnVELMETIAAuthenticateWithAppNameOperationCompleted
            End If
            Me.InvokeAsync("VELMETIAAuthenticateWithAppName", New Object() {UserID, Password, Pid, ApplicationName}, Me.VELMETIAAuthenticateWithAppNameOperationCompleted, userState)
        End Sub
        
        Private Sub OnVELMETIAAuthenticateWithAppNameOperationCompleted(ByVal arg As Object)
            If (Not (Me.VELMETIAAuthenticateWithAppNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VELMETIAAuthenticateWithAppNameCompleted(Me, New VELMETIAAuthenticateWithAppNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no arguments, so apart from the SOAP action the server only receives the three
        ''' headers from GetWebRequest.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/MobileKeepAlive", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MobileKeepAlive() As String
            ' New Object(-1) {} is a zero-length array, because a VB array bound is the highest
            ' index. It matches the empty parameter list.
            Dim results() As Object = Me.Invoke("MobileKeepAlive", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub MobileKeepAliveAsync()
            Me.MobileKeepAliveAsync(Nothing)
        End Sub
        
        Public Overloads Sub MobileKeepAliveAsync(ByVal userState As Object)
            If (Me.MobileKeepAliveOperationCompleted Is Nothing) Then
                Me.MobileKeepAliveOperationCompleted = AddressOf Me.OnMobileKeepAliveOperationCompleted
            End If
            ' The async form uses the same empty array, so both forms send an identical request
            ' body.
            Me.InvokeAsync("MobileKeepAlive", New Object(-1) {}, Me.MobileKeepAliveOperationCompleted, userState)
        End Sub
        
        Private Sub OnMobileKeepAliveOperationCompleted(ByVal arg As Object)
            If (Not (Me.MobileKeepAliveCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent MobileKeepAliveCompleted(Me, New MobileKeepAliveCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' AVLReportObject is serialized to XML from its public fields and properties, so changing
        ''' that type changes the message sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/ReportAVL", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReportAVL(ByVal AVLObject As AVLReportObject) As String
            Dim results() As Object = Me.Invoke("ReportAVL", New Object() {AVLObject})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ReportAVLAsync(ByVal AVLObject As AVLReportObject)
            Me.ReportAVLAsync(AVLObject, Nothing)
        End Sub
        
        ''' <summary>
        ''' The object reference is stored in the argument array and serialized when the request is
        ''' written. Changes the caller makes to it in the meantime may therefore reach the message.
        ''' </summary>
        Public Overloads Sub ReportAVLAsync(ByVal AVLObject As AVLReportObject, ByVal userState As Object)
            If (Me.ReportAVLOperationCompleted Is Nothing) Then
                Me.ReportAVLOperationCompleted = AddressOf Me.OnReportAVLOperationCompleted
            End If
            Me.InvokeAsync("ReportAVL", New Object() {AVLObject}, Me.ReportAVLOperationCompleted, userState)
        End Sub
        
        Private Sub OnReportAVLOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReportAVLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReportAVLCompleted(Me, New ReportAVLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends one hardware description string and returns the server's string reply without
        ''' interpreting it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/UpdaterHardwareID", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdaterHardwareID(ByVal HardwareInformation As String) As String
            Dim results() As Object = Me.Invoke("UpdaterHardwareID", New Object() {HardwareInformation})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UpdaterHardwareIDAsync(ByVal HardwareInformation As String)
            Me.UpdaterHardwareIDAsync(HardwareInformation, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the same lazy-delegate pattern; the event is raised on the captured context when
        ''' the call ends.
        ''' </summary>
        Public Overloads Sub UpdaterHardwareIDAsync(ByVal HardwareInformation As String, ByVal userState As Object)
            If (Me.UpdaterHardwareIDOperationCompleted Is Nothing) Then
                Me.UpdaterHardwareIDOperationCompleted = AddressOf Me.OnUpdaterHardwareIDOperationCompleted
            End If
            Me.InvokeAsync("UpdaterHardwareID", New Object() {HardwareInformation}, Me.UpdaterHardwareIDOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdaterHardwareIDOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdaterHardwareIDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdaterHardwareIDCompleted(Me, New UpdaterHardwareIDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The first parameter is lower-case pid, and that spelling becomes the XML element name in
        ''' the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/HardwareMatch", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HardwareMatch(ByVal pid As String, ByVal HardwareInformation As String) As Boolean
            Dim results() As Object = Me.Invoke("HardwareMatch", New Object() {pid, HardwareInformation})
            ' CType from Object is a run-time conversion here. A Nothing in results(0) becomes
            ' False rather than throwing, so False can mean either no match or no value.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub HardwareMatchAsync(ByVal pid As String, ByVal HardwareInformation As String)
            Me.HardwareMatchAsync(pid, HardwareInformation, Nothing)
        End Sub
        
        Public Overloads Sub HardwareMatchAsync(ByVal pid As String, ByVal HardwareInformation As String, ByVal userState As Object)
            If (Me.HardwareMatchOperationCompleted Is Nothing) Then
                Me.HardwareMatchOperationCompleted = AddressOf Me.OnHardwareMatchOperationCompleted
            End If
            ' pid and HardwareInformation go in the same order as the blocking form.
            Me.InvokeAsync("HardwareMatch", New Object() {pid, HardwareInformation}, Me.HardwareMatchOperationCompleted, userState)
        End Sub
        
        Private Sub OnHardwareMatchOperationCompleted(ByVal arg As Object)
            If (Not (Me.HardwareMatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent HardwareMatchCompleted(Me, New HardwareMatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns an array of VELMETIAClientApplication read from the reply element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/ClientApplicationManifest", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ClientApplicationManifest(ByVal MachinePID As String) As VELMETIAClientApplication()
            Dim results() As Object = Me.Invoke("ClientApplicationManifest", New Object() {MachinePID})
            ' The cast succeeds only when the element already is a VELMETIAClientApplication
            ' array; there is no element-by-element conversion.
            Return CType(results(0),VELMETIAClientApplication())
        End Function
        
        Public Overloads Sub ClientApplicationManifestAsync(ByVal MachinePID As String)
            Me.ClientApplicationManifestAsync(MachinePID, Nothing)
        End Sub
        
        Public Overloads Sub ClientApplicationManifestAsync(ByVal MachinePID As String, ByVal userState As Object)
            If (Me.ClientApplicationManifestOperationCompleted Is Nothing) Then
                Me.ClientApplicationManifestOperationCompleted = AddressOf Me.OnClientApplicationManifestOperationCompleted
            End If
            Me.InvokeAsync("ClientApplicationManifest", New Object() {MachinePID}, Me.ClientApplicationManifestOperationCompleted, userState)
        End Sub
        
        Private Sub OnClientApplicationManifestOperationCompleted(ByVal arg As Object)
            If (Not (Me.ClientApplicationManifestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The array stays inside Results; the event args receive it unconverted.
                RaiseEvent ClientApplicationManifestCompleted(Me, New ClientApplicationManifestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' An Integer goes out and an Integer comes back. The meaning of either number is decided
        ''' by the server, not by this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("VELMETIA.VELMETIARemote/RecordClientFrameworks", RequestNamespace:="VELMETIA.VELMETIARemote", ResponseNamespace:="VELMETIA.VELMETIARemote", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RecordClientFrameworks(ByVal MachinePID As String, ByVal Frameworks As Integer) As Integer
            Dim results() As Object = Me.Invoke("RecordClientFrameworks", New Object() {MachinePID, Frameworks})
            ' A Nothing element converts to 0 under this CType rather than throwing.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub RecordClientFrameworksAsync(ByVal MachinePID As String, ByVal Frameworks As Integer)
            Me.RecordClientFrameworksAsync(MachinePID, Frameworks, Nothing)
        End Sub
        
        Public Overloads Sub RecordClientFrameworksAsync(ByVal MachinePID As String, ByVal Frameworks As Integer, ByVal userState As Object)
            If (Me.RecordClientFrameworksOperationCompleted Is Nothing) Then
                Me.RecordClientFrameworksOperationCompleted = AddressOf Me.OnRecordClientFrameworksOperationCompleted
            End If
            ' Frameworks is boxed into the argument array as an Integer, which keeps its XML type
            ' the same as in the blocking form.
            Me.InvokeAsync("RecordClientFrameworks", New Object() {MachinePID, Frameworks}, Me.RecordClientFrameworksOperationCompleted, userState)
        End Sub
        
        Private Sub OnRecordClientFrameworksOperationCompleted(ByVal arg As Object)
            If (Not (Me.RecordClientFrameworksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The last of the per-operation callbacks; like the others, it does nothing when
                ' RecordClientFrameworksCompleted has no handler.
                RaiseEvent RecordClientFrameworksCompleted(Me, New RecordClientFrameworksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels only the pending call started with this same userState. That call's Completed
        ''' event then reports Cancelled. Blocking calls are not affected.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal serviceUrl As String) As Boolean
            ' A Nothing URL returns False before any parsing is tried.
            If ((serviceUrl Is Nothing)  _
                        OrElse (serviceUrl Is String.Empty)) Then
                Return false
            End If
            ' A string that is not an absolute URI makes the Uri constructor throw
            ' UriFormatException, which escapes through the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(serviceUrl)
            ' When no port is written, Port gives the scheme's default: 80 for http, 443 for
            ' https. So a localhost URL without an explicit port is never counted as local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class


End Namespace
