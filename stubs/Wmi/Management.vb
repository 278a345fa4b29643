' Stand-in for System.Management (WMI), only as DalmeVex's MachineInformation uses it:
' ManagementClass(className).GetInstances(), the instances' Properties(name).Value.
' The two classes it asks for are built from this machine: Win32_NetworkAdapterConfiguration from
' its network interfaces and Win32_Processor from /proc/cpuinfo.
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Namespace System.Management

    Public Class ManagementException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ManagementClass
        Private ReadOnly _className As String

        Public Sub New(path As String)
            _className = path
        End Sub

        ' Like WMI, an unknown class fails here, not in the constructor.
        Public Function GetInstances() As ManagementObjectCollection
            Select Case _className.ToUpperInvariant()
                Case "WIN32_NETWORKADAPTERCONFIGURATION" : Return New ManagementObjectCollection(NetworkAdapters())
                Case "WIN32_PROCESSOR" : Return New ManagementObjectCollection(Processors())
                Case Else : Throw New ManagementException("Invalid class")
            End Select
        End Function

        ' One instance per non-loopback interface, ordered by name so the order is the same each run.
        ' IPEnabled: the interface is up and has an IPv4 or IPv6 address. MACAddress as WMI writes it,
        ' "AA:BB:CC:DD:EE:FF"; empty when the interface has none.
        Private Shared Function NetworkAdapters() As IEnumerable(Of ManagementObject)
            Return NetworkInterface.GetAllNetworkInterfaces().
                Where(Function(n) n.NetworkInterfaceType <> NetworkInterfaceType.Loopback).
                OrderBy(Function(n) n.Name, StringComparer.Ordinal).
                Select(Function(n)
                           Dim ipEnabled = n.OperationalStatus = OperationalStatus.Up AndAlso
                               n.GetIPProperties().UnicastAddresses.Any(Function(a) a.Address.AddressFamily = AddressFamily.InterNetwork OrElse a.Address.AddressFamily = AddressFamily.InterNetworkV6)
                           Dim mac = String.Join(":", n.GetPhysicalAddress().GetAddressBytes().Select(Function(b) b.ToString("X2")))
                           Return New ManagementObject(New Dictionary(Of String, Object) From {
                               {"IPEnabled", ipEnabled}, {"MACAddress", mac}})
                       End Function).ToList()
        End Function

        ' One instance per physical package in /proc/cpuinfo. ProcessorId as WMI forms it from CPUID
        ' leaf 1: EDX (feature flags) then EAX (signature), 8 hex digits each. The flags are rebuilt
        ' from cpuinfo's names for EDX bits 0-31 and the signature from family/model/stepping.
        ' On ARM it is the MIDR register rebuilt from the "CPU ..." fields; otherwise empty.
        Private Shared ReadOnly EdxFlags As String() = {"fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce",
            "cx8", "apic", "", "sep", "mtrr", "pge", "mca", "cmov", "pat", "pse36", "pn", "clflush", "", "dts",
            "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe"}

        Private Shared Function Processors() As IEnumerable(Of ManagementObject)
            Dim blocks As New List(Of Dictionary(Of String, String))
            Dim current As Dictionary(Of String, String) = Nothing
            If File.Exists("/proc/cpuinfo") Then
                For Each line In File.ReadAllLines("/proc/cpuinfo")
                    Dim colon = line.IndexOf(":"c)
                    If colon < 0 Then current = Nothing : Continue For
                    If current Is Nothing Then current = New Dictionary(Of String, String) : blocks.Add(current)
                    current(line.Substring(0, colon).Trim()) = line.Substring(colon + 1).Trim()
                Next
            End If
            If blocks.Count = 0 Then blocks.Add(New Dictionary(Of String, String))
            Return blocks.Where(Function(b) b.ContainsKey("processor") OrElse blocks.Count = 1).
                GroupBy(Function(b) Field(b, "physical id")).
                Select(Function(g) New ManagementObject(New Dictionary(Of String, Object) From {
                    {"ProcessorId", ProcessorId(g.First())}})).ToList()
        End Function

        Private Shared Function ProcessorId(b As Dictionary(Of String, String)) As String
            Dim family, model, stepping As Integer
            If Integer.TryParse(Field(b, "cpu family"), family) AndAlso Integer.TryParse(Field(b, "model"), model) Then
                Integer.TryParse(Field(b, "stepping"), stepping)
                Dim eax = (Math.Max(family - 15, 0) << 20) Or ((model >> 4) << 16) Or (Math.Min(family, 15) << 8) Or ((model And &HF) << 4) Or (stepping And &HF)
                Dim flags = New HashSet(Of String)(Field(b, "flags").Split(" "c))
                Dim edx As UInteger = 0
                For bit = 0 To 31
                    If EdxFlags(bit) <> "" AndAlso flags.Contains(EdxFlags(bit)) Then edx = edx Or (1UI << bit)
                Next
                Return edx.ToString("X8") & eax.ToString("X8")
            End If
            Dim implementer = Field(b, "CPU implementer")
            If implementer = "" Then Return String.Empty
            Dim midr = (FromHex(implementer) << 24) Or (FromHex(Field(b, "CPU variant")) << 20) Or (&HF << 16) Or
                (FromHex(Field(b, "CPU part")) << 4) Or (CLng(Val(Field(b, "CPU revision"))) And &HF)
            Return midr.ToString("X8")
        End Function

        Private Shared Function Field(b As Dictionary(Of String, String), key As String) As String
            Dim value As String = Nothing
            Return If(b.TryGetValue(key, value), value, "")
        End Function

        Private Shared Function FromHex(text As String) As Long
            Return If(text.StartsWith("0x"), Convert.ToInt64(text.Substring(2), 16), 0L)
        End Function
    End Class

    Public Class ManagementObjectCollection
        Private ReadOnly _items As List(Of ManagementObject)

        Friend Sub New(items As IEnumerable(Of ManagementObject))
            _items = items.ToList()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ManagementObject)
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Class ManagementObject
        Public ReadOnly Property Properties As PropertyDataCollection

        Friend Sub New(values As Dictionary(Of String, Object))
            Properties = New PropertyDataCollection(values)
        End Sub
    End Class

    Public Class PropertyDataCollection
        ' WMI property names are case-insensitive (DalmeVex asks for "MacAddress").
        Private ReadOnly _values As Dictionary(Of String, Object)

        Friend Sub New(values As Dictionary(Of String, Object))
            _values = New Dictionary(Of String, Object)(values, StringComparer.OrdinalIgnoreCase)
        End Sub

        Default Public ReadOnly Property Item(propertyName As String) As PropertyData
            Get
                If Not _values.ContainsKey(propertyName) Then Throw New ManagementException("Not found")
                Return New PropertyData(_values(propertyName))
            End Get
        End Property
    End Class

    Public Class PropertyData
        Public ReadOnly Property Value As Object

        Friend Sub New(value As Object)
            Me.Value = value
        End Sub
    End Class
End Namespace
