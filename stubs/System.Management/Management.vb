' Stand-in for Windows Management Instrumentation, not part of the program: Mono's System.Management
' throws NotImplementedException and GetObject("winmgmts:...") cannot bind without COM. It holds only
' the members the program calls and answers from this machine: its network interfaces, the disk
' models the kernel tells in /sys/block, and registry writes through Microsoft.Win32.Registry.
Imports System.IO
Imports System.Net.NetworkInformation
Imports Microsoft.Win32

Namespace System.Management

    Public Class ManagementClass
        Private ReadOnly className As String

        Public Sub New(ByVal path As String)
            Me.className = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Dim instances As New ManagementObjectCollection
            Select Case className.ToLowerInvariant()
                Case "win32_networkadapterconfiguration"
                    For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                        If nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
                            Dim mo As New ManagementObject
                            mo.Properties.Add("IPEnabled", nic.OperationalStatus = OperationalStatus.Up AndAlso nic.GetIPProperties().UnicastAddresses.Count > 0)
                            mo.Properties.Add("MacAddress", BitConverter.ToString(nic.GetPhysicalAddress().GetAddressBytes()).Replace("-", ":"))
                            instances.Add(mo)
                        End If
                    Next
                Case "win32_diskdrive"
                    For Each disk As String In Directory.GetDirectories("/sys/block")
                        If Directory.Exists(Path.Combine(disk, "device")) Then
                            Dim model As String = Path.Combine(disk, "device", "model")
                            Dim mo As New ManagementObject
                            mo.Properties.Add("Model", If(File.Exists(model), File.ReadAllText(model).Trim(), Nothing))
                            instances.Add(mo)
                        End If
                    Next
                Case "win32_processor"
                    ' Linux tells no processor id.
                    Dim mo As New ManagementObject
                    mo.Properties.Add("ProcessorId", Nothing)
                    instances.Add(mo)
            End Select
            Return instances
        End Function
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementObject
        Implements IDisposable

        Public ReadOnly Property Properties As New PropertyDataCollection

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return Properties(propertyName).Value
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ' WMI property names are case-blind.
    Public Class PropertyDataCollection
        Private ReadOnly values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
            Get
                Return New PropertyData With {.Value = values(propertyName)}
            End Get
        End Property

        Public Sub Add(ByVal propertyName As String, ByVal propertyValue As Object)
            values(propertyName) = propertyValue
        End Sub
    End Class

    Public Class PropertyData
        Public Property Value As Object
    End Class

    ' The registry provider behind winmgmts:...StdRegProv. hDefKey is a hive handle such as
    ' &H80000001, HKEY_CURRENT_USER, whose values RegistryHive shares. Returns 0, or 2 when the key
    ' is absent, as WMI does.
    Public Class StdRegProv
        Public Function SetDWORDValue(ByVal hDefKey As Integer, ByVal sSubKeyName As String, ByVal sValueName As String, ByVal uValue As Integer) As Integer
            Return SetValue(hDefKey, sSubKeyName, sValueName, uValue, RegistryValueKind.DWord)
        End Function

        Public Function SetStringValue(ByVal hDefKey As Integer, ByVal sSubKeyName As String, ByVal sValueName As String, ByVal sValue As String) As Integer
            Return SetValue(hDefKey, sSubKeyName, sValueName, sValue, RegistryValueKind.String)
        End Function

        Private Function SetValue(ByVal hDefKey As Integer, ByVal sSubKeyName As String, ByVal sValueName As String, ByVal value As Object, ByVal kind As RegistryValueKind) As Integer
            ' WMI takes a trailing backslash; Mono's registry would open another key for it. The key
            ' stays open: in Mono, closing a key hides its values from the program's open handles.
            Dim key As RegistryKey = RegistryKey.OpenBaseKey(CType(hDefKey, RegistryHive), RegistryView.Default).OpenSubKey(sSubKeyName.TrimEnd("\"c), True)
            If key Is Nothing Then Return 2
            key.SetValue(sValueName, value, kind)
            Return 0
        End Function
    End Class

    Public Module WmiMonikers
        ' checkproxy imports System.Management, so its GetObject binds here before the VB runtime's.
        Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
            If PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) AndAlso PathName.EndsWith("StdRegProv", StringComparison.OrdinalIgnoreCase) Then
                Return New StdRegProv
            End If
            Return Interaction.GetObject(PathName, [Class])
        End Function
    End Module

End Namespace
