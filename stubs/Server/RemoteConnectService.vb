' Stand-in for the RemoteConnect SOAP web service that the registration window (003) and the
' RemoteConnect login client (006) call: only the operations they call. Registrations are stored
' under App_Data/state/registrations and matched with 001's SystemData.EqualsSystem; registration
' tokens, users, denied and debug machines and the session handed out come from the data files
' under App_Data; hardware tokens, user tokens and open sessions live as long as the server runs.
Imports System.Xml.Serialization

Namespace StandIn
    <XmlType([Namespace]:="http://iisdev/RemoteConnect/")>
    Public Class RegisteredClient
        Public Property Pid As String
        Public Property RegistrationTicket As String
        Public Property Vpn As Boolean
    End Class

    <XmlType([Namespace]:="http://rc-services.example/")>
    Public Enum CredentialType
        TS_GATEWAY_CREDENTIALS
        TS_DOMAIN_CREDENTIALS
    End Enum

    <XmlType([Namespace]:="http://remoteconnect.example/")>
    Public Class UserCredentials
        Public Property CredType As CredentialType
        Public Property ServerName As String
        Public Property Username As String
        Public Property Password As String
    End Class

    <XmlType([Namespace]:="http://remoteconnect.example/")>
    Public Class SessionInformation
        Public Property Credentials As UserCredentials()
        Public Property ConfigurationSettings As String
        Public Property ConfigurationFileExtension As String
        Public Property ConfigurationFileLauncher As String
        Public Property ConfigurationFileLauncherArguments As String
        Public Property ServerAddress As String
        Public Property GatewayAddress As String
        Public Property SubmitLog As Boolean
    End Class

    <WebService(Namespace:="http://remoteconnect.velmetia.org/"),
     WebServiceBinding(Name:="RemoteConnectGatewaySoap", Namespace:="http://remoteconnect.velmetia.org/")>
    Public Class RemoteConnectService
        Inherits WebService

        Private Shared ReadOnly HardwareTokens As New Dictionary(Of String, String)
        Private Shared ReadOnly UserTokens As New Dictionary(Of String, String)
        Private Shared ReadOnly Sessions As New HashSet(Of String)

        <WebMethod()>
        Public Function TestConnection() As Integer
            Return 1
        End Function

        <WebMethod()>
        Public Function IsDebug(ByVal pid As String) As Boolean
            Return Store.Rows("debug.txt").Any(Function(row) row(0) = pid)
        End Function

        <WebMethod()>
        Public Function IsDenied(ByVal pid As String) As Boolean
            Return Store.Rows("denied.txt").Any(Function(row) row(0) = pid)
        End Function

        <WebMethod()>
        Public Function CanHardwareRegister(ByVal hardware As String) As Boolean
            Dim profile As SystemData = SystemData.fromXmlString(hardware)
            Return profile IsNot Nothing AndAlso profile.IsStrong()
        End Function

        <WebMethod()>
        Public Function HardwareLookup(ByVal hardware As String) As String
            SyncLock Store.Lock
                Return If(Store.FindProfile("registrations", hardware), "")
            End SyncLock
        End Function

        ''' <summary>
        ''' A new registration with a token from tokens.txt, or without one for a strong profile;
        ''' Nothing otherwise.
        ''' </summary>
        <WebMethod()>
        Public Function Registration(ByVal token As String, ByVal hardware As String, ByVal location As String) As RegisteredClient
            Dim vpn As Boolean = False
            If String.IsNullOrEmpty(token) Then
                If Not CanHardwareRegister(hardware) Then Return Nothing
            Else
                Dim row() As String = Store.Rows("tokens.txt").FirstOrDefault(Function(r) r(0) = token)
                If row Is Nothing Then Return Nothing
                vpn = Boolean.Parse(row(1))
            End If
            If String.IsNullOrEmpty(location) OrElse SystemData.fromXmlString(hardware) Is Nothing Then Return Nothing
            SyncLock Store.Lock
                Dim pid As String = Store.SaveProfile("registrations", hardware)
                Dim ticket As String = Guid.NewGuid().ToString("N")
                Store.Append("registrations.log", String.Join(",", pid, ticket, vpn, location))
                Return New RegisteredClient With {.Pid = pid, .RegistrationTicket = ticket, .Vpn = vpn}
            End SyncLock
        End Function

        ''' <summary>
        ''' A hardware token when the pid's stored profile matches the one sent, which then
        ''' replaces it; Nothing otherwise.
        ''' </summary>
        <WebMethod()>
        Public Function HardwareLoginAndUpdate(ByVal pid As String, ByVal hardware As String) As String
            If IsDenied(pid) Then Return Nothing
            SyncLock Store.Lock
                Dim stored As SystemData = Store.LoadProfile("registrations", pid)
                Dim sent As SystemData = SystemData.fromXmlString(hardware)
                If stored Is Nothing OrElse sent Is Nothing OrElse Not stored.EqualsSystem(sent) Then Return Nothing
                Store.SaveProfile("registrations", hardware, pid)
                Dim token As String = Guid.NewGuid().ToString("N")
                HardwareTokens(token) = pid
                Return token
            End SyncLock
        End Function

        <WebMethod()>
        Public Function UserLogin(ByVal hardwareToken As String, ByVal username As String, ByVal password As String) As String
            SyncLock Store.Lock
                If Not HardwareTokens.ContainsKey(If(hardwareToken, "")) Then Return Nothing
                If Not Store.Rows("users.txt").Any(Function(row) row(0) = username AndAlso row(1) = password) Then Return Nothing
                Dim token As String = Guid.NewGuid().ToString("N")
                UserTokens(token) = hardwareToken
                Return token
            End SyncLock
        End Function

        ''' <summary>
        ''' The session of session.xml for a valid pair of tokens, which opens it.
        ''' </summary>
        <WebMethod()>
        Public Function RetrieveSessionInformation(ByVal hardwareToken As String, ByVal userToken As String) As SessionInformation
            SyncLock Store.Lock
                If Not ValidPair(hardwareToken, userToken) Then Return Nothing
                Sessions.Add(hardwareToken & "|" & userToken)
            End SyncLock
            Dim session As SessionInformation
            Using reader As New StreamReader(Path.Combine(Store.DataFolder, "session.xml"))
                session = CType(New XmlSerializer(GetType(SessionInformation), "http://remoteconnect.example/").Deserialize(reader), SessionInformation)
            End Using
            session.ConfigurationFileLauncher = Path.GetFullPath(Path.Combine(Store.DataFolder, session.ConfigurationFileLauncher))
            Return session
        End Function

        <WebMethod()>
        Public Function RenewSession(ByVal hardwareToken As String, ByVal userToken As String) As Boolean
            SyncLock Store.Lock
                Return Sessions.Contains(hardwareToken & "|" & userToken)
            End SyncLock
        End Function

        <WebMethod()>
        Public Function DeleteSession(ByVal hardwareToken As String, ByVal userToken As String) As Boolean
            SyncLock Store.Lock
                Return Sessions.Remove(hardwareToken & "|" & userToken)
            End SyncLock
        End Function

        <WebMethod()>
        Public Function RemoteConnectLoggerMessage(ByVal source As String, ByVal message As String) As Boolean
            Store.Append("remoteconnect.log", String.Format("{0} ({1}):{2}{3}", source, Context.Request.Headers("ClientRun"), Environment.NewLine, message))
            Return True
        End Function

        Private Shared Function ValidPair(ByVal hardwareToken As String, ByVal userToken As String) As Boolean
            Dim owner As String = Nothing
            Return UserTokens.TryGetValue(If(userToken, ""), owner) AndAlso owner = hardwareToken
        End Function
    End Class
End Namespace
