' Collects identifying facts about the local Windows machine from WMI and the registry, compares
' two such snapshots, and carries them as XML. A caller either constructs with scanSystem True or
' calls RetrieveData, which first runs Initilize to build the WMI searchers once and then fills
' each property section by section. Most sections sit in their own Try block, so one failed query
' is logged and the scan moves on with that field left as it was. Compare scores another instance
' into a ValidatorResult, and EqualsSystem and IsStrong apply the shared StrongMatches threshold.
' toXmlString strips control characters from the string properties and serializes the instance;
' fromXmlString rebuilds one.
Imports System.Management
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' Harvests computer identification data from local computer. In typical use case, 
''' when running on client computer, ComputerIdentification library will instantiate this
''' class. Then when the library has instance of SystemData, library
''' will consult the EqualsSystem() method to compare (and validate) an instance with another instance. 
''' </summary>
<Serializable()>
Public Class SystemData
    ''' <summary>
    ''' Class to track the results of comparing two instances of SystemData.
    ''' </summary>
    Public Class ValidatorResult
        ''' <summary>
        ''' Strong and Weak count matched identifiers of each kind. Invalid becomes True as soon as
        ''' any strong identifier present on the comparing side differs, and nothing in this class
        ''' resets it.
        ''' </summary>
        Public Strong As Integer = 0
        Public Weak As Integer = 0
        Public Invalid As Boolean = False

        ''' <summary>
        ''' Sets Invalid whether or not a field name is given; the name only decides whether a log
        ''' line is written.
        ''' </summary>
        Public Sub Invalidate(Optional ByVal field As String = "")
            Me.Invalid = True
            If Not String.IsNullOrEmpty(field) Then
                LogMessage(String.Format("{0} failed match. Invalid = {1}", field, Me.Invalid))
            End If
        End Sub

        ''' <summary>
        ''' Adds one strong match. The log line shows the running total, so successive calls print
        ''' 1, 2, 3 and so on.
        ''' </summary>
        Public Sub IncStrong(Optional ByVal field As String = "")
            Strong += 1
            If Not String.IsNullOrEmpty(field) Then
                LogMessage(String.Format("{0} matched. Strong = {1}", field, Me.Strong))
            End If
        End Sub

        ''' <summary>
        ''' Adds one weak match. It never affects EqualsSystem, which reads only Strong and Invalid.
        ''' </summary>
        Public Sub IncWeak(Optional ByVal field As String = "")
            Weak += 1
            If Not String.IsNullOrEmpty(field) Then
                LogMessage(String.Format("{0} matched. Weak = {1}", field, Me.Weak))
            End If
        End Sub

        ''' <summary>
        ''' With two strong matches, one weak match and no mismatch, this yields "Strong: 2, Weak:
        ''' 1, Invalid: False.".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("Strong: {0}, Weak: {1}, Invalid: {2}.", Strong, Weak, Invalid)
        End Function

    End Class

    ' track initilization 
    Protected initilized As Boolean = False

    'management objects
    Protected mosCS As ManagementObjectSearcher
    ''' <summary>
    ''' These fields, together with mosCS above, are created by Initilize and reused by every later
    ''' RetrieveData call. A searcher stays Nothing if Initilize stopped before reaching it, and the
    ''' matching RetrieveData section then throws and only logs.
    ''' </summary>
    Protected mosOS As ManagementObjectSearcher
    Protected mosCSP As ManagementObjectSearcher
    Protected mosPS As ManagementObjectSearcher
    Protected mosBIOS As ManagementObjectSearcher
    Protected mosNet As ManagementObjectSearcher
    Protected mosDisplay As ManagementObjectSearcher
    Protected mosIE As ManagementObjectSearcher
    Protected mosMedia As ManagementObjectSearcher
    Protected moDisk As ManagementObject
    ''' <summary>
    ''' The three Security Center searchers are built only inside the root\SecurityCenter2 branch of
    ''' Initilize. AddSecurityProducts skips any of them that is still Nothing.
    ''' </summary>
    Protected mosAntiVirus As ManagementObjectSearcher
    Protected mosAntiSpyware As ManagementObjectSearcher
    Protected mosFirewall As ManagementObjectSearcher

    ''' <summary>
    ''' A shared threshold, so changing it changes the outcome of EqualsSystem and IsStrong for
    ''' every instance at once. With 3, a comparison needs at least three matching strong
    ''' identifiers.
    ''' </summary>
    Public Shared StrongMatches As Integer = 3

    ''' <summary>
    ''' The scanned values are stored as trimmed strings and stay Nothing when a query fails or
    ''' returns no value. VB string comparison treats Nothing as equal to String.Empty, so Compare
    ''' and IsStrong skip such fields.
    ''' </summary>
    Private strComputerName As String
    Private strWindowsSerialNumber As String
    Private strWindowsVersion As String
    Private strWindowsCaption As String
    Private strServicePackMajor As String
    Private strServicePackMinor As String
    Private strWindowsInstallDate As String

    Private strComputerManufacturer As String
    Private strComputerModel As String
    Private strSystemType As String
    Private strTotalPhysicalMemory As String
    Private strUUID As String

    Private strProcessorLabel As String
    Private strProcessorID As String
    Private strProcessorUniqueID As String

    Private strDiskSerialNumber As String
    Private strRootVolumeSerialID As String
    Private strRootVolumeSize As String

    Private strBiosManufacturer As String
    Private strBiosSerial As String

    ''' <summary>
    ''' The lists back the array properties below. Each getter returns a new array, so changing the
    ''' returned array does not touch the stored list.
    ''' </summary>
    Private listMacAddresses As List(Of String)
    Private listNetworkInterfaces As List(Of NetworkInterface)
    Private listMsNetVersions As List(Of String)
    Private listSecurityProducts As List(Of SecurityProduct)

    ''' <summary>
    ''' RetrieveData assigns this field directly from the registry scan instead of going through the
    ''' WindowsFirewallState setter.
    ''' </summary>
    Private listWindowsFirewallState As List(Of WinFirewallProfile)

    Private objDisplayInformation As DisplayData

    Private strMsNetVersion As String
    Private strMsieVersion As String
    Private strMsieProxy As String
    Private strRemoteConnectVersion As String
    Private strComputerIdentificationVersion As String

    ' track errors
    Private boolHasError As Boolean = False

    ' track strictXml setting used in toXmlString
    Private boolStrictXml As Boolean = False

    ' track security center version (legacy or not)
    Private boolLegacySecurityCenter As Boolean = False

    ''' <summary>
    ''' XmlIgnore keeps this setting out of the serialized XML. HasError, by contrast, is
    ''' serialized.
    ''' </summary>
    <XmlIgnore()>
    Public Property StrictXml() As Boolean
        Get
            Return boolStrictXml
        End Get
        Set(ByVal value As Boolean)
            boolStrictXml = value
        End Set
    End Property

    ''' <summary>
    ''' Every assignment is logged. A True value makes the next RetrieveData force Initilize to run
    ''' again, and when StrictXml is also True it makes toXmlString return an empty string.
    ''' </summary>
    Public Property HasError() As Boolean
        Get
            Return boolHasError
        End Get
        Set(ByVal value As Boolean)
            LogMessage(String.Format("Setting HasError = {0}", value))
            boolHasError = value
        End Set
    End Property

#Region "mapped properties"
    ''' <summary>
    ''' These public read/write pairs are what XmlSerializer writes and reads, what ToString lists
    ''' through reflection, and what toXmlString rewrites through their setters. Each one therefore
    ''' needs both a getter and a setter.
    ''' </summary>
    Public Property ComputerIdentificationVersion() As String
        Get
            Return strComputerIdentificationVersion
        End Get
        Set(ByVal value As String)
            strComputerIdentificationVersion = value
        End Set
    End Property

    Public Property RemoteConnectVersion() As String
        Get
            Return strRemoteConnectVersion
        End Get
        Set(ByVal value As String)
            strRemoteConnectVersion = value
        End Set
    End Property

    Public Property ComputerName() As String
        Get
            Return Me.strComputerName
        End Get
        Set(ByVal value As String)
            Me.strComputerName = value
        End Set
    End Property

    Public Property WindowsSerialNumber() As String
        Get
            Return Me.strWindowsSerialNumber
        End Get
        Set(ByVal value As String)
            Me.strWindowsSerialNumber = value
        End Set
    End Property

    Public Property WindowsVersion() As String
        Get
            Return Me.strWindowsVersion
        End Get
        Set(ByVal value As String)
            Me.strWindowsVersion = value
        End Set
    End Property

    Public Property WindowsCaption() As String
        Get
            Return Me.strWindowsCaption
        End Get
        Set(ByVal value As String)
            Me.strWindowsCaption = value
        End Set
    End Property

    Public Property ServicePackMajor() As String
        Get
            Return Me.strServicePackMajor
        End Get
        Set(ByVal value As String)
            Me.strServicePackMajor = value
        End Set
    End Property

    Public Property ServicePackMinor() As String
        Get
            Return Me.strServicePackMinor
        End Get
        Set(ByVal value As String)
            Me.strServicePackMinor = value
        End Set
    End Property

    Public Property MsieVersion() As String
        Get
            Return Me.strMsieVersion
        End Get
        Set(ByVal value As String)
            Me.strMsieVersion = value
        End Set
    End Property

    Public Property MsieProxy() As String
        Get
            Return Me.strMsieProxy
        End Get
        Set(ByVal value As String)
            Me.strMsieProxy = value
        End Set
    End Property

    Public Property MsNetVersion() As String
        Get
            Return Me.strMsNetVersion
        End Get
        Set(ByVal value As String)
            Me.strMsNetVersion = value
        End Set
    End Property

    Public Shared MsNetVersionValues() As String = New String() _
    {
        "1.1.4322",
        "2.0.50727",
        "3.0",
        "3.5",
        "4.0"
    }

    Public Property WindowsInstallDate() As String
        Get
            Return Me.strWindowsInstallDate
        End Get
        Set(ByVal value As String)
            Me.strWindowsInstallDate = value
        End Set
    End Property

    Public Property ComputerManufacturer() As String
        Get
            Return Me.strComputerManufacturer
        End Get
        Set(ByVal value As String)
            Me.strComputerManufacturer = value
        End Set
    End Property

    Public Property ComputerModel() As String
        Get
            Return Me.strComputerModel
        End Get
        Set(ByVal value As String)
            Me.strComputerModel = value
        End Set
    End Property

    Public Property SystemType() As String
        Get
            Return Me.strSystemType
        End Get
        Set(ByVal value As String)
            Me.strSystemType = value
        End Set
    End Property

    Public Property TotalPhysicalMemory() As String
        Get
            Return Me.strTotalPhysicalMemory
        End Get
        Set(ByVal value As String)
            Me.strTotalPhysicalMemory = value
        End Set
    End Property

    Public Property UUID() As String
        Get
            Return Me.strUUID
        End Get
        Set(ByVal value As String)
            Me.strUUID = value
        End Set
    End Property

    Public Property ProcessorLabel() As String
        Get
            Return Me.strProcessorLabel
        End Get
        Set(ByVal value As String)
            Me.strProcessorLabel = value
        End Set
    End Property

    Public Property ProcessorID() As String
        Get
            Return Me.strProcessorID
        End Get
        Set(ByVal value As String)
            Me.strProcessorID = value
        End Set
    End Property

    Public Property ProcessorUniqueID() As String
        Get
            Return Me.strProcessorUniqueID
        End Get
        Set(ByVal value As String)
            Me.strProcessorUniqueID = value
        End Set
    End Property

    Public Property DiskSerialNumber() As String
        Get
            Return Me.strDiskSerialNumber
        End Get
        Set(ByVal value As String)
            Me.strDiskSerialNumber = value
        End Set
    End Property

    Public Property RootVolumeSerialID() As String
        Get
            Return Me.strRootVolumeSerialID
        End Get
        Set(ByVal value As String)
            Me.strRootVolumeSerialID = value
        End Set
    End Property

    Public Property RootVolumeSize() As String
        Get
            Return Me.strRootVolumeSize
        End Get
        Set(ByVal value As String)
            Me.strRootVolumeSize = value
        End Set
    End Property

    Public Property BiosManufacturer() As String
        Get
            Return Me.strBiosManufacturer
        End Get
        Set(ByVal value As String)
            Me.strBiosManufacturer = value
        End Set
    End Property

    Public Property BiosSerial() As String
        Get
            Return Me.strBiosSerial
        End Get
        Set(ByVal value As String)
            Me.strBiosSerial = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing, not an empty array, when no list was ever stored. The setter copies the
    ''' incoming array into a new list, and the List constructor throws when it is given Nothing.
    ''' </summary>
    Public Property MacAddresses() As String()
        Get
            If listMacAddresses Is Nothing Then
                Return Nothing
            End If
            Return listMacAddresses.ToArray()
        End Get
        Set(ByVal value As String())
            Me.listMacAddresses = New List(Of String)(value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same copy-in and copy-out rule as MacAddresses. The array holds one entry per
    ''' distinct MAC address found during the network scan.
    ''' </summary>
    Public Property NetworkInterfaces() As NetworkInterface()
        Get
            If listNetworkInterfaces Is Nothing Then
                Return Nothing
            End If
            Return listNetworkInterfaces.ToArray()
        End Get
        Set(ByVal value As NetworkInterface())
            Me.listNetworkInterfaces = New List(Of NetworkInterface)(value)
        End Set
    End Property

    Public Property MsNetVersions() As String()
        Get
            If listMsNetVersions Is Nothing Then
                Return Nothing
            End If
            Return listMsNetVersions.ToArray()
        End Get
        Set(ByVal value As String())
            Me.listMsNetVersions = New List(Of String)(value)
        End Set
    End Property

    ''' <summary>
    ''' Compare calls EqualsStrict on this object without a Nothing check. An instance that was
    ''' never scanned or deserialized makes Compare fail and return Nothing.
    ''' </summary>
    Public Property DisplayInformation() As DisplayData
        Get
            Return Me.objDisplayInformation
        End Get
        Set(ByVal value As DisplayData)
            Me.objDisplayInformation = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the three Security Center searchers through AddSecurityProducts. The array is
    ''' empty, not Nothing, after a scan in which no products were found.
    ''' </summary>
    Public Property SecurityProducts() As SecurityProduct()
        Get
            If listSecurityProducts Is Nothing Then
                Return Nothing
            End If
            Return listSecurityProducts.ToArray()
        End Get
        Set(ByVal value As SecurityProduct())
            Me.listSecurityProducts = New List(Of SecurityProduct)(value)
        End Set
    End Property

    Public Property WindowsFirewallState() As WinFirewallProfile()
        Get
            If listWindowsFirewallState Is Nothing Then
                Return Nothing
            End If
            Return listWindowsFirewallState.ToArray()
        End Get
        Set(ByVal value As WinFirewallProfile())
            Me.listWindowsFirewallState = New List(Of WinFirewallProfile)(value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to rebuild instances in
    ''' fromXmlString. No WMI work happens here.
    ''' </summary>
    Public Sub New()
        ' nothing to do, don't initialize as we will fetch data only if requested
    End Sub

    ''' <summary>
    ''' Passing True runs the whole scan inside the constructor. Errors are only logged, so the
    ''' constructor returns normally even when much of the data is missing.
    ''' </summary>
    Public Sub New(ByVal scanSystem As Boolean)
        If scanSystem Then
            RetrieveData()
        End If
    End Sub

    ''' <summary>
    ''' Writes to the console with a "[ci" tag and the local time as year-month-day
    ''' hour:minute:second in front of the message.
    ''' </summary>
    Public Shared Sub LogMessage(ByVal message As String)
        System.Console.WriteLine(String.Format("[ci {0}] {1}", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), message))
    End Sub

    ''' <summary>
    ''' Builds a single multi-line log entry. The outer exception's message and stack lines get one
    ''' tab, and each inner exception gets one more tab than the one before. For example, the first
    ''' inner exception is indented with two tabs and the next with three.
    ''' </summary>
    Public Shared Sub LogException(ByVal state_message As String, ByVal ex As System.Exception)
        Dim logger As New System.Text.StringBuilder()
        logger.AppendLine(String.Format("'{0}' occurred while {1}.", ex.GetType().Name, state_message))
        logger.AppendLine(vbTab & ex.Message)
        For Each s As String In Split(ex.StackTrace, ControlChars.CrLf)
            logger.AppendLine(vbTab & s)
        Next
        Dim exCount As Integer = 1
        Do While (ex.InnerException IsNot Nothing)
            ex = ex.InnerException
            exCount += 1
            Dim exTabs As String = New String(ControlChars.Tab, exCount)

            logger.AppendLine(exTabs & ex.Message)
            For Each s As String In Split(ex.StackTrace, ControlChars.CrLf)
                logger.AppendLine(exTabs & s)
            Next
        Loop
        LogMessage(logger.ToString)
    End Sub

    ''' <summary>
    ''' Runs once per instance unless force is True. Any failure inside is caught and turned into
    ''' HasError = True rather than rethrown, so callers must check HasError instead of catching.
    ''' </summary>
    Public Sub Initilize(Optional ByVal force As Boolean = False)
        If initilized And (Not force) Then
            LogMessage("exiting initilize.")
            Exit Sub
        End If

        Try
            LogMessage("Initializing MOSes.")

            ' Both the root\cimv2 scope and the SecurityCenter2 scope use these options:
            ' packet-level authentication with impersonation of the caller.
            Dim options As New ConnectionOptions()
            options.Impersonation = ImpersonationLevel.Impersonate
            options.Authentication = AuthenticationLevel.Packet

            Dim query As ObjectQuery
            ' If Connect throws here, control jumps to the outer Catch. No searcher is created,
            ' initilized stays False, and HasError is set.
            Dim scope As ManagementScope = New ManagementScope("\\.\root\cimv2", options)
            scope.Connect()

            query = New ObjectQuery("SELECT * FROM Win32_OperatingSystem")
            ' On failure, the fallback searcher is built without the explicit scope, so it uses
            ' the library's default namespace and connection settings.
            Try
                mosOS = New ManagementObjectSearcher(scope, query)
            Catch ex As Exception
                LogException("scoping Win32_OperatingSystem", ex)
                ' maybe permissons were broken
                mosOS = New ManagementObjectSearcher(query)
            End Try

            query = New ObjectQuery("SELECT * FROM Win32_ComputerSystem")
            Try
                mosCS = New ManagementObjectSearcher(scope, query)
            Catch ex As Exception
                LogException("scoping Win32_ComputerSystem", ex)
                mosCS = New ManagementObjectSearcher(query)
            End Try

            query = New ObjectQuery("SELECT * FROM Win32_ComputerSystemProduct")
            Try
                mosCSP = New ManagementObjectSearcher(scope, query)
            Catch ex As Exception
                LogException("scoping Win32_ComputerSystemProduct", ex)
                mosCSP = New ManagementObjectSearcher(query)
            End Try

            query = New ObjectQuery("SELECT * FROM Win32_Processor")
            Try
                mosPS = New ManagementObjectSearcher(scope, query)
            Catch ex As Exception
                LogException("scoping Win32_Processor", ex)
                mosPS = New ManagementObjectSearcher(query)
            End Try

            query = New ObjectQuery("SELECT * FROM Win32_BIOS")
            Try
                mosBIOS = New ManagementObjectSearcher(scope, query)
            Catch ex As Exception
                LogException("scoping Win32_BIOS", ex)
                mosBIOS = New ManagementObjectSearcher(query)
            End Try

            ' Only IP-enabled adapters are returned, so disabled or unbound adapters never
            ' contribute MAC addresses.
            query = New ObjectQuery("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = TRUE")
            Try
                mosNet = New ManagementObjectSearcher(scope, query)
            Catch ex As Exception
                LogException("scoping Win32_NetworkAdapterConfiguration", ex)
                mosNet = New ManagementObjectSearcher(query)
            End Try

            query = New ObjectQuery("SELECT * FROM Win32_DisplayConfiguration")
            Try
                mosDisplay = New ManagementObjectSearcher(scope, query)
            Catch ex As Exception
                LogException("scoping Win32_DisplayConfiguration", ex)
                mosDisplay = New ManagementObjectSearcher(query)
            End Try

            query = New ObjectQuery("SELECT * FROM Win32_PhysicalMedia")
            Try
                mosMedia = New ManagementObjectSearcher(scope, query)
            Catch ex As Exception
                LogException("scoping Win32_PhysicalMedia", ex)
                mosMedia = New ManagementObjectSearcher(query)
            End Try

            ' The volume lookup is fixed to drive C:. Its failure is rethrown to the outer Catch,
            ' which skips the Security Center setup, leaves initilized False and sets HasError.
            Try
                moDisk = New ManagementObject("Win32_LogicalDisk.DeviceID=""C:""")
            Catch ex As Exception
                LogException("Retrieving Win32_LogicalDisk Instance for C:", ex)
                ' probably permission issues, propagate this error
                Throw ex
            End Try

            ' The If below tests only whether the scope object was created, not whether Connect
            ' succeeded. When Connect alone throws, the searchers are still built on this scope,
            ' and any error appears later when RetrieveData queries them.
            Dim scopeSC2 As ManagementScope = Nothing
            Try
                scopeSC2 = New ManagementScope("\\.\root\SecurityCenter2", options)
                scopeSC2.Connect()

            Catch ex As Exception
                LogException("Failed to Connect to root\SecurityCenter2. Cannot query Windows Security Center", ex)
            End Try

            If scopeSC2 IsNot Nothing Then

                query = New ObjectQuery("SELECT * FROM AntiVirusProduct")
                Try
                    mosAntiVirus = New ManagementObjectSearcher(scopeSC2, query)
                Catch ex As Exception
                    LogException("scoping AntiVirusProduct in SecurityCenter2", ex)
                    mosAntiVirus = New ManagementObjectSearcher(query)
                End Try

                query = New ObjectQuery("SELECT * FROM AntiSpywareProduct")
                Try
                    mosAntiSpyware = New ManagementObjectSearcher(scopeSC2, query)
                Catch ex As Exception
                    LogException("scoping AntiSpywareProduct in SecurityCenter2", ex)
                    mosAntiSpyware = New ManagementObjectSearcher(query)
                End Try

                query = New ObjectQuery("SELECT * FROM FirewallProduct")
                Try
                    mosFirewall = New ManagementObjectSearcher(scopeSC2, query)
                Catch ex As Exception
                    LogException("scoping FirewallProduct in SecurityCenter2", ex)
                    mosFirewall = New ManagementObjectSearcher(query)
                End Try

            End If

            ' Reached only when every step above finished without escaping to the outer Catch.
            ' After that, calls without force return at once.
            initilized = True
            LogMessage("System Initilized.")
        Catch ex As Exception
            LogException("Initializing MOSes", ex)
            ' set error flag
            Me.HasError = True
        End Try
    End Sub

    ''' <summary>
    ''' Fills the properties from the searchers Initilize prepared, section by section, and then
    ''' reads the registry and the assembly version. Fields belonging to a failed section keep
    ''' whatever value they had before the call.
    ''' </summary>
    Public Sub RetrieveData()
        Dim mo As ManagementBaseObject

        ' These characters are stripped from the computer manufacturer and used to test the BIOS
        ' serial. For example, "_Acme_" becomes "Acme", and " 0 |" reduces to "0".
        Dim trimChars() As Char = {" "c, "_"c, "|"c}

        LogMessage("Scanning System.")

        Try
            ' After an earlier failure, the flag is cleared and initialization is forced to retry
            ' from scratch. Otherwise Initilize returns at once if it already succeeded.
            If HasError Then
                HasError = False
                Initilize(True)
            Else
                Initilize()
            End If
        Catch ex As Exception
            LogException("Executing SystemData.Initialize()", ex)
            Exit Sub
        End Try

        ' get operating system data
        LogMessage("Grabbing OS Info.")
        Try
            ' Each loop assigns per row, so when a class returns several instances the last row's
            ' values win. This applies to processors, BIOS entries, physical media and display
            ' configurations as well.
            For Each mo In mosOS.Get()
                If mo.Item("csname") IsNot Nothing Then ComputerName = mo.Item("csname").ToString().Trim()
                If mo.Item("SerialNumber") IsNot Nothing Then WindowsSerialNumber = mo.Item("SerialNumber").ToString().Trim()
                If mo.Item("Version") IsNot Nothing Then WindowsVersion = mo.Item("Version").ToString().Trim()
                If mo.Item("Caption") IsNot Nothing Then WindowsCaption = mo.Item("Caption").ToString().Trim()
                If mo.Item("ServicePackMajorVersion") IsNot Nothing Then ServicePackMajor = mo.Item("ServicePackMajorVersion").ToString().Trim()
                If mo.Item("ServicePackMinorVersion") IsNot Nothing Then ServicePackMinor = mo.Item("ServicePackMinorVersion").ToString().Trim()
                If mo.Item("InstallDate") IsNot Nothing Then WindowsInstallDate = mo.Item("InstallDate").ToString().Trim()
            Next
        Catch ex As Exception
            LogException("Grabbing OS info", ex)
        End Try

        ' get computer system data
        LogMessage("Grabbing CS Info.")
        Try
            For Each mo In mosCS.Get()
                ' The manufacturer is assigned only when something remains after trimming spaces,
                ' underscores and pipes, and the stored value has those characters trimmed as
                ' well.
                If (mo.Item("manufacturer")) IsNot Nothing AndAlso Not String.IsNullOrEmpty(mo.Item("manufacturer").ToString.Trim(trimChars)) Then ComputerManufacturer = mo.Item("manufacturer").ToString().Trim(trimChars)
                If mo.Item("model") IsNot Nothing Then ComputerModel = mo.Item("model").ToString().Trim()
                If mo.Item("systemtype") IsNot Nothing Then SystemType = mo.Item("systemtype").ToString().Trim()
                If mo.Item("totalphysicalmemory") IsNot Nothing Then TotalPhysicalMemory = mo.Item("totalphysicalmemory").ToString().Trim()
            Next
        Catch ex As Exception
            LogException("Grabbing CS Info", ex)
        End Try

        ' get computer system product data
        LogMessage("Grabbing CSP Info.")
        Try
            For Each mo In mosCSP.Get()
                If mo.Item("UUID") IsNot Nothing Then UUID = mo.Item("UUID").ToString().Trim()
            Next
        Catch ex As Exception
            LogException("Grabbing CSP Info", ex)
        End Try

        ' get processor data
        LogMessage("Grabbing PS Info.")
        Try
            For Each mo In mosPS.Get()
                If mo.Item("name") IsNot Nothing Then ProcessorLabel = mo.Item("name").ToString().Trim()
                If mo.Item("ProcessorID") IsNot Nothing Then ProcessorID = mo.Item("ProcessorID").ToString().Trim()
                If mo.Item("UniqueID") IsNot Nothing Then ProcessorUniqueID = mo.Item("UniqueID").ToString().Trim()
            Next
        Catch ex As Exception
            LogException("Grabbing PS Info", ex)
        End Try

        ' get BIOS data
        LogMessage("Grabbing BIOS Info.")
        Try
            For Each mo In mosBIOS.Get()
                ' this manufacturer is different from the computer manufactuer.
                If mo.Item("Manufacturer") IsNot Nothing Then BiosManufacturer = mo.Item("Manufacturer").ToString().Trim()
                ' The serial is skipped when it trims to "0" or equals the placeholder text. Only
                ' whitespace is trimmed from the value that is stored.
                If (mo.Item("SerialNumber") IsNot Nothing) AndAlso (mo.Item("SerialNumber").ToString.Trim(trimChars) <> "0") AndAlso Not mo.Item("SerialNumber").ToString().Trim().Equals("To Be Filled By O.E.M.") Then BiosSerial = mo.Item("SerialNumber").ToString().Trim()
            Next
        Catch ex As Exception
            LogException("Grabbing BIOS Info", ex)
        End Try

        ' get network data
        Dim localMacAddresses As New List(Of String)
        ' The Hashtables are keyed by MAC address to remove duplicates. checkedMacAddresses
        ' receives only adapters whose caption and description pass the keyword filter, while
        ' checkedNetworkInterfaces receives every adapter whose MAC had not yet been recorded.
        Dim checkedMacAddresses As New Hashtable
        Dim localNetworkInterfaces As New List(Of NetworkInterface)
        Dim checkedNetworkInterfaces As New Hashtable

        LogMessage("Grabbing NET Info.")
        Try
            For Each mo In mosNet.Get()
                Try
                    ' get the first mac address and ip scope for non-wan only devices
                    Dim mac As String = mo.Item("MacAddress").ToString().Trim()
                    If (Not checkedMacAddresses.Contains(mac)) Then
                        ' add the mac address to ignore list and then process the record 
                        If (Not mo.Item("Caption").ToString.ToUpper.Contains("WAN")) And
                           (Not mo.Item("Caption").ToString.ToUpper.Contains("PPP")) And
                           (Not mo.Item("Caption").ToString.ToUpper.Contains("GSM")) And
                           (Not mo.Item("Caption").ToString.ToUpper.Contains("CDMA")) And
                           (Not mo.Item("Caption").ToString.ToUpper.Contains("EVDO")) And
                           (Not mo.Item("Caption").ToString.ToUpper.Contains("TV/VIDEO")) And
                           (Not mo.Item("Description").ToString.ToUpper.Contains("WAN")) And
                           (Not mo.Item("Description").ToString.ToUpper.Contains("PPP")) And
                           (Not mo.Item("Description").ToString.ToUpper.Contains("GSM")) And
                           (Not mo.Item("Description").ToString.ToUpper.Contains("CDMA")) And
                           (Not mo.Item("Description").ToString.ToUpper.Contains("EVDO")) And
                           (Not mo.Item("Description").ToString.ToUpper.Contains("TV/VIDEO")) Then
                            ' A MAC rejected by the filter is not recorded here. A later row with
                            ' the same MAC therefore passes the Contains test again, and the
                            ' duplicate key in checkedNetworkInterfaces.Add throws, which the
                            ' inner Catch logs.
                            checkedMacAddresses.Add(mac, mac)
                        End If
                        Dim ni As New NetworkInterface
                        ni.MacAddress = mac
                        ni.IpAddress = String.Join(";", CType(mo.Item("IPAddress"), String()))
                        ni.IpSubnet = String.Join(";", CType(mo.Item("IPSubnet"), String()))
                        ni.Caption = mo.Item("Caption").ToString.Trim
                        ni.Description = mo.Item("Description").ToString.Trim
                        checkedNetworkInterfaces.Add(ni.MacAddress, ni)
                    End If
                Catch ex As Exception
                    LogException("Reading network interface information", ex)
                End Try
            Next
        Catch ex As Exception
            LogException("Grabbing NET Info", ex)
        End Try

        ' Hashtable enumeration order is not insertion order, so the order of MacAddresses and
        ' NetworkInterfaces has no link to the WMI row order.
        Try
            ' now normalize the list
            For Each de As DictionaryEntry In checkedMacAddresses
                localMacAddresses.Add(CType(de.Value, String))
            Next
            MacAddresses = localMacAddresses.ToArray()

            For Each de As DictionaryEntry In checkedNetworkInterfaces
                localNetworkInterfaces.Add(CType(de.Value, NetworkInterface))
            Next
            NetworkInterfaces = localNetworkInterfaces.ToArray()
        Catch ex As Exception
            LogException("Building NET list", ex)
        End Try

        ' get display information
        LogMessage("Grabbing Display Info.")
        ' A fresh DisplayData is created before querying. A failed query therefore still leaves a
        ' non-Nothing object that Compare can call EqualsStrict on.
        Try
            DisplayInformation = New DisplayData
            For Each mo In mosDisplay.Get()
                If mo.Item("DeviceName") IsNot Nothing Then DisplayInformation.DisplayName = mo.Item("DeviceName").ToString().Trim()
                If mo.Item("PelsHeight") IsNot Nothing Then DisplayInformation.DisplayHeight = mo.Item("PelsHeight").ToString().Trim()
                If mo.Item("PelsWidth") IsNot Nothing Then DisplayInformation.DisplayWidth = mo.Item("PelsWidth").ToString().Trim()
                If mo.Item("DisplayFrequency") IsNot Nothing Then DisplayInformation.DisplayRefreshRate = mo.Item("DisplayFrequency").ToString().Trim()
            Next
        Catch ex As Exception
            LogException("Grabbing Display Info", ex)
        End Try

        LogMessage("Grabbing IE Info.")
        Try
            ' The version is read from the machine-wide hive, while the proxy setting is read from
            ' the current user's hive, so the proxy reflects the account that runs the scan.
            Using reg_msie As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer")
                If reg_msie IsNot Nothing Then
                    MsieVersion = CStr(reg_msie.GetValue("Version"))
                End If
            End Using
            Using reg_ieps As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings")
                If reg_ieps IsNot Nothing Then
                    ' The proxy server is recorded only when ProxyEnable is exactly 1. A missing
                    ' value defaults to 0, and in that case MsieProxy keeps its previous value.
                    Dim proxyEnabled As Integer = CInt(reg_ieps.GetValue("ProxyEnable", 0))
                    If proxyEnabled = 1 Then
                        MsieProxy = CStr(reg_ieps.GetValue("ProxyServer", String.Empty))
                    End If
                End If
            End Using
        Catch ex As Exception
            LogException("Grabbing IE Info", ex)
        End Try


        ' get physical media information
        LogMessage("Grabbing Media Info.")
        Try
            For Each mo In mosMedia.Get()
                ' When there are several physical drives, the serial of the last one returned is
                ' kept.
                If mo.Item("SerialNumber") IsNot Nothing Then DiskSerialNumber = mo.Item("SerialNumber").ToString().Trim()
            Next
        Catch ex As Exception
            LogException("Grabbing Media Info", ex)
        End Try

        ' get volume information
        LogMessage("Grabbing Volume Info.")
        Try
            ' Only the volume serial is stored. RootVolumeSize is never assigned by this method,
            ' so it stays as set through its property or XML.
            If moDisk.Properties("VolumeSerialNumber") IsNot Nothing Then RootVolumeSerialID = moDisk.Properties("VolumeSerialNumber").Value.ToString().Trim()
            ' too large for available CLS datatypes, not stored
            Dim intSize = moDisk.Properties("Size")
        Catch ex As Exception
            LogException("Grabbing Volume Info", ex)
        End Try

        LogMessage("Grabbing .NET Info.")
        Try
            ' An exception here leaves MsNetVersions unchanged and is only logged.
            MsNetVersions = DotNetVersion.GetVersionFromRegistry.ToArray
        Catch ex As Exception
            LogException("Grabbing .NET Info", ex)
        End Try

        LogMessage("Grabbing SecurityCenter Products.")
        ' This local list shadows the field of the same name. The three calls below fill the local
        ' list, and the SecurityProducts setter then copies it into the field.
        Dim listSecurityProducts As New List(Of SecurityProduct)

        LogMessage("Grabbing AntiVirus Info.")
        Try
            ' Products from all three namespaces go into one list, each tagged with its namespace
            ' value. A Nothing searcher adds nothing and raises no error.
            Call AddSecurityProducts(Me.mosAntiVirus, listSecurityProducts, SecurityProduct.SECURITY_PRODUCT_NAMESPACE.ANTIVIRUS)
        Catch ex As Exception
            LogException("Grabbing AntiVirus Info", ex)
        End Try

        LogMessage("Grabbing AntiSpyware Info.")
        Try
            Call AddSecurityProducts(Me.mosAntiSpyware, listSecurityProducts, SecurityProduct.SECURITY_PRODUCT_NAMESPACE.ANTISPYWARE)
        Catch ex As Exception
            LogException("Grabbing AntiVirus Info", ex)
        End Try

        LogMessage("Grabbing Firewall Info.")
        Try
            Call AddSecurityProducts(Me.mosFirewall, listSecurityProducts, SecurityProduct.SECURITY_PRODUCT_NAMESPACE.FIREWALL)
        Catch ex As Exception
            LogException("Grabbing Firewall Info", ex)
        End Try

        Me.SecurityProducts = listSecurityProducts.ToArray

        LogMessage("Grabbing WindowsFirewall Status")
        Try
            ' Only the DomainProfile and StandardProfile subkeys are read. A profile whose subkey
            ' is missing is left out, and if the policy key itself is absent, the stored firewall
            ' state is not replaced.
            Using reg_fw As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\ControlSet001\Services\SharedAccess\Parameters\FirewallPolicy")
                Dim profileNames() As String = {"DomainProfile", "StandardProfile"}
                If reg_fw IsNot Nothing Then
                    Dim lstWinFirewallProfiles As New List(Of WinFirewallProfile)
                    For Each name As String In profileNames
                        Try
                            Using reg_fwProfile As RegistryKey = reg_fw.OpenSubKey(name)
                                If reg_fwProfile IsNot Nothing Then
                                    ' The raw EnableFirewall value is stored, with 0 used when the
                                    ' value is absent.
                                    Dim enabled As Integer = CInt(reg_fwProfile.GetValue("EnableFirewall", 0))
                                    Dim profile As New WinFirewallProfile
                                    profile.ProfileName = name
                                    profile.Enabled = enabled
                                    lstWinFirewallProfiles.Add(profile)
                                End If
                            End Using
                        Catch ex As Exception
                            LogException(String.Format("Grabbing WindowsFirewall Status for {0}.", name), ex)
                        End Try
                    Next
                    Me.listWindowsFirewallState = lstWinFirewallProfiles
                End If
            End Using
        Catch ex As Exception
            LogException("Grabbing WindowsFirewall Status", ex)
        End Try

        LogMessage("Grabbing Assembly Info.")
        Try
            ' Records the version of the assembly that contains this class, whichever program
            ' hosts it.
            Me.ComputerIdentificationVersion = SystemData.GetAssemblyVersion()
        Catch ex As Exception
            LogException("Grabbing Assembly Info", ex)
        End Try

        LogMessage("Scan Complete.")
    End Sub

    ''' <summary>
    ''' Scores this instance against other, and only this instance's fields decide which checks run.
    ''' For example, if this ProcessorID is "ABC" and the other's is empty, the result is marked
    ''' Invalid, but the reverse call skips that check entirely. Any exception outside the
    ''' volume-size block makes the function return Nothing.
    ''' </summary>
    Public Function Compare(ByRef other As SystemData) As SystemData.ValidatorResult
        Dim compareResult As New ValidatorResult()

        'strong identifiers
        Try

            ' strong match for system with permissions issues only
            If (ProcessorID <> String.Empty And ProcessorID <> "0") Then
                ' Each present strong field gives either a strong match or an invalidation, so a
                ' single differing serial blocks EqualsSystem however many other fields match.
                If (ProcessorID = other.ProcessorID) Then
                    compareResult.IncStrong("ProcessorID")
                Else
                    compareResult.Invalidate("ProcessorID")
                End If
            End If

            ' strong match for system with permissions issues only
            If (ProcessorUniqueID <> String.Empty And ProcessorUniqueID <> "0") Then
                If (ProcessorUniqueID = other.ProcessorUniqueID) Then
                    compareResult.IncStrong("ProcessorUniqueID")
                Else
                    compareResult.Invalidate("ProcessorUniqueID")
                End If
            End If

            ' strong match for system with permissions issues only
            If (WindowsSerialNumber <> String.Empty) Then
                If (WindowsSerialNumber = other.WindowsSerialNumber) Then
                    compareResult.IncStrong("WindowsSerialNumber")
                Else
                    compareResult.Invalidate("WindowsSerialNumber")
                End If
            End If

            ' note, we cannot compare if the read of the physical media failed due to permission errors
            If (DiskSerialNumber <> String.Empty And DiskSerialNumber <> "u") Then
                ' Unlike the other strong fields, a differing disk serial never invalidates. An
                ' empty or "u" value on the other side is only logged, and any other mismatch is
                ' ignored without a log line.
                If DiskSerialNumber = other.DiskSerialNumber Then
                    compareResult.IncStrong("DiskSerialNumber")
                ElseIf (String.IsNullOrEmpty(other.DiskSerialNumber) OrElse other.DiskSerialNumber.Equals("u")) Then
                    ' hmm, this probably means that this system does not have permissions even though they are logged in as admin on some systems?
                    LogMessage(String.Format("DiskSerialNumber = {0}, probably a permission issue for Win32_PhysicalMedia", other.DiskSerialNumber))
                End If
            End If

            ' strong match for system with permissions issues only
            If (RootVolumeSerialID <> String.Empty) Then
                If (RootVolumeSerialID = other.RootVolumeSerialID) Then
                    compareResult.IncStrong("RootVolumeSerialID")
                Else
                    compareResult.Invalidate("RootVolumeSerialID")
                End If
            End If

            ' strong match for system with hardware only
            If (BiosSerial <> String.Empty And BiosSerial <> "0") Then
                If (BiosSerial = other.BiosSerial) Then
                    compareResult.IncStrong("BiosSerial")
                Else
                    compareResult.Invalidate("BiosSerial")
                End If
            End If

            ' At most one strong match comes from MAC addresses, however many are shared, and
            ' missing MACs never invalidate. If either instance has no MAC array, the loop throws
            ' and Compare returns Nothing.
            For Each mac As String In MacAddresses
                ' Arrays implement ICollection(Of String), so the cast gives Contains. The
                ' non-short-circuit And also evaluates Contains for empty entries.
                If (mac <> String.Empty) And CType(other.MacAddresses, ICollection(Of String)).Contains(mac) Then
                    compareResult.IncStrong(String.Format("MacAddress {0}", mac))
                    Exit For
                End If
            Next


            ' weak identifiers
            ' test the UUID (usually empty)
            If (UUID <> String.Empty) Then
                ' The weak checks only add to Weak and never invalidate, so they change nothing
                ' that EqualsSystem decides.
                If (UUID = other.UUID) Then
                    compareResult.IncWeak("UUID")
                End If
            End If

            ' test total memory
            If (TotalPhysicalMemory <> String.Empty And TotalPhysicalMemory <> "0") Then
                If (TotalPhysicalMemory = other.TotalPhysicalMemory) Then
                    compareResult.IncWeak("TotalPhysicalMemory")
                End If
            End If

            ' test the system type (x86, x64)
            If (SystemType <> String.Empty) Then
                If (SystemType = other.SystemType) Then
                    compareResult.IncWeak("SystemType")
                End If
            End If

            ' test the processor label
            If (ProcessorLabel <> String.Empty) Then
                If (ProcessorLabel = other.ProcessorLabel) Then
                    compareResult.IncWeak("ProcessorLabel")
                End If
            End If

            ' test the display
            If (DisplayInformation.EqualsStrict(other.DisplayInformation)) Then
                ' Reached when EqualsStrict reports a match. A Nothing DisplayInformation on this
                ' side throws before this point and sends Compare to its outer Catch.
                compareResult.IncWeak("DisplayInformation")
            End If

            ' test the computer name
            If (ComputerName <> String.Empty) Then
                If (ComputerName = other.ComputerName) Then
                    compareResult.IncWeak("ComputerName")
                End If
            End If

            ' test the computer model
            If (ComputerModel <> String.Empty) Then
                If (ComputerModel = other.ComputerModel) Then
                    compareResult.IncWeak("ComputerModel")
                End If
            End If

            ' test the computer manufacturer
            If (ComputerManufacturer <> String.Empty) Then
                If (ComputerManufacturer = other.ComputerManufacturer) Then
                    compareResult.IncWeak("ComputerManufacturer")
                End If
            End If

            ' test the bios manufacturer
            If (BiosManufacturer <> String.Empty) Then
                If (BiosManufacturer = other.BiosManufacturer) Then
                    compareResult.IncWeak("BiosManufacturer")
                End If
            End If

            ' test the root volume size
            Try
                ' Both sizes must parse as Integer, so Nothing, empty or values beyond Integer
                ' range throw. The inner Catch logs the error without affecting the other scores.
                ' A size of 0 never counts as a match.
                Dim thisVolumeSize As Integer = Integer.Parse(RootVolumeSize)
                Dim otherVolumeSize As Integer = Integer.Parse(other.RootVolumeSize)

                If (thisVolumeSize <> 0) And thisVolumeSize = otherVolumeSize Then
                    compareResult.IncWeak("RootVolumeSize")
                End If
            Catch ex As Exception
                LogException("Comparing root volume size", ex)
            End Try
        Catch ex As Exception
            LogException("Comparing systems", ex)
            ' A Nothing result makes the vr.Strong access in EqualsSystem throw, and that
            ' function's Catch turns the error into False.
            Return Nothing
        End Try

        Return compareResult
    End Function

    ''' <summary>
    ''' True only when at least StrongMatches strong identifiers matched and none differed. With the
    ''' threshold at 3, Strong 3 and Invalid False give True, while Strong 5 with one differing
    ''' processor ID gives False.
    ''' </summary>
    Public Function EqualsSystem(ByVal other As SystemData) As Boolean
        Try
            Dim vr As ValidatorResult = Me.Compare(other)

            If ((vr.Strong >= SystemData.StrongMatches) And (Not vr.Invalid)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' if no idetification profile has an error, then return false rather than proceed.
            LogException("Validating  strong identifiers", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts the strong identifiers present on this instance alone, logs them, and tests the count
    ''' against StrongMatches. For example, a ProcessorID, a WindowsSerialNumber and one MAC give 3,
    ''' which meets the default threshold. DiskSerialNumber is not counted here.
    ''' </summary>
    Public Function IsStrong() As Boolean
        Dim count As Integer
        Try
            count = 0
            Dim listIdents As New Dictionary(Of String, String)

            ' for simplicity, lets check the raw values
            ' strong match for system with permissions issues only
            If (ProcessorID <> String.Empty And ProcessorID <> "0") Then
                count += 1
                listIdents.Add("ProcessorID", ProcessorID)
            End If

            ' strong match for system with permissions issues only
            If (ProcessorUniqueID <> String.Empty And ProcessorUniqueID <> "0") Then
                count += 1
                listIdents.Add("ProcessorUniqueID", ProcessorUniqueID)
            End If

            ' strong match for system with permissions issues only
            If (WindowsSerialNumber <> String.Empty) Then
                count += 1
                listIdents.Add("WindowsSerialNumber", WindowsSerialNumber)
            End If

            If (RootVolumeSerialID <> String.Empty) Then
                count += 1
                listIdents.Add("RootVolumeSerialID", RootVolumeSerialID)
            End If

            If (BiosSerial <> String.Empty And BiosSerial <> "0") Then
                count += 1
                listIdents.Add("BiosSerial", BiosSerial)
            End If

            ' Only the first non-empty MAC is counted. Exit For also keeps the "MacAddresses"
            ' dictionary key unique, so Add cannot throw for that key.
            For Each mac As String In MacAddresses
                If (mac <> String.Empty) Then
                    count += 1
                    listIdents.Add("MacAddresses", mac)
                    Exit For
                End If
            Next

            Dim sb As New Text.StringBuilder
            sb.AppendLine("Strong Identifiers:")
            ' The log shows one tab-indented line per identifier, in the order the checks above
            ' added them.
            For Each de As KeyValuePair(Of String, String) In listIdents
                sb.AppendLine(String.Format("{0}{1}: {2}", vbTab, de.Key, de.Value))
            Next
            LogMessage(sb.ToString)

            Return (count >= SystemData.StrongMatches)
        Catch ex As Exception
            LogException("Determining system profile strength", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists every public property through reflection, including StrictXml and HasError. Array
    ''' properties print only their type name, such as System.String[], not their contents.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As New Text.StringBuilder

        Try
            Dim props As PropertyInfo() = Me.GetType.GetProperties()
            Dim pVal As Object
            For Each p As PropertyInfo In props
                pVal = p.GetValue(Me, Nothing)
                If (pVal Is Nothing) Then
                    sb.AppendLine(p.Name & " (unknown)" & ": " & "null")
                Else
                    sb.AppendLine(p.Name & " (" & pVal.GetType.Name.ToString & "): " & pVal.ToString)
                End If

            Next
        Catch ex As Exception
            LogException("Building toString", ex)
            Return String.Empty
        End Try
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns an empty string when StrictXml is set and an error was recorded, or when
    ''' serialization throws. Otherwise it serializes the instance after cleaning it.
    ''' </summary>
    Public Function toXmlString() As String
        Try
            If Me.StrictXml And Me.HasError Then
                LogMessage("Strict toXmlString and an error occurred, returning empty string.")
                Return String.Empty
            End If

            ' use serialization to build xml string
            Dim props As PropertyInfo()
            Dim pType As Type
            Dim xmlSerializer As XmlSerializer
            Dim xmlWriter As StringWriter
            Dim sOutput As String
            pType = Me.GetType

            ' The serializer is built for the runtime type, so an instance of a derived class
            ' serializes with that class's own element name and members.
            xmlSerializer = New XmlSerializer(pType)
            props = pType.GetProperties()
            Dim o As Object
            Dim sOriginal As String
            For Each p As PropertyInfo In props
                ' remove control characters that cause .Net En/Decoding exceptions
                o = p.GetValue(Me, Nothing)
                ' Only properties whose current value is a String are cleaned. Strings inside
                ' arrays or nested objects such as NetworkInterface and DisplayData are serialized
                ' as they are.
                If o IsNot Nothing AndAlso o.GetType Is GetType(String) Then
                    sOriginal = CType(o, String)
                    ' The cleaned value is written back through the property setter, so the
                    ' instance itself stays changed after this call, not only the XML it produces.
                    p.SetValue(Me, CleanString(sOriginal), Nothing)
                End If
            Next

            xmlWriter = New StringWriter
            Using xmlWriter
                ' StringWriter reports UTF-16, so the serializer's declaration names that
                ' encoding, and the Replace below swaps the whole declaration for a plain version
                ' 1.0 one.
                xmlSerializer.Serialize(xmlWriter, Me)
                sOutput = xmlWriter.ToString
            End Using

            ' cleanup the xml header
            Return System.Text.RegularExpressions.Regex.Replace(sOutput, "<\?xml.*\?>", "<?xml version=""1.0""?>")
        Catch ex As Exception
            LogException("building xml serialized string", ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' For each code in the three ranges, removes the raw character and its hexadecimal character
    ''' reference in lower-case and upper-case form. For example, 31 removes Chr(31), "&amp;#x1f;"
    ''' and "&amp;#x1F;". Zero-padded forms such as "&amp;#x01;" are not matched. Tab, line feed and
    ''' carriage return are kept. A Nothing argument throws at the first Replace.
    ''' </summary>
    Protected Shared Function CleanString(ByVal s As String) As String
        ' remove unwanted whitespace data not normally displayed (i.e. 0x00 control characters, etc) see ASCII control characters
        ' 0x00 - 0x08
        ' 0x0B - 0x0C
        ' 0x0E - 0x1F

        Dim result As String = s
        For c As Integer = &H0 To &H8
            result = result.Replace(Chr(c), "").Replace(String.Format("&#x{0};", c.ToString("x")), "").Replace(String.Format("&#x{0};", c.ToString("X")), "")
        Next
        For c As Integer = &HB To &HC
            result = result.Replace(Chr(c), "").Replace(String.Format("&#x{0};", c.ToString("x")), "").Replace(String.Format("&#x{0};", c.ToString("X")), "")
        Next
        For c As Integer = &HE To &H1F
            result = result.Replace(Chr(c), "").Replace(String.Format("&#x{0};", c.ToString("x")), "").Replace(String.Format("&#x{0};", c.ToString("X")), "")
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns Nothing on any failure, including Nothing or malformed input, after logging it. DTD
    ''' processing is prohibited and external resolution is turned off for the reader.
    ''' </summary>
    Public Shared Function fromXmlString(ByVal serialized As String) As SystemData
        Try
            Dim xmlSerializer As New XmlSerializer(GetType(SystemData))
            Using xReader As New XmlTextReader(New StringReader(serialized))
                xReader.DtdProcessing = DtdProcessing.Prohibit
                xReader.XmlResolver = Nothing
                Return CType(xmlSerializer.Deserialize(xReader), SystemData)
            End Using
        Catch ex As Exception
            LogException("deserializing a SystemData instance", ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' GetExecutingAssembly gives the assembly that contains this class, not the calling
    ''' application.
    ''' </summary>
    Public Shared Function GetAssemblyVersion() As String
        Return Assembly.GetExecutingAssembly().GetName().Version.ToString()
    End Function

    ''' <summary>
    ''' Appends one SecurityProduct per returned instance that has an instanceGuid, tagged with ns.
    ''' A Nothing searcher adds nothing, while errors from the query itself propagate to the
    ''' caller's Try.
    ''' </summary>
    Public Shared Sub AddSecurityProducts(ByRef mos As ManagementObjectSearcher,
                                          ByRef lst As ICollection(Of SecurityProduct),
                                          ns As SecurityProduct.SECURITY_PRODUCT_NAMESPACE)
        ' get security product information
        If (mos IsNot Nothing) Then
            For Each mo As ManagementBaseObject In mos.Get()
                If (mo.Item("instanceGuid") IsNot Nothing) Then
                    ' displayName and productState are passed through CStr as they are. The
                    ' meaning of productState is left to SecurityProduct.
                    Dim displayName As String = CStr(mo.Item("displayName"))
                    Dim productState As String = CStr(mo.Item("productState"))

                    Dim sp As New SecurityProduct(ns, displayName, productState)
                    lst.Add(sp)
                End If
            Next
        End If
    End Sub

End Class
