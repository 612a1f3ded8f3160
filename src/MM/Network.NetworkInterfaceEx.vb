' Wraps a system NetworkInterface so that each overridden NetworkInterface member forwards to the
' wrapped instance, and adds convenience properties on top. Traffic counters re-read IPv4
' statistics on every access and fall back to 0 on error; the two comparison delegates sort by
' these counters. The MAC and device-identity properties read values under Registry.LocalMachine.
' PNPDeviceID and MACaddressFromRegistry locate their keys through the adapter Id, and
' MACaddressReal combines both with a permanent address from MacAddressHelperClass. Address
' properties call GetIPProperties afresh each time, so they follow the live configuration.
Imports Microsoft.Win32
Imports System.Net

Namespace MM
Partial Public Class Network


    Public Class NetworkInterfaceEx
        Inherits Net.NetworkInformation.NetworkInterface

        ''' <summary>
        ''' The wrapped adapter, read by the overrides and helpers alike. Replacing it through the
        ''' NetworkInterface property switches all of them to the new adapter.
        ''' </summary>
        Private _nic As Net.NetworkInformation.NetworkInterface

        ''' <summary>
        ''' XmlIgnore keeps this shared delegate out of XML serialisation. It orders adapters by
        ''' received bytes, lowest first.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore>
        Public Shared SortByBytesReceived_ASC As Comparison(Of NetworkInterfaceEx) =
            Function(x As NetworkInterfaceEx, y As NetworkInterfaceEx) As Integer
                Dim result As Integer = -1
                result = x.BytesReceived.CompareTo(y.BytesReceived)
                Return result
            End Function

        ''' <summary>
        ''' Gives descending order by negating the ascending comparison;
        ''' NetworkHelper.GetAllNetworkAdapters sorts with it. Each comparison re-reads live
        ''' counters for both adapters.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore>
        Public Shared SortByBytesReceived_DESC As Comparison(Of NetworkInterfaceEx) =
            Function(x As NetworkInterfaceEx, y As NetworkInterfaceEx) As Integer
                Dim result As Integer = -1
                result = x.BytesReceived.CompareTo(y.BytesReceived)
                Return -result
            End Function


        ''' <summary>
        ''' Stores the adapter as given without validating it. A Nothing argument only surfaces when
        ''' a member reads it.
        ''' </summary>
        Public Sub New(NetworkInterface_ As Net.NetworkInformation.NetworkInterface)
            _nic = NetworkInterface_
        End Sub


        Public Overrides ReadOnly Property Description As String
            Get
                Return _nic.Description
            End Get
        End Property

        Public Overrides Function GetIPProperties() As Net.NetworkInformation.IPInterfaceProperties
            Return _nic.GetIPProperties()
        End Function

        Public Overrides Function GetIPv4Statistics() As Net.NetworkInformation.IPv4InterfaceStatistics
            Return _nic.GetIPv4Statistics()
        End Function

        Public Overrides Function GetPhysicalAddress() As Net.NetworkInformation.PhysicalAddress
            Return _nic.GetPhysicalAddress()
        End Function

        Public Overrides ReadOnly Property Id As String
            Get
                Return _nic.Id
            End Get
        End Property

        Public Overrides ReadOnly Property IsReceiveOnly As Boolean
            Get
                Return _nic.IsReceiveOnly
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return _nic.Name
            End Get
        End Property

        Public Overrides ReadOnly Property NetworkInterfaceType As Net.NetworkInformation.NetworkInterfaceType
            Get
                Return _nic.NetworkInterfaceType
            End Get
        End Property

        Public Overrides ReadOnly Property OperationalStatus As Net.NetworkInformation.OperationalStatus
            Get
                Return _nic.OperationalStatus
            End Get
        End Property

        Public Overrides ReadOnly Property Speed As Long
            Get
                Return _nic.Speed
            End Get
        End Property

        Public Overrides Function Supports(component As Net.NetworkInformation.NetworkInterfaceComponent) As Boolean
            Return _nic.Supports(component)
        End Function

        Public Overrides ReadOnly Property SupportsMulticast As Boolean
            Get
                Return _nic.SupportsMulticast
            End Get
        End Property


        ''' <summary>
        ''' Live IPv4 sent-byte count. Returns 0 when statistics cannot be read, so an unreadable
        ''' adapter sorts and ranks as idle.
        ''' </summary>
        Public ReadOnly Property BytesSent As Long
            Get
                Try
                    Return GetIPv4Statistics().BytesSent
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Counts unicast packets only, read live on each access, with 0 on failure.
        ''' </summary>
        Public ReadOnly Property PacketSent As Long
            Get
                Try
                    Return GetIPv4Statistics().UnicastPacketsSent
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Counts unicast packets only, read live on each access, with 0 on failure.
        ''' </summary>
        Public ReadOnly Property PacketReceived As Long
            Get
                Try
                    Return GetIPv4Statistics().UnicastPacketsReceived
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property

        Public ReadOnly Property BytesReceived As Long
            Get
                Try
                    Return GetIPv4Statistics().BytesReceived
                Catch ex As Exception
                    Return 0
                End Try
            End Get
        End Property


        ''' <summary>
        ''' Setting this swaps the wrapped adapter, so every forwarded member and helper changes at
        ''' once.
        ''' </summary>
        Public Property NetworkInterface As Net.NetworkInformation.NetworkInterface
            Get
                Return _nic
            End Get
            Set(value As Net.NetworkInformation.NetworkInterface)
                _nic = value
            End Set
        End Property


        ''' <summary>
        ''' Loopback adapters report baa.ben.an. Other adapters report the PhysicalAddress text
        ''' form, which is hex digits with no separators.
        ''' </summary>
        Public ReadOnly Property MACaddress As String
            Get
                If _nic.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Loopback Then
                    Return baa.ben.an
                Else
                    Return _nic.GetPhysicalAddress().ToString
                End If
            End Get
        End Property

        ''' <summary>
        ''' Compares the current MAC with the registry value. If the registry has no valid value, or
        ''' that value differs from the current MAC, the current MAC is returned. If they match, it
        ''' fetches the permanent address by PNPDeviceID from MacAddressHelperClass, removes the
        ''' baa.ben.ax and baa.ben.bp texts and checks that the result is hex. That permanent
        ''' address is returned only when it differs from the current MAC. Every other outcome,
        ''' including any exception, returns baa.ben.an.
        ''' </summary>
        Public ReadOnly Property MACaddressReal As String
            Get
                Try
                    Dim mac As String = MACaddress
                    Dim macFromRegistry As String = Me.MACaddressFromRegistry

                    If String.IsNullOrEmpty(macFromRegistry) Then
                        Return mac
                    End If

                    If String.CompareOrdinal(mac, macFromRegistry) <> 0 Then
                        Return mac
                    End If

                    Dim permanentMac As String = MacAddressHelperClass.GetNetworkAdapterPermanentAddress(PNPDeviceID)
                    If String.IsNullOrEmpty(permanentMac) Then
                        Return baa.ben.an
                    End If

                    ' The cleaned text must end in the same form as MACaddress. The ordinal
                    ' comparison below treats any difference in form as a different address.
                    permanentMac = permanentMac.Replace(baa.ben.ax, baa.ben.an).Replace(baa.ben.bp, baa.ben.an)

                    If Not MacAddressHelperClass.isValidHexString(permanentMac) Then
                        Return baa.ben.an
                    End If

                    If String.CompareOrdinal(mac, permanentMac) <> 0 Then
                        Return permanentMac
                    End If

                    Return baa.ben.an
                Catch ex As Exception
                End Try
                Return baa.ben.an
            End Get
        End Property

        ''' <summary>
        ''' Finds the adapter's key through GetAdapterRegistryKey and reads the baa.ben.aUA value.
        ''' The value is returned only if MacAddressHelperClass.isValidHexString accepts it. A
        ''' missing key makes key.GetValue throw inside the Try; that case, an invalid value and any
        ''' other exception all give baa.ben.an.
        ''' </summary>
        Public ReadOnly Property MACaddressFromRegistry As String
            Get
                Try
                    Dim keyPath As String = GetAdapterRegistryKey(Me)
                    If String.IsNullOrEmpty(keyPath) Then
                        Return baa.ben.an
                    End If

                    Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(keyPath, False)
                        Dim value As String = Convert.ToString(key.GetValue(baa.ben.aUA, baa.ben.an))
                        If MacAddressHelperClass.isValidHexString(value) Then
                            Return value
                        End If
                    End Using
                Catch ex As Exception
                End Try
                Return baa.ben.an
            End Get
        End Property

        ''' <summary>
        ''' Queries the registry on every access. It is True only when MACaddressFromRegistry comes
        ''' back null or empty, whichever path produced that.
        ''' </summary>
        Public ReadOnly Property isRealMAC As Boolean
            Get
                Return String.IsNullOrEmpty(MACaddressFromRegistry)
            End Get
        End Property

        ''' <summary>
        ''' Formats baa.ben.aCE with baa.ben.aCd and this adapter's Id to get a path under
        ''' Registry.LocalMachine, then returns the baa.ben.aCe value there as text. A missing key
        ''' throws inside the Try and yields baa.ben.an.
        ''' </summary>
        Public ReadOnly Property PNPDeviceID As String
            Get
                Try
                    Dim baseKey As String = baa.ben.aCd
                    Dim keyPath As String = String.Format(baa.ben.aCE, baseKey, Id)

                    Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(keyPath, False)
                        Dim value As Object = key.GetValue(baa.ben.aCe, baa.ben.an)
                        If value Is Nothing Then
                            Return baa.ben.an
                        End If
                        Return value.ToString
                    End Using
                Catch ex As Exception
                End Try
                Return baa.ben.an
            End Get
        End Property


        ''' <summary>
        ''' Walks every subkey of baa.ben.aUa under Registry.LocalMachine. It returns the first one
        ''' whose baa.ben.aUB value equals adapter.Id ordinally, taking the key's full name with
        ''' baa.ben.aUb removed. MACaddressFromRegistry then opens that path relative to
        ''' Registry.LocalMachine. Exceptions are not caught here; they reach the caller.
        ''' </summary>
        Private Function GetAdapterRegistryKey(adapter As NetworkInterfaceEx) As String
            Dim result As String = baa.ben.an
            Dim classKeyPath As String = baa.ben.aUa

            Using classKey As RegistryKey = Registry.LocalMachine.OpenSubKey(classKeyPath, False)
                For Each subKeyName In classKey.GetSubKeyNames()
                    Using subKey As RegistryKey = classKey.OpenSubKey(subKeyName, False)
                        Dim adapterId As String = adapter.Id
                        Dim value As Object = subKey.GetValue(baa.ben.aUB, baa.ben.an)
                        If value Is Nothing Then
                            Continue For
                        End If

                        If String.CompareOrdinal(value.ToString, adapterId) = 0 Then
                            result = subKey.ToString.Replace(baa.ben.aUb, baa.ben.an)
                            Return result
                        End If
                    End Using
                Next
            End Using

            Return baa.ben.an
        End Function


        ''' <summary>
        ''' True only for adapters of type Ppp.
        ''' </summary>
        Public ReadOnly Property isVPNAdapter As Boolean
            Get
                Return NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Ppp AndAlso NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback
            End Get
        End Property

        ''' <summary>
        ''' The description is lowercased first, so a match also needs baa.ben.aGF itself to be
        ''' lowercase.
        ''' </summary>
        Public ReadOnly Property isOpenVPNAdapter As Boolean
            Get
                Return Description.ToLowerInvariant().Contains(baa.ben.aGF)
            End Get
        End Property

        ''' <summary>
        ''' An adapter counts as real when it has a PNP device id that, once lowercased, does not
        ''' start with baa.ben.aUC. PNPDeviceID reads the registry on each access, up to twice here.
        ''' </summary>
        Public ReadOnly Property isRealAdapter As Boolean
            Get
                Try
                    If String.IsNullOrEmpty(PNPDeviceID) Then
                        Return False
                    End If

                    If PNPDeviceID.ToLowerInvariant().StartsWith(baa.ben.aUC) Then
                        Return False
                    End If

                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End Get
        End Property


        ''' <summary>
        ''' Returns the first IPv4 unicast address in the order the OS reports them, or
        ''' IPAddress.None if there is none. Exceptions from GetIPProperties are not caught.
        ''' </summary>
        Public ReadOnly Property GetIPAddress As IPAddress
            Get
                For Each uniAddress In _nic.GetIPProperties().UnicastAddresses
                    If uniAddress.Address.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                        Return uniAddress.Address
                    End If
                Next
                Return IPAddress.None
            End Get
        End Property

        Public ReadOnly Property MulticastAddresses As List(Of IPAddress)
            Get
                Dim ls As New List(Of IPAddress)
                For Each multiAddress In _nic.GetIPProperties().MulticastAddresses
                    ls.Add(multiAddress.Address)
                Next
                Return ls
            End Get
        End Property

        ''' <summary>
        ''' Returns a new list on every read, so changing it does not touch the adapter's own
        ''' collection.
        ''' </summary>
        Public ReadOnly Property WinsServersAddresses As List(Of IPAddress)
            Get
                Dim ls As New List(Of IPAddress)
                For Each ip In _nic.GetIPProperties().WinsServersAddresses
                    ls.Add(ip)
                Next
                Return ls
            End Get
        End Property

        ''' <summary>
        ''' Includes servers of both address families, in the order the OS reports them.
        ''' </summary>
        Public ReadOnly Property GetDNSAddressesAll As List(Of IPAddress)
            Get
                Dim ls As New List(Of IPAddress)
                For Each ip In _nic.GetIPProperties().DnsAddresses
                    ls.Add(ip)
                Next
                Return ls
            End Get
        End Property

        Public ReadOnly Property GetDNSAddressesIPv4 As List(Of IPAddress)
            Get
                Dim ls As New List(Of IPAddress)
                For Each ip In _nic.GetIPProperties().DnsAddresses
                    If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                        ls.Add(ip)
                    End If
                Next
                Return ls
            End Get
        End Property

        Public ReadOnly Property GetDNSAddressesIPv6 As List(Of IPAddress)
            Get
                Dim ls As New List(Of IPAddress)
                For Each ip In _nic.GetIPProperties().DnsAddresses
                    If ip.AddressFamily = Sockets.AddressFamily.InterNetworkV6 Then
                        ls.Add(ip)
                    End If
                Next
                Return ls
            End Get
        End Property

        Public ReadOnly Property IsDnsEnabled As Boolean
            Get
                Return _nic.GetIPProperties().IsDnsEnabled
            End Get
        End Property

        Public ReadOnly Property IsDynamicDnsEnabled As Boolean
            Get
                Return _nic.GetIPProperties().IsDynamicDnsEnabled
            End Get
        End Property

        ''' <summary>
        ''' Returns False both when DHCP is off and when the IPv4 properties cannot be read for any
        ''' reason.
        ''' </summary>
        Public ReadOnly Property IsDhcpEnabledIPv4 As Boolean
            Get
                Try
                    Return GetIPProperties().GetIPv4Properties().IsDhcpEnabled
                Catch ex As Exception
                    Return False
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Returns the mask of the first IPv4 unicast address. When the adapter has no IPv4
        ''' address, the result is parsed from baa.ben.tT.
        ''' </summary>
        Public ReadOnly Property SubnetMask As IPAddress
            Get
                For Each uniAddress In GetIPProperties().UnicastAddresses
                    If uniAddress IsNot Nothing AndAlso uniAddress.Address.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                        Return uniAddress.IPv4Mask
                    End If
                Next
                Return IPAddress.Parse(baa.ben.tT)
            End Get
        End Property

        ''' <summary>
        ''' Includes gateways of both address families, in the order the OS reports them.
        ''' </summary>
        Public ReadOnly Property GetGatewayAddresses As List(Of IPAddress)
            Get
                Dim ls As New List(Of IPAddress)
                For Each gateway In _nic.GetIPProperties().GatewayAddresses
                    ls.Add(gateway.Address)
                Next
                Return ls
            End Get
        End Property

    End Class

End Class
End Namespace
