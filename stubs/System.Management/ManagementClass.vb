' Stand-in for Windows' WMI (System.Management), which does not work under Mono. It holds only
' what AppDomain.vb calls, and answers Win32_NetworkAdapterConfiguration from this machine's
' adapters (System.Net.NetworkInformation).
Imports System.Net.NetworkInformation

Public Class ManagementClass
    Implements IDisposable
    Private _Path As String

    Public Sub New(ByVal path As String)
        _Path = path
    End Sub

    Public Function GetInstances() As ManagementObjectCollection
        If _Path <> "Win32_NetworkAdapterConfiguration" Then
            Throw New NotSupportedException(_Path)
        End If
        Dim items As New List(Of ManagementObject)
        For Each adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            items.Add(New ManagementObject(adapter))
        Next
        Return New ManagementObjectCollection(items)
    End Function

    ' Holds no handle to release.
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public Class ManagementObjectCollection
    Implements IEnumerable, IDisposable

    Private _Items As List(Of ManagementObject)

    Friend Sub New(ByVal items As List(Of ManagementObject))
        _Items = items
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _Items.GetEnumerator()
    End Function

    ' Holds no handle to release.
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

''' <summary>
''' One adapter's configuration: IPEnabled (up, not loopback, holding an address), MACAddress
''' (upper-case hex pairs joined by ':') and IPAddress (its addresses).
''' </summary>
Public Class ManagementObject
    Implements IDisposable
    Private _Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Friend Sub New(ByVal adapter As NetworkInterface)
        Dim addresses As New List(Of String)
        For Each address As UnicastIPAddressInformation In adapter.GetIPProperties().UnicastAddresses
            addresses.Add(address.Address.ToString())
        Next
        Dim pairs As New List(Of String)
        For Each b As Byte In adapter.GetPhysicalAddress().GetAddressBytes()
            pairs.Add(b.ToString("X2"))
        Next
        _Properties("IPEnabled") = adapter.OperationalStatus = OperationalStatus.Up AndAlso adapter.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso addresses.Count > 0
        _Properties("MACAddress") = String.Join(":", pairs)
        _Properties("IPAddress") = addresses.ToArray()
    End Sub

    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            Return _Properties(propertyName)
        End Get
    End Property

    ' Holds no handle to release.
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
