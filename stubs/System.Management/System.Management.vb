' Stand-in for System.Management (Windows Management Instrumentation), which Mono leaves
' unimplemented. It holds only the members that 001's SystemData calls, and answers the classes
' SystemData queries from this machine: /proc, /sys, /etc, the network interfaces and the root file
' system (standing for drive C:). What this machine does not have is absent, as WMI leaves it.
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace System.Management

    Public Enum ImpersonationLevel
        Impersonate = 3
    End Enum

    Public Enum AuthenticationLevel
        Packet = 4
    End Enum

    Public Class ConnectionOptions
        Public Property Impersonation As ImpersonationLevel
        Public Property Authentication As AuthenticationLevel
    End Class

    Public Class ObjectQuery
        Public Sub New(ByVal query As String)
            QueryString = query
        End Sub

        Public Property QueryString As String
    End Class

    Public Class ManagementScope
        Private ReadOnly scopePath As String

        Public Sub New(ByVal path As String, ByVal options As ConnectionOptions)
            scopePath = path
        End Sub

        ''' <summary>
        ''' Only this machine's root\cimv2 and root\SecurityCenter2 namespaces can be connected.
        ''' </summary>
        Public Sub Connect()
            If Not Regex.IsMatch(scopePath, "^\\\\\.\\root\\(cimv2|SecurityCenter2)$", RegexOptions.IgnoreCase) Then
                Throw New ArgumentException("Invalid namespace: " & scopePath)
            End If
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly query As ObjectQuery

        Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
            Me.query = query
        End Sub

        Public Sub New(ByVal query As ObjectQuery)
            Me.query = query
        End Sub

        ''' <summary>
        ''' Runs "SELECT * FROM class [WHERE property = value]" against this machine.
        ''' </summary>
        Public Function [Get]() As ManagementObjectCollection
            Dim m As Match = Regex.Match(query.QueryString, "^\s*SELECT\s+\*\s+FROM\s+(\w+)(?:\s+WHERE\s+(\w+)\s*=\s*(\S+))?\s*$", RegexOptions.IgnoreCase)
            If Not m.Success Then
                Throw New ArgumentException("Invalid query: " & query.QueryString)
            End If
            Dim result As New ManagementObjectCollection
            For Each instance As ManagementObject In LocalMachine.Instances(m.Groups(1).Value)
                If Not m.Groups(2).Success OrElse String.Equals(Convert.ToString(instance(m.Groups(2).Value)), m.Groups(3).Value.Trim("'"c, """"c), StringComparison.OrdinalIgnoreCase) Then
                    result.Add(instance)
                End If
            Next
            Return result
        End Function
    End Class

    Public Class ManagementObjectCollection
        Inherits ObjectModel.Collection(Of ManagementBaseObject)
    End Class

    Public Class ManagementBaseObject
        Friend ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Nothing for a property this machine has no value for.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                Values.TryGetValue(propertyName, value)
                Return value
            End Get
        End Property

        Public ReadOnly Property Properties As PropertyDataCollection
            Get
                Return New PropertyDataCollection(Me)
            End Get
        End Property
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Binds to one instance of root\cimv2 by its key, e.g. Win32_LogicalDisk.DeviceID="C:".
        ''' </summary>
        Public Sub New(ByVal path As String)
            Dim m As Match = Regex.Match(path, "^(\w+)\.(\w+)=""([^""]*)""$")
            If m.Success Then
                For Each instance As ManagementObject In LocalMachine.Instances(m.Groups(1).Value)
                    If String.Equals(Convert.ToString(instance(m.Groups(2).Value)), m.Groups(3).Value, StringComparison.OrdinalIgnoreCase) Then
                        For Each kv As KeyValuePair(Of String, Object) In instance.Values
                            Values(kv.Key) = kv.Value
                        Next
                        Return
                    End If
                Next
            End If
            Throw New ArgumentException("Not found: " & path)
        End Sub
    End Class

    Public Class PropertyDataCollection
        Private ReadOnly owner As ManagementBaseObject

        Friend Sub New(ByVal owner As ManagementBaseObject)
            Me.owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
            Get
                Return New PropertyData(owner(propertyName))
            End Get
        End Property
    End Class

    Public Class PropertyData
        Friend Sub New(ByVal value As Object)
            Me.Value = value
        End Sub

        Public ReadOnly Property Value As Object
    End Class

    ''' <summary>
    ''' The instances of each class, read from this machine at the time of the query.
    ''' </summary>
    Friend Module LocalMachine
        <DllImport("libc", SetLastError:=True)>
        Private Function statfs(ByVal path As String, <[In], Out> ByVal buf As Byte()) As Integer
        End Function

        ' CPUID leaf 1 EDX feature bits in order, as /proc/cpuinfo names them ("" for reserved bits).
        Private ReadOnly EdxFlags() As String = {"fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep",
            "mtrr", "pge", "mca", "cmov", "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss",
            "ht", "tm", "ia64", "pbe"}

        Friend Function Instances(ByVal className As String) As List(Of ManagementObject)
            Dim result As New List(Of ManagementObject)
            Select Case className.ToLowerInvariant()
                Case "win32_operatingsystem"
                    Dim osRelease As Dictionary(Of String, String) = ReadPairs("/etc/os-release", "="c)
                    result.Add(NewInstance("csname", Environment.MachineName,
                                           "SerialNumber", ReadText("/etc/machine-id"),
                                           "Version", ReadText("/proc/sys/kernel/osrelease"),
                                           "Caption", Lookup(osRelease, "PRETTY_NAME"),
                                           "InstallDate", If(File.Exists("/etc/machine-id"), File.GetLastWriteTimeUtc("/etc/machine-id").ToString("yyyyMMddHHmmss.000000+000"), Nothing)))
                Case "win32_computersystem"
                    Dim memTotal As String = Lookup(ReadPairs("/proc/meminfo", ":"c), "MemTotal")
                    result.Add(NewInstance("manufacturer", ReadText("/sys/class/dmi/id/sys_vendor"),
                                           "model", ReadText("/sys/class/dmi/id/product_name"),
                                           "systemtype", If(Environment.Is64BitOperatingSystem, "x64-based PC", "X86-based PC"),
                                           "totalphysicalmemory", If(memTotal Is Nothing, Nothing, (CULng(memTotal.Split(" "c)(0)) * 1024UL).ToString())))
                Case "win32_computersystemproduct"
                    result.Add(NewInstance("UUID", ReadText("/sys/class/dmi/id/product_uuid")))
                Case "win32_processor"
                    Dim cpu As Dictionary(Of String, String) = ReadPairs("/proc/cpuinfo", ":"c)
                    result.Add(NewInstance("name", Lookup(cpu, "model name"), "ProcessorID", ProcessorId(cpu)))
                Case "win32_bios"
                    result.Add(NewInstance("Manufacturer", ReadText("/sys/class/dmi/id/bios_vendor"),
                                           "SerialNumber", ReadText("/sys/class/dmi/id/product_serial")))
                Case "win32_networkadapterconfiguration"
                    For Each adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                        If adapter.NetworkInterfaceType = NetworkInterfaceType.Loopback Then Continue For
                        Dim mac As String = String.Join(":", adapter.GetPhysicalAddress().GetAddressBytes().Select(Function(b) b.ToString("X2")))
                        Dim unicast = adapter.GetIPProperties().UnicastAddresses
                        result.Add(NewInstance("MacAddress", mac,
                                               "IPEnabled", unicast.Count > 0,
                                               "IPAddress", unicast.Select(Function(u) u.Address.ToString()).ToArray(),
                                               "IPSubnet", unicast.Select(Function(u) If(u.IPv4Mask Is Nothing, "", u.IPv4Mask.ToString())).ToArray(),
                                               "Caption", adapter.Name,
                                               "Description", adapter.Description))
                    Next
                Case "win32_displayconfiguration"
                    ' Each connected DRM output with a mode, e.g. card0-HDMI-A-1 at 1920x1080.
                    If Directory.Exists("/sys/class/drm") Then
                        For Each output As String In Directory.GetDirectories("/sys/class/drm")
                            Dim mode As String = ReadText(Path.Combine(output, "modes"))
                            If ReadText(Path.Combine(output, "status")) = "connected" AndAlso mode IsNot Nothing Then
                                Dim size() As String = mode.Split(ControlChars.Lf)(0).Split("x"c)
                                result.Add(NewInstance("DeviceName", Path.GetFileName(output), "PelsWidth", size(0), "PelsHeight", size(1)))
                            End If
                        Next
                    End If
                Case "win32_physicalmedia"
                    For Each disk As String In Directory.GetDirectories("/sys/block")
                        Dim serial As String = If(ReadText(Path.Combine(disk, "serial")), ReadText(Path.Combine(disk, "device/serial")))
                        If Not String.IsNullOrEmpty(serial) Then result.Add(NewInstance("SerialNumber", serial))
                    Next
                Case "win32_logicaldisk"
                    ' The root file system: its file-system ID as the volume serial, and its size.
                    Dim buf(119) As Byte
                    If statfs("/", buf) = 0 Then
                        Dim serial As Integer = BitConverter.ToInt32(buf, 56) Xor BitConverter.ToInt32(buf, 60)
                        Dim size As ULong = CULng(BitConverter.ToInt64(buf, 8)) * CULng(BitConverter.ToInt64(buf, 16))
                        result.Add(NewInstance("DeviceID", "C:", "VolumeSerialNumber", serial.ToString("X8"), "Size", size))
                    End If
            End Select
            ' Classes this machine has no instance of (root\SecurityCenter2's products among them)
            ' answer empty.
            Return result
        End Function

        Private Function NewInstance(ByVal ParamArray namesAndValues() As Object) As ManagementObject
            Dim instance As New ManagementObject
            For i As Integer = 0 To namesAndValues.Length - 1 Step 2
                If namesAndValues(i + 1) IsNot Nothing Then instance.Values(CStr(namesAndValues(i))) = namesAndValues(i + 1)
            Next
            Return instance
        End Function

        ''' <summary>
        ''' The CPUID leaf 1 EDX and EAX values as WMI prints them, built from the flags and the
        ''' family, model and stepping in /proc/cpuinfo.
        ''' </summary>
        Private Function ProcessorId(ByVal cpu As Dictionary(Of String, String)) As String
            If Lookup(cpu, "cpu family") Is Nothing Then Return Nothing
            Dim family As Integer = CInt(Lookup(cpu, "cpu family"))
            Dim model As Integer = CInt(Lookup(cpu, "model"))
            Dim eax As Integer = CInt(Lookup(cpu, "stepping")) Or ((model And &HF) << 4) Or (Math.Min(family, &HF) << 8) Or ((model >> 4) << 16)
            If family > &HF Then eax = eax Or ((family - &HF) << 20)
            Dim flags() As String = If(Lookup(cpu, "flags"), "").Split(" "c)
            Dim edx As Integer = 0
            For bit As Integer = 0 To EdxFlags.Length - 1
                If EdxFlags(bit) <> "" AndAlso flags.Contains(EdxFlags(bit)) Then edx = edx Or (1 << bit)
            Next
            Return edx.ToString("X8") & eax.ToString("X8")
        End Function

        Private Function ReadText(ByVal file As String) As String
            Try
                Dim text As String = IO.File.ReadAllText(file).Trim()
                Return If(text = "", Nothing, text)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The first value of each key in a "key SEP value" file; quotes around values are dropped.
        ''' </summary>
        Private Function ReadPairs(ByVal file As String, ByVal separator As Char) As Dictionary(Of String, String)
            Dim pairs As New Dictionary(Of String, String)
            Dim text As String = ReadText(file)
            If text Is Nothing Then Return pairs
            For Each line As String In text.Split(ControlChars.Lf)
                Dim at As Integer = line.IndexOf(separator)
                If at > 0 AndAlso Not pairs.ContainsKey(line.Substring(0, at).Trim()) Then
                    pairs(line.Substring(0, at).Trim()) = line.Substring(at + 1).Trim().Trim(""""c)
                End If
            Next
            Return pairs
        End Function

        Private Function Lookup(ByVal pairs As Dictionary(Of String, String), ByVal key As String) As String
            Dim value As String = Nothing
            pairs.TryGetValue(key, value)
            Return value
        End Function
    End Module
End Namespace
