' Both extension methods ignore the AppDomain they are called on and query the WMI class
' Win32_NetworkAdapterConfiguration, stopping at the first adapter whose IPEnabled flag is true.
' MacAddress returns that adapter's MACAddress text and IPAddress its IPAddress array; with no
' such adapter they return an empty string or an empty array.
Imports System.Runtime.CompilerServices
Imports System.Management

Public Module AppDomain

    <Extension()> _
    Public Function MacAddress(ByVal self As System.AppDomain) As String
        Using mc As New ManagementClass("Win32_NetworkAdapterConfiguration"), moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                ' Disposing each instance here also covers the early Return inside the block.
                Using mo
                    If CBool(mo("IPEnabled")) Then
                        Return mo("MACAddress").ToString()
                    End If
                End Using
            Next
        End Using
        Return String.Empty
    End Function

    <Extension()> _
    Public Function IPAddress(ByVal self As System.AppDomain) As String()
        Using mc As New ManagementClass("Win32_NetworkAdapterConfiguration"), moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                Using mo
                    If CBool(mo("IPEnabled")) Then
                        Return CType(mo("IPAddress"), String())
                    End If
                End Using
            Next
        End Using
        Return New String() {}
    End Function

End Module
