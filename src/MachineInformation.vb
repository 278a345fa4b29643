' Builds a machine identifier by joining the first MAC address of an IP-enabled adapter and the
' first processor ID, both read through WMI. The result has the form "mac_cpuid". It is computed
' on the first read and cached in _machineId. The setter replaces the cached value, and the next
' read then returns that value without any WMI query.
Imports System.Management

Public Module MachineInformation

    Private _machineId As String

    Public Property MachineId As String
        Get
            If _machineId Is Nothing Then
                _machineId = GetMachineId()
            End If
            Return _machineId
        End Get
        Set(value As String)
            _machineId = value
        End Set
    End Property

    Private Function GetMachineId() As String
        Return $"{GetMacAddress()}_{GetCPUID()}"
    End Function

    Private Function GetMacAddress() As String
        Dim macAddress As String = String.Empty
        Dim mc As New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        For Each mo As ManagementObject In moc
            If (CBool(mo.Properties("IPEnabled").Value)) Then
                macAddress = mo.Properties("MacAddress").Value.ToString()
            End If
            ' Adapters that are not IP-enabled leave the value empty, so the search continues. If
            ' no adapter qualifies, an empty string is returned.
            If macAddress <> String.Empty Then
                'Return only the first mac address found
                Return macAddress
            End If
        Next
        Return macAddress
    End Function

    Private Function GetCPUID() As String
        Dim cpuId As String = String.Empty
        Dim searcher As New ManagementClass("Win32_Processor")
        Dim searchResults As ManagementObjectCollection = searcher.GetInstances()

        For Each item As ManagementObject In searchResults
            cpuId = item.Properties.Item("ProcessorId").Value.ToString
            ' If no processor reports an ID, an empty string is returned, and the machine ID then
            ' ends with the underscore.
            If cpuId <> String.Empty Then
                'Return only the first processor found
                Return cpuId
            End If
        Next

        Return cpuId
    End Function

End Module
