' Shared helpers for the Network class, covering several areas. These include adapter enumeration
' and choice of a default adapter, host and domain names, gateway and DNS server discovery, and
' name resolution by three routes: Dns, an external lookup process or a hand-built UDP query.
' Adapters are enabled or disabled through ProcessH.RunCommandWithCMD, and subnet masks are looked
' up from adapters or by address class. Default-adapter choice falls through three strategies in
' order, and GetCurrentDefaultNetwordIPaddress builds on its result. The regex that picks
' addresses out of lookup output is built once under lockThread and then shared. Many helpers
' catch exceptions and return False, Nothing or an empty list.
Imports Microsoft.Win32
Imports System.Net.Sockets
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.IO


Namespace MM
Partial Public Class Network


    ''' <summary>
    ''' Guards the lazy creation of the shared regex in ResolveDNS_with_NSLOOKUP. It is a separate
    ''' object from NetworkHelper's own LockThread.
    ''' </summary>
    Private Shared lockThread As New Object

    ''' <summary>
    ''' Nothing until the first ResolveDNS_with_NSLOOKUP call builds it; every later call reuses it.
    ''' </summary>
    Shared regexGetDNSaddressesFromDigStdoutOutput As Regex = Nothing


    ''' <summary>
    ''' Wraps every adapter that is Up and not loopback, with no other filtering. An adapter that
    ''' throws while being inspected is skipped. Nothing is returned only if enumeration itself
    ''' fails.
    ''' </summary>
    Public Shared Function GeAllNetworkAdaptersX() As List(Of NetworkInterfaceEx)

        Try
            Dim list As New List(Of NetworkInterfaceEx)

            Dim lsInterfaces As Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            For Each f In lsInterfaces
                Try

                    If f.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up Then
                        If f.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback Then
                            list.Add(New NetworkInterfaceEx(f))
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            Return list
        Catch ex As Exception
        End Try

        Return Nothing
    End Function


    ''' <summary>
    ''' Delegates to the array overload. A Nothing list makes ToArray throw, which is caught and
    ''' yields an empty list.
    ''' </summary>
    Public Shared Function ConvertToNetworkInterfaceEx(nics As List(Of Net.NetworkInformation.NetworkInterface)) As List(Of NetworkInterfaceEx)
        Dim list As New List(Of NetworkInterfaceEx)
        Try

            list.AddRange(ConvertToNetworkInterfaceEx(nics.ToArray))
        Catch ex As Exception
        End Try
        Return list
    End Function

    ''' <summary>
    ''' Wraps each element in order, including Nothing elements, since the constructor does not
    ''' check. A Nothing array throws in For Each, is caught, and gives an empty list.
    ''' </summary>
    Public Shared Function ConvertToNetworkInterfaceEx(nics As Net.NetworkInformation.NetworkInterface()) As List(Of NetworkInterfaceEx)
        Dim list As New List(Of NetworkInterfaceEx)

        Try
            For Each nic In nics
                Try

                    list.Add(New NetworkInterfaceEx(nic))

                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
        End Try

        Return list
    End Function


    ''' <summary>
    ''' Local IPv4 address the OS would use to reach the default adapter's first IPv4 gateway. Any
    ''' failure, including an adapter with no gateway, gives IPAddress.None.
    ''' </summary>
    Public Shared Function GetCurrentDefaultNetwordIPaddress() As IPAddress
        Try

            Dim blankIp As String = baa.ben.an
            Using udpSocket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.IP)
                ' The port comes from a TCP scan starting at 25647. Connecting a UDP socket sends
                ' no packet; it only makes the OS pick a route and a local address, which
                ' LocalEndPoint then reports.
                Dim localPort As Integer = NetworkHelper.GetNextAvailablePort(25647)

                ' Only the first IPv4 gateway of the chosen adapter is used as the remote end;
                ' IPv6 gateways are ignored.
                udpSocket.Connect(GetCurrentDefaultNetworkAdapter().GetIPProperties().GatewayAddresses.FirstOrDefault(Function(g) g.Address.AddressFamily = AddressFamily.InterNetwork).Address, localPort)

                Dim myEndPoint As IPEndPoint = TryCast(udpSocket.LocalEndPoint, IPEndPoint)
                Return myEndPoint.Address

            End Using
        Catch
            Return IPAddress.None

        End Try
    End Function


    ''' <summary>
    ''' Chooses a default adapter in three stages, each tried only if the previous one found
    ''' nothing. First, the Up, non-loopback adapter with the lowest IPv4 interface index. Second,
    ''' GetDefaultNetworkInterface. Third, the busiest adapter from
    ''' NetworkHelper.GetActiveNetworkAdapters(True). Returns Nothing if all three fail.
    ''' </summary>
    Public Shared Function GetCurrentDefaultNetworkAdapter() As Net.NetworkInformation.NetworkInterface
        Dim defaultNetworkAdapter As Net.NetworkInformation.NetworkInterface = Nothing


        Try
            Dim AllAdapters As System.Net.NetworkInformation.NetworkInterface() = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()


            For Each Nic In AllAdapters
                Try
                    If Nic.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up AndAlso Nic.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback Then
                        If defaultNetworkAdapter Is Nothing Then
                            ' Reading the index first skips an adapter without IPv4 properties.
                            Dim ipv4Index As Integer = Nic.GetIPProperties().GetIPv4Properties().Index
                            defaultNetworkAdapter = Nic
                        Else
                            ' Keeps whichever adapter has the smaller index. Example: indexes 12,
                            ' then 7, then 9 leave the index-7 adapter selected. An adapter whose
                            ' IPv4 properties throw is skipped by the per-adapter Catch.
                            If Nic.GetIPProperties().GetIPv4Properties().Index < defaultNetworkAdapter.GetIPProperties().GetIPv4Properties().Index Then
                                defaultNetworkAdapter = Nic
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
        End Try


        Try
            If defaultNetworkAdapter Is Nothing Then

                defaultNetworkAdapter = GetDefaultNetworkInterface()
            End If
        Catch ex As Exception
        End Try


        Try
            If defaultNetworkAdapter Is Nothing Then
                ' Indexing an empty list throws. The Catch then leaves the result as Nothing.
                defaultNetworkAdapter = NetworkHelper.GetActiveNetworkAdapters(True)(0)

            End If
        Catch ex As Exception
        End Try

        Return defaultNetworkAdapter

    End Function


    ''' <summary>
    ''' With ignoreloopback, both loopback and tunnel adapters are dropped; with ignoreDown,
    ''' anything not Up is dropped. The rest are ordered by IPv4 interface index, lowest first. An
    ''' adapter whose index cannot be read gets 1000, so it sorts after any adapter with a smaller
    ''' index. OrderBy is stable, so ties keep enumeration order. Returns Nothing if enumeration
    ''' fails.
    ''' </summary>
    Public Shared Function GetNetwordAdapterSortedByInterfaceNumber(ignoreloopback As Boolean, ignoreDown As Boolean) As List(Of Net.NetworkInformation.NetworkInterface)
        Try

            Dim AllAdapters As System.Net.NetworkInformation.NetworkInterface() = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

            Dim ls As New List(Of Net.NetworkInformation.NetworkInterface)
            For Each adp In AllAdapters
                If ignoreloopback Then
                    If adp.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Loopback Then Continue For
                    If adp.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Tunnel Then Continue For
                End If

                If ignoreDown Then
                    If adp.OperationalStatus <> Net.NetworkInformation.OperationalStatus.Up Then Continue For
                End If

                ls.Add(adp)
            Next

            Return ls.OrderBy(Function(a)
                                  Try
                                      Return a.GetIPProperties().GetIPv4Properties().Index
                                  Catch
                                      Return 1000
                                  End Try
                              End Function).ToList

        Catch ex As Exception
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Same as IsNetworkAvailable(0), so an adapter of any speed qualifies.
    ''' </summary>
    Public Shared Function IsNetworkAvailable() As Boolean
        Return IsNetworkAvailable(0)
    End Function

    ''' <summary>
    ''' The OS-level availability check comes first and skips the scan when it fails. After that,
    ''' True needs one adapter that passes every test: Up, neither loopback nor tunnel, and a Speed
    ''' (bits per second) of at least minimumSpeed. Its name and description must not contain
    ''' baa.ben.UU, and its description must not equal baa.ben.Vy, compared case-insensitively. Any
    ''' exception gives False.
    ''' </summary>
    Public Shared Function IsNetworkAvailable(minimumSpeed As Long) As Boolean
        Try
            If Not System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() Then Return False

            For Each adp In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                If (adp.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up AndAlso adp.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback) AndAlso adp.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Tunnel Then
                    If adp.Speed >= minimumSpeed Then
                        If adp.Description.IndexOf(baa.ben.UU, StringComparison.OrdinalIgnoreCase) < 0 AndAlso adp.Name.IndexOf(baa.ben.UU, StringComparison.OrdinalIgnoreCase) < 0 Then 'ignore VPN adapters
                            If Not (adp.Description.Equals(baa.ben.Vy, StringComparison.OrdinalIgnoreCase)) Then
                                Return True
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Checks only local adapters, through IsNetworkAvailable; no remote host is contacted.
    ''' </summary>
    Public Shared Function isPChasInternetConnection() As Boolean
        Return IsNetworkAvailable()
    End Function

    Public Shared Function GetComputerHostName() As String
        Return GetComputerName()
    End Function

    ''' <summary>
    ''' Takes the host name from IPGlobalProperties rather than a DNS lookup; exceptions are not
    ''' caught.
    ''' </summary>
    Public Shared Function GetComputerName() As String
        Dim objIPProperties As NetworkInformation.IPGlobalProperties = NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()

        Return objIPProperties.HostName
    End Function

    Public Shared Function GetDomainName() As String

        Dim objIPProperties As NetworkInformation.IPGlobalProperties = NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()

        Return objIPProperties.DomainName

    End Function


    ''' <summary>
    ''' Collects gateways from every adapter regardless of status or type, keeping duplicates.
    ''' Exceptions are not caught.
    ''' </summary>
    Public Shared Function GetDefaultGateWays() As List(Of IPAddress)
        Dim interfaces As NetworkInformation.NetworkInterface() = NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        Dim ls As New List(Of IPAddress)
        For Each nic In interfaces
            For Each gateway In nic.GetIPProperties().GatewayAddresses
                ls.Add(gateway.Address)
            Next
        Next

        Return ls

    End Function


    ''' <summary>
    ''' Gathers unique IPv4 DNS server addresses from adapters that have received traffic, skipping
    ''' loopback adapters and those not Up. An adapter contributes when
    ''' is_Adapter_Using_ISP_DNS_Server returns True for its Id, or when Including_ISP_DNS is True.
    ''' Returns an empty list when no adapter qualifies, and Nothing only if the outer Try fails.
    ''' </summary>
    Public Shared Function GetDNSaddresses_4_all_Active_Adapters(Including_ISP_DNS As Boolean) As List(Of IPAddress)

        Try
            Dim lsIp As New List(Of IPAddress)
            Dim hash As New HashSet(Of String)
            Dim lsNICS As List(Of NetworkInterfaceEx) = NetworkHelper.GetActiveNetworkAdapters(True)

            If lsNICS.Count < 1 Then Return lsIp
            For Each nic In lsNICS
                Try
                    If nic.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Loopback Then Continue For


                    If nic.OperationalStatus <> Net.NetworkInformation.OperationalStatus.Up Then Continue For

                    Dim bUsingISP_DNS_Server As Boolean = is_Adapter_Using_ISP_DNS_Server(nic.Id)
                    Debug.WriteLine(nic.Id)
                    If bUsingISP_DNS_Server OrElse Including_ISP_DNS Then

                        For Each ip In nic.GetIPProperties().DnsAddresses
                            Dim strIP As String = ip.ToString

                            If GetDNSaddresses_4_all_Active_Adapters_isValidIPv4address(strIP) = True Then


                                ' Deduplicates on the text form and keeps first-seen order. For
                                ' example, two adapters listing the same server add it once.
                                If hash.Contains(ip.ToString) = False Then
                                    hash.Add(ip.ToString)
                                    lsIp.Add(ip)
                                End If

                            End If
                        Next
                    End If


                Catch ex As Exception
                End Try
            Next
            Return lsIp
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The input comes from IPAddress.ToString, so in practice this only filters by address family.
    ''' </summary>
    Private Shared Function GetDNSaddresses_4_all_Active_Adapters_isValidIPv4address(a As String) As Boolean
        Try
            Dim parsedIp As IPAddress = Nothing
            If IPAddress.TryParse(a, parsedIp) Then
                If parsedIp.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                    Return True
                Else
                    Return False

                End If
            End If
            Return False
        Catch ex As Exception
        End Try

        Return False

    End Function


    ''' <summary>
    ''' Reads the baa.ben.Vz value under the key formed by appending the adapter GUID to baa.ben.VZ;
    ''' any non-empty string means True. Registry.GetValue returns Nothing when the key is missing,
    ''' which gives False. A non-string value makes DirectCast throw, and nothing here catches it.
    ''' </summary>
    Public Shared Function is_Adapter_Using_ISP_DNS_Server(NetworkAdapterGUID As String) As Boolean
        Dim regKey = baa.ben.VZ + NetworkAdapterGUID
        Dim ispDns As String = DirectCast(Microsoft.Win32.Registry.GetValue(regKey, baa.ben.Vz, baa.ben.an), String)
        If String.IsNullOrEmpty(ispDns) Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Passes the name through GF.toPunycodeIDN, then resolves it with System.Net.Dns. Any failure
    ''' gives an empty list rather than an exception.
    ''' </summary>
    Public Shared Function Dns_GetHostAddresses(hostname As String) As List(Of IPAddress)

        Dim lsN As New List(Of IPAddress)
        Try
            Dim ipList() As IPAddress = System.Net.Dns.GetHostAddresses(GF.toPunycodeIDN(hostname))
            For Each ip In ipList
                lsN.Add(ip)
            Next
        Catch ex As Exception
        End Try
        Return lsN

    End Function

    ''' <summary>
    ''' Starts baa.ben.vA through ProcessH with the test host and dns joined by baa.ben.bd, then
    ''' collapses runs of spaces in its standard output. The server is reported down only when that
    ''' output contains baa.ben.va. Any other output, including empty output, counts as up.
    ''' Exceptions are not caught.
    ''' </summary>
    Public Shared Function isDNSserverUP(dns As String, Optional WebAddressToTEST As String = "www.wikipedia.org") As Boolean


        Using p As Process = ProcessH.Run_Process_and_Read_Outputs(baa.ben.vA, WebAddressToTEST & baa.ben.bd & dns, False, baa.ben.an)
            Using sr As StreamReader = p.StandardOutput
                Dim res As String = sr.ReadToEnd

                res = RegExp.ReplaceMultipleSpaceWithSingleSpace(res, True)

                If res.Contains(baa.ben.va) Then
                    'dns is down
                    Return False

                End If
            End Using

        End Using

        Return True
    End Function


    ''' <summary>
    ''' Resolves HostName by running baa.ben.vA under ProcessH.ProcessWithTimeout, against DNS_IP
    ''' when one is given, and picks addresses out of the output with the shared regex. Matches
    ''' equal to DNS_IP are skipped, so the server's own address is not returned as an answer. IPv4
    ''' results come before IPv6. Nothing is returned on a timeout, on empty output, or when no
    ''' match parses.
    ''' </summary>
    Public Shared Function ResolveDNS_with_NSLOOKUP(HostName As String, Optional DNS_IP As String = "208.67.222.222", Optional TimeOutMs As Integer = 2000) As Net.IPAddress()


        ' The check and the assignment both sit inside the lock, so concurrent first calls build
        ' the regex only once.
        SyncLock lockThread
            If regexGetDNSaddressesFromDigStdoutOutput Is Nothing Then
                Dim pattern As String =
                    baa.ben.an &
                    baa.ben.vB &
                    baa.ben.aP &
                    baa.ben.vb &
                    baa.ben.aP &
                    baa.ben.vC
                regexGetDNSaddressesFromDigStdoutOutput = New Regex(pattern, RegexOptions.Compiled)
            End If
        End SyncLock

        Dim argument As String = baa.ben.an
        If String.IsNullOrEmpty(DNS_IP) Then
            argument = HostName
        Else
            argument = HostName & baa.ben.bd & DNS_IP
        End If

        ' Timeouts under 100 ms are raised to 100; for example, 0 becomes 100.
        If TimeOutMs < 100 Then
            TimeOutMs = 100
        End If


        Dim obj As New ProcessH.ProcessWithTimeout(baa.ben.vA, argument, TimeOutMs, False, Nothing)

        Dim result As String = obj.ProcessOutput

        If obj.TimedOut = False AndAlso String.IsNullOrEmpty(result) = False Then
            Dim st As String = result

            Dim lsIPv4 As New List(Of IPAddress)
            Dim lsIPv6 As New List(Of IPAddress)
            ' Each match's whole text is tried as an address, and text that fails
            ' IPAddress.TryParse is dropped.
            Dim m As MatchCollection = regexGetDNSaddressesFromDigStdoutOutput.Matches(st)
            For Each mobj As Match In m
                Dim IpStr As String = mobj.Value
                If String.CompareOrdinal(DNS_IP, IpStr) = 0 Then
                    Continue For
                End If
                Dim parsedIp As IPAddress = Nothing
                If IPAddress.TryParse(IpStr, parsedIp) Then
                    If parsedIp.AddressFamily = Net.Sockets.AddressFamily.InterNetworkV6 Then
                        lsIPv6.Add(parsedIp)
                    Else
                        lsIPv4.Add(parsedIp)
                    End If
                End If
            Next

            'make v4 first then
            Dim lsv4v6 As New List(Of IPAddress)
            lsv4v6.AddRange(lsIPv4)
            lsv4v6.AddRange(lsIPv6)

            If lsv4v6.Count > 0 Then
                Return lsv4v6.ToArray
            End If



        End If

        Return Nothing

    End Function


    ''' <summary>
    ''' Resolves with Dns.GetHostEntry and sets resolvedIPAddresses only on success with at least
    ''' one address. Otherwise the ByRef argument is left unchanged and False is returned.
    ''' HostNameOrURL is passed to GetHostEntry unchanged.
    ''' </summary>
    Public Shared Function GetIPAddressListFromHostName(HostNameOrURL As String, ByRef resolvedIPAddresses As IPAddress()) As Boolean
        Try


            Dim he As IPHostEntry = System.Net.Dns.GetHostEntry(HostNameOrURL)


            If he IsNot Nothing Then
                If he.AddressList IsNot Nothing Then
                    If he.AddressList.Length > 0 Then
                        resolvedIPAddresses = he.AddressList
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Indexes below 1 are ignored. Otherwise it runs baa.ben.Uq through
    ''' ProcessH.RunCommandWithCMD. The command text is baa.ben.vc, then the index, then baa.ben.vD
    ''' to enable or baa.ben.vd to disable. Errors are swallowed, so the caller gets no sign of
    ''' failure.
    ''' </summary>
    Public Shared Sub EnableDisableNetworkAdapter(AdapterIndex As Integer, Enabled As Boolean)
        Try

            If AdapterIndex < 1 Then Return

            If Enabled Then
                ProcessH.RunCommandWithCMD(baa.ben.Uq, baa.ben.vc & AdapterIndex.ToString & baa.ben.vD, True, True, -1, True)
            Else
                ProcessH.RunCommandWithCMD(baa.ben.Uq, baa.ben.vc & AdapterIndex.ToString & baa.ben.vd, True, True, -1, True)
            End If
        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Same as EnableDisableNetworkAdapter, but the command texts are fixed (baa.ben.vE or
    ''' baa.ben.ve) and take no adapter index.
    ''' </summary>
    Public Shared Sub EnableDisableAllNetworkAdapter(Enabled As Boolean)
        Try


            If Enabled Then
                ProcessH.RunCommandWithCMD(baa.ben.Uq, baa.ben.vE, True, True, -1, True)
            Else
                ProcessH.RunCommandWithCMD(baa.ben.Uq, baa.ben.ve, True, True, -1, True)
            End If
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Returns whether the adapter with this Name is Up. An unknown name and an enumeration failure
    ''' both give False, so a missing adapter looks the same as a disabled one.
    ''' </summary>
    Public Shared Function isAdapterEnabled(AdapterName As String) As Boolean
        Try


            Dim netInterfaces As NetworkInformation.NetworkInterface() = NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            For Each netInterface In netInterfaces
                If netInterface.Name = AdapterName Then
                    Return netInterface.OperationalStatus = NetworkInformation.OperationalStatus.Up

                End If
            Next

        Catch ex As Exception
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Returns the first Up, non-loopback adapter that has a gateway whose text differs from
    ''' baa.ben.tT. If none qualifies, it falls back to the first adapter enumerated, whatever its
    ''' status or type. The result is therefore Nothing only when no adapters exist. An exception
    ''' from enumeration itself is not caught.
    ''' </summary>
    Public Shared Function GetDefaultNetworkInterface() As NetworkInformation.NetworkInterface

        Dim defaultInterface As System.Net.NetworkInformation.NetworkInterface = Nothing


        For Each netInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            Try
                If defaultInterface Is Nothing Then
                    defaultInterface = netInterface
                End If

                If netInterface.OperationalStatus <> System.Net.NetworkInformation.OperationalStatus.Up Then Continue For

                If netInterface.NetworkInterfaceType = System.Net.NetworkInformation.NetworkInterfaceType.Loopback Then Continue For

                For Each gatewayAddr In netInterface.GetIPProperties().GatewayAddresses
                    Try
                        If gatewayAddr.Address.ToString <> baa.ben.tT Then
                            Return netInterface
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
        Next

        Return defaultInterface
    End Function


    ''' <summary>
    ''' True when nic is Up, is not loopback, and has at least one gateway whose text differs from
    ''' baa.ben.tT. Nothing, no gateways or any exception give False.
    ''' </summary>
    Public Shared Function isDefaultNetworkAdapter(nic As System.Net.NetworkInformation.NetworkInterface) As Boolean

        Try
            If nic Is Nothing Then Return False

            For Each gatewayAddr In nic.GetIPProperties().GatewayAddresses
                If nic.OperationalStatus <> System.Net.NetworkInformation.OperationalStatus.Up Then

                Else
                    If nic.NetworkInterfaceType = System.Net.NetworkInformation.NetworkInterfaceType.Loopback Then Continue For
                    Try
                        If gatewayAddr.Address.ToString <> baa.ben.tT Then
                            Return True
                        End If

                    Catch ex As Exception

                    End Try
                End If

            Next

        Catch ex As Exception
        End Try

        Return False

    End Function


    ''' <summary>
    ''' Picks a classful mask from the first byte: the ranges 0-127, 128-191 and 192-223 each return
    ''' their own baa.ben value. Higher first bytes and unparsable text fall through to baa.ben.tT.
    ''' Example: an address whose first byte is 172 takes the 128-191 branch.
    ''' </summary>
    Public Shared Function GetSubnetmaskFromIP(ip As String) As String
        Dim addrRef As IPAddress = Nothing
        If IPAddress.TryParse(ip, addrRef) Then
            Dim bt() As Byte = addrRef.GetAddressBytes
            Dim bt0 As UInt32 = bt(0)
            Select Case bt0
                Case 0 To 127
                    Return baa.ben.vF 'FOR CLASS A 
                Case 128 To 191
                    Return baa.ben.vf 'FOR CLASS B 
                Case 192 To 223
                    Return baa.ben.vG 'FOR CLASS C 
            End Select
        End If
        Return baa.ben.tT
    End Function


    ''' <summary>
    ''' Searches every adapter for an IPv4 unicast address equal to address and returns its mask, or
    ''' IPAddress.None when none matches. Exceptions are not caught.
    ''' </summary>
    Public Shared Function GetSubnetMask(address As IPAddress) As IPAddress
        Dim interfaces As NetworkInformation.NetworkInterface() = NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        For Each nic In interfaces


            For Each uniAddress In nic.GetIPProperties().UnicastAddresses
                If uniAddress.Address.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                    If address.Equals(uniAddress.Address) Then
                        Return uniAddress.IPv4Mask
                    End If
                End If
            Next
        Next
        Return IPAddress.None
    End Function



    ''' <summary>
    ''' Tries TestDNSserver against dns for each test name in turn, returning True on the first
    ''' success. Each attempt has a fixed 2000 ms receive timeout, and elapsed time is checked only
    ''' after a failure. Example: with timeout 3000, the first failure at 2000 ms continues and the
    ''' second failure at 4000 ms returns False. If every name fails within the limit, the function
    ''' ends without a Return and yields the Boolean default, False.
    ''' </summary>
    Public Shared Function isInternetConnectionAvailableViaDNS(dns As String, timeout As Integer) As Boolean
        On Error Resume Next
        Dim randomurls As String() = {
                baa.ben.vg,
                baa.ben.vH,
                baa.ben.vh,
               baa.ben.vI,
               baa.ben.vi,
               baa.ben.vJ
            }
        Dim t0 As Date = Now
        For Each url In randomurls
            If TestDNSserver(dns, url, 2000) = True Then
                Return True
            Else
                Dim ms As Long = (Now - t0).TotalMilliseconds
                If ms > timeout Then
                    Return False
                End If
            End If
        Next
    End Function


    'http://stackoverflow.com/questions/981382/vba-ms-access-determine-if-internet-connection-is-active
    Public Shared Function TestDNSserver(dnsIP As String, UrltConnectionTest As String, Optional DNSReceiveTimeout As Integer = 2000) As Boolean
        ' Builds a query string: baa.ben.vj and baa.ben.vK, then each part of the test name
        ' prefixed by a length character, then baa.ben.vk. It sends this over UDP to port 53 of
        ' dnsIP and waits for one reply. Returns True when a reply arrives and nothing after it
        ' throws. The fields parsed from the reply do not affect the result.
        Dim I As Integer = 0
        Dim Port As Integer = 53
        Dim head As String = baa.ben.vj
        Dim addquestion As String = baa.ben.vK
        Dim tail As String = baa.ben.vk
        Dim Hostname, DomainName, s As String
        Dim lenHost, lenDomain, start As Integer
        Dim e As Byte() = New Byte(255) {}

        Try


            Dim addresFamily As Sockets.AddressFamily = Sockets.AddressFamily.InterNetwork
            ' The socket family follows the server address. An unparsable dnsIP throws
            ' FormatException here, which the outer Catch does not handle because it only catches
            ' SocketException.
            If IPAddress.Parse(dnsIP).AddressFamily = Sockets.AddressFamily.InterNetworkV6 Then

                addresFamily = Sockets.AddressFamily.InterNetworkV6
            End If

            Using udpSocket As New System.Net.Sockets.Socket(addresFamily, SocketType.Dgram, ProtocolType.Udp)


                Try

                    ' Without this timeout, Receive would wait indefinitely on a silent server.
                    ' When it expires, Receive throws and the inner Catch returns False.
                    udpSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReceiveTimeout, DNSReceiveTimeout)

                    Dim serverEndPoint As New Net.IPEndPoint(Net.IPAddress.Parse(dnsIP), Port)


                    Dim StartTick, StopTick As Long
                    Dim resp As String

                    StartTick = DateTime.Now.Ticks
                    Dim urls As String() = {UrltConnectionTest}
                    For I = 0 To urls.Length - 1
                        ' The name is split at its first baa.ben.DR. Each part is prefixed by a
                        ' character whose code is its length; for example, a 9-character part gets
                        ' Chr(9).
                        DomainName = urls(I).Substring(0, urls(I).IndexOf(baa.ben.DR))
                        Hostname = urls(I).Substring(urls(I).IndexOf(baa.ben.DR) + 1, urls(I).Length - urls(I).IndexOf(baa.ben.DR) - 1)
                        s = head & addquestion & Chr(DomainName.Length).ToString & DomainName & Chr(Hostname.Length).ToString & Hostname & tail
                        ' ASCII encoding maps each character to one byte, so length prefixes up to
                        ' 127 are sent unchanged.
                        e = System.Text.Encoding.ASCII.GetBytes(s)

                        udpSocket.SendTo(e, e.Length, SocketFlags.None, serverEndPoint) 'sendpacket to DNS server
                    Next

                    'Receive buffer of 512 bytes, DNS usually doesn`t send more than 512 bytes back 
                    Dim re As Byte() = New Byte(511) {}

                    ' Reads one datagram. The buffer e still holds the sent packet, so its first
                    ' byte can be compared with the reply's.
                    udpSocket.Receive(re)

                    'Check at least first "transaktion" bytes if match DNS hasrespn 
                    If re(0) = e(0) AndAlso re(1) = 49 OrElse re(1) = 50 Then

                        'Check RCODE and RA, RD flags

                        If re(2) = 129 AndAlso re(3) = 128 Then
                            'Get the actual date/time.
                            StopTick = DateTime.Now.Ticks
                            'Get the time used by DNS to return answer on the request, using ticks and math in seconds.
                            resp = Convert.ToString((StopTick - StartTick) / 10000000)


                            Dim RCODE As Integer = re(1)

                            resp = System.Text.Encoding.ASCII.GetString(re)
                            'First name lenght send 
                            lenHost = re(12)
                            ' The offsets assume that the reply's question name starts at byte 12
                            ' with exactly two parts, mirroring the query built above.
                            start = 13
                            DomainName = resp.Substring(start, lenHost)
                            start += lenHost
                            lenDomain = re(start)
                            start += 1
                            Hostname = resp.Substring(start, lenDomain)
                            start = start + lenDomain
                            'Skip the TYPE & CLASS
                            start += 4 + 4

                            'get the address type
                            Dim Atype As Integer = re(start)
                            start = start + 9

                            Dim strIP As String

                            strIP = baa.ben.an

                            Select Case Atype
                                Case 1
                                    'IN A (IPv4)
                                    strIP = re(start).ToString() _
                                  & baa.ben.DR & re(start + 1).ToString() _
                                  & baa.ben.DR & re(start + 2).ToString() _
                                  & baa.ben.DR & re(start + 3).ToString()

                                Case 5
                                    'CNAME

                                Case 6
                                    'SOA

                            End Select

                        End If
                    End If




                    ' SendTo does not connect a UDP socket, so Connected is false here and this
                    ' block is skipped. The Finally and the Using both close the socket.
                    If udpSocket.Connected Then
                        udpSocket.Shutdown(SocketShutdown.Both)
                        udpSocket.Disconnect(False)

                    End If
                Catch
                    Return False
                Finally

                    udpSocket.Close()

                End Try

            End Using

        Catch ex As SocketException
            ' Only SocketException is handled here; the inner Catch already returns False for
            ' errors inside the Using.
            Return False
        End Try
        Return True

    End Function


End Class
End Namespace
