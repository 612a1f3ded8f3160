' Queries the machine's network state through the .NET NetworkInformation APIs: TCP listeners,
' free ports, active adapters and per-adapter traffic. Adapter lookups wrap each system
' NetworkInterface in NetworkInterfaceEx. Most lookups skip loopback and any adapter whose name or
' description contains the baa.ben.UU text, and rank the rest by received bytes.
' ShowNetworkInterfaceTraffic keeps the last reading per adapter name in a shared dictionary under
' a lock. Its speeds therefore come from the difference between two successive calls, and the
' first call for an adapter reports zero speed. Most methods swallow exceptions and return an
' empty list, False or Nothing instead.
Namespace MM
Partial Public Class Network


    Public Class NetworkHelper

        Private Shared _MinBytesSent As Long
        Private Shared _MinBytesReceived As Long




        ''' <summary>
        ''' Last reading stored for one adapter: the cumulative IPv4 byte counters and the time they
        ''' were read. It is the baseline for the next speed calculation.
        ''' </summary>
        Private Class NetworkInterfaceTrafficSpeed
            Public BytesSent As Long
            Public BytesReceived As Long
            Public time As Date
        End Class

        ''' <summary>
        ''' Keyed by adapter Name, so two adapters that share a name would also share one baseline.
        ''' Entries are added on an adapter's first read and are not removed by this class; read and
        ''' write it only while holding LockThread.
        ''' </summary>
        Private Shared dicNetworks As New Dictionary(Of String, NetworkInterfaceTrafficSpeed)
        ''' <summary>
        ''' Serialises ShowNetworkInterfaceTraffic so concurrent callers cannot read and update the
        ''' same baseline at the same time.
        ''' </summary>
        Private Shared LockThread As New Object


        ''' <summary>
        ''' Snapshot returned by ShowNetworkInterfaceTraffic: cumulative IPv4 counters plus speeds
        ''' in bytes per second since the previous call for the same adapter name.
        ''' </summary>
        Public Class NetworkInterfaceTrafficReport
            Public BytesSent As Long
            Public BytesReceived As Long
            Public PacketReceived As Long
            Public PacketSent As Long
            Public DownLoadSpeed As Double
            Public UpLoadSpeed As Double


            ''' <summary>
            ''' Each AppendFormat call passes baa.ben.aR together with a scaled value. Speeds are
            ''' divided by 1024 and byte totals by 1024*1024, so 3,145,728 received bytes is passed
            ''' as 3.0. Packet counts are passed unscaled.
            ''' </summary>
            Public Overrides Function ToString() As String
                Dim sb As New System.Text.StringBuilder

                sb.AppendFormat(baa.ben.BMO, baa.ben.aR, DownLoadSpeed / 1024)
                sb.AppendFormat(baa.ben.BMo, baa.ben.aR, UpLoadSpeed / 1024)

                sb.AppendFormat(baa.ben.BMP, baa.ben.aR, BytesSent / (1024 * 1024))
                sb.AppendFormat(baa.ben.BMp, baa.ben.aR, BytesReceived / (1024 * 1024))

                sb.AppendFormat(baa.ben.BMQ, baa.ben.aR, PacketSent)
                sb.AppendFormat(baa.ben.BMq, baa.ben.aR, PacketReceived)


                Return sb.ToString
            End Function
        End Class





        ''' <summary>
        ''' Asks IPGlobalProperties for every listening TCP endpoint and keeps only the IPv4 ones.
        ''' An exception ends the scan and returns whatever was collected so far, which is empty if
        ''' the query itself failed.
        ''' </summary>
        Public Shared Function GetActiveTcpListeners_IPv4() As List(Of Net.IPEndPoint)
            Dim ls As New List(Of System.Net.IPEndPoint)
            Try
                Dim globalProps As System.Net.NetworkInformation.IPGlobalProperties = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()
                Dim tcpEndPoints() As Net.IPEndPoint = globalProps.GetActiveTcpListeners()

                For Each tcpEndPoint In tcpEndPoints
                    If tcpEndPoint.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                        ls.Add(tcpEndPoint)
                    End If
                Next


            Catch ex As Exception
            End Try
            Return ls

        End Function

        ''' <summary>
        ''' Same scan as the IPv4 version, but it keeps only InterNetworkV6 endpoints.
        ''' </summary>
        Public Shared Function GetActiveTcpListeners_IPv6() As List(Of Net.IPEndPoint)
            Dim ls As New List(Of System.Net.IPEndPoint)
            Try
                Dim globalProps As System.Net.NetworkInformation.IPGlobalProperties = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()
                Dim tcpEndPoints() As Net.IPEndPoint = globalProps.GetActiveTcpListeners()

                For Each tcpEndPoint In tcpEndPoints
                    If tcpEndPoint.AddressFamily = System.Net.Sockets.AddressFamily.InterNetworkV6 Then

                        ls.Add(tcpEndPoint)
                    End If
                Next

            Catch ex As Exception
            End Try
            Return ls

        End Function

        ''' <summary>
        ''' Returns the listeners of both address families, with no filtering.
        ''' </summary>
        Public Shared Function GetActiveTcpListeners_All() As List(Of Net.IPEndPoint)
            Dim ls As New List(Of System.Net.IPEndPoint)
            Try
                Dim globalProps As System.Net.NetworkInformation.IPGlobalProperties = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()
                Dim tcpEndPoints() As Net.IPEndPoint = globalProps.GetActiveTcpListeners()


                ls.AddRange(tcpEndPoints)


            Catch ex As Exception
            End Try
            Return ls


        End Function


        ''' <summary>
        ''' A port counts as taken if any TCP listener or any active TCP connection uses it as its
        ''' local port, on any address; UDP use is not checked. Any exception reports the port as
        ''' unavailable, so GetNextAvailablePort moves on to the next number.
        ''' </summary>
        Public Shared Function isPortAvailable(port2Check As UInt16) As Boolean
            Try
                'Check if port Server is running on is actually available 
                Dim ipProperties As System.Net.NetworkInformation.IPGlobalProperties = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties()
                Dim tcpConnInfoArray As System.Net.NetworkInformation.TcpConnectionInformation() = ipProperties.GetActiveTcpConnections()


                Dim AllDotNetTCPListeners As System.Net.IPEndPoint() = ipProperties.GetActiveTcpListeners()

                For Each endpoint As System.Net.IPEndPoint In AllDotNetTCPListeners
                    If endpoint.Port = port2Check Then
                        Return False
                    End If
                Next

                ' This also rejects ports held by existing connections, not only by listening
                ' sockets.
                For Each tcpi As System.Net.NetworkInformation.TcpConnectionInformation In tcpConnInfoArray
                    If tcpi.LocalEndPoint.Port = port2Check Then
                        Return False
                    End If
                Next


                Return True

            Catch ex As Exception
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Scans upward from StartingPort until isPortAvailable says yes or the port reaches 65535.
        ''' At 65535 the loop stops and returns that value even if it is taken, so the increment
        ''' never overflows UInt16. Example: if 25647 and 25648 are in use and 25649 is free, the
        ''' result is 25649.
        ''' </summary>
        Public Shared Function GetNextAvailablePort(StartingPort As UInt16) As Integer
            While isPortAvailable(StartingPort) = False And StartingPort < UInt16.MaxValue
                StartingPort = StartingPort + Convert.ToUInt16(1)
            End While
            Return StartingPort
        End Function


        ''' <summary>
        ''' Returns the name of the first entry from GetActiveNetworkAdapters, which is the adapter
        ''' with the most received bytes. Returns baa.ben.an when no adapter qualifies.
        ''' </summary>
        Public Shared Function GetActiveNetworkAdapterName(AssumeActiveOnlyBytesReceivedGreaterThanZEORO As Boolean) As String
            On Error Resume Next
            Dim ls As List(Of NetworkInterfaceEx) = GetActiveNetworkAdapters(AssumeActiveOnlyBytesReceivedGreaterThanZEORO)
            If ls.Count > 0 Then
                Return ls(0).Name
            End If
            Return baa.ben.an
        End Function


        ''' <summary>
        ''' Collects adapters that have seen traffic, ranked by IPv4 received bytes, highest first.
        ''' With the flag True only BytesReceived &gt; 0 counts. With the flag False traffic in
        ''' either direction counts, but ranking still uses received bytes. The key is the negated
        ''' count, so the SortedDictionary's ascending order puts the busiest adapter first.
        ''' Example: counts of 500 and 9000 give keys -500 and -9000, so the 9000-byte adapter comes
        ''' first.
        ''' </summary>
        Public Shared Function GetActiveNetworkAdapters(AssumeActiveOnlyBytesReceivedGreaterThanZEORO As Boolean) As List(Of NetworkInterfaceEx)
            Dim lsActiveNics As New List(Of NetworkInterfaceEx)
            Try
                Dim lsInterfaces As New SortedDictionary(Of Long, List(Of NetworkInterfaceEx))
                Dim nics As Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                For Each Nic In nics
                    If Nic.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Loopback Then
                        Continue For
                    End If
                    'IGNORE VPN
                    If Nic.Description.IndexOf(baa.ben.UU(), StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                       Nic.Name.IndexOf(baa.ben.UU(), StringComparison.OrdinalIgnoreCase) >= 0 Then
                        Continue For
                    End If
                    Dim adapter As New NetworkInterfaceEx(Nic)


                    Dim ipstats As Net.NetworkInformation.IPv4InterfaceStatistics = Nic.GetIPv4Statistics()

                    'Add to the List ONLY if has traffic on it
                    If AssumeActiveOnlyBytesReceivedGreaterThanZEORO Then
                        If ipstats.BytesReceived > 0 Then
                            AddRanked(lsInterfaces, -ipstats.BytesReceived, adapter)
                        End If
                    Else
                        If ipstats.BytesReceived > 0 OrElse ipstats.BytesSent > 0 Then
                            AddRanked(lsInterfaces, -ipstats.BytesReceived, adapter)
                        End If
                    End If

                Next


                ' Adapters are copied out only here, in key order. An exception anywhere earlier
                ' therefore leaves the result empty.
                For Each k In lsInterfaces.Keys
                    lsActiveNics.AddRange(lsInterfaces(k))
                Next

            Catch ex As Exception
            End Try

            Return lsActiveNics
        End Function

        ''' <summary>
        ''' Appends adapter to the bucket for key, creating the bucket on first use. Adapters with
        ''' equal byte counts are kept in discovery order instead of colliding in
        ''' SortedDictionary.Add.
        ''' </summary>
        Private Shared Sub AddRanked(d As SortedDictionary(Of Long, List(Of NetworkInterfaceEx)), key As Long, adapter As NetworkInterfaceEx)
            If Not d.ContainsKey(key) Then
                d.Add(key, New List(Of NetworkInterfaceEx))
            End If
            d(key).Add(adapter)
        End Sub

        ''' <summary>
        ''' Lists only Ethernet and Wireless80211 adapters, which also rules out tunnel and loopback
        ''' types. Optionally it keeps only those that are Up, and it drops any whose name or
        ''' description contains baa.ben.UU. The per-adapter Try skips an adapter that throws
        ''' without aborting the scan. The result is ordered by received bytes, highest first.
        ''' </summary>
        Public Shared Function GetAllNetworkAdapters(ListOnlyOpretionalStatusUP As Boolean) As List(Of NetworkInterfaceEx)
            Dim ls As New List(Of NetworkInterfaceEx)
            Try
                Dim nics As Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

                For Each Nic In nics
                    Try
                        If Nic.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Tunnel Then
                            Continue For
                        End If


                        If Nic.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Loopback Then
                            Continue For
                        End If

                        If Nic.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Ethernet AndAlso
                           Nic.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Wireless80211 Then
                            Continue For
                        End If

                        If ListOnlyOpretionalStatusUP = True Then
                            If Nic.OperationalStatus <> Net.NetworkInformation.OperationalStatus.Up Then
                                Continue For
                            End If
                        End If

                        'ignore VPNs
                        If Nic.Description.IndexOf(baa.ben.UU(), StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                           Nic.Name.IndexOf(baa.ben.UU(), StringComparison.OrdinalIgnoreCase) >= 0 Then
                            Continue For
                        End If

                        Dim adapter As NetworkInterfaceEx
                        adapter = New NetworkInterfaceEx(Nic)

                        ls.Add(adapter)
                    Catch ex As Exception
                    End Try
                Next
                ' The comparison calls BytesReceived on each wrapper, which re-reads live
                ' statistics. The order therefore reflects the counters at sort time, and
                ' unreadable adapters count as 0.
                ls.Sort(NetworkInterfaceEx.SortByBytesReceived_DESC)
            Catch ex As Exception
            End Try
            Return ls
        End Function

        ''' <summary>
        ''' Looks for an exact, case-sensitive match on Name across all adapters, with no status or
        ''' type filter. Returns Nothing if no adapter matches or enumeration fails.
        ''' </summary>
        Public Shared Function GetActiveNetworkAdapterByName(Name As String) As NetworkInterfaceEx
            Try
                Dim nics As Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                For Each Nic In nics
                    If String.CompareOrdinal(Nic.Name, Name) = 0 Then
                        Return New NetworkInterfaceEx(Nic)
                    End If
                Next
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the counters for nic plus upload and download speeds in bytes per second. Speeds
        ''' are measured against the reading stored by the previous call for an adapter of the same
        ''' name. Returns an empty report for Nothing, and Nothing on any exception.
        ''' </summary>
        Public Shared Function ShowNetworkInterfaceTraffic(nic As Net.NetworkInformation.NetworkInterface) As NetworkInterfaceTrafficReport


            Try
                SyncLock LockThread
                    Dim rp As New NetworkInterfaceTrafficReport

                    If nic Is Nothing Then
                        Return rp
                    End If
                    Dim T0 As Date = Date.Now

                    Dim ipstats As System.Net.NetworkInformation.IPv4InterfaceStatistics = nic.GetIPv4Statistics()

                    If dicNetworks.ContainsKey(nic.Name) Then
                        Dim prev As NetworkInterfaceTrafficSpeed = dicNetworks(nic.Name)

                        With rp
                            .BytesSent = ipstats.BytesSent
                            .BytesReceived = ipstats.BytesReceived
                            .PacketReceived = ipstats.UnicastPacketsReceived
                            .PacketSent = ipstats.UnicastPacketsSent


                            ' Speed is 1000 * delta bytes / elapsed ms. Example: 2,000,000 more
                            ' bytes received over 4000 ms gives 500,000 bytes/s. Elapsed time is
                            ' converted to whole milliseconds. Zero, meaning two calls within the
                            ' same millisecond, reports zero instead of dividing by zero.
                            Dim elapased As Long = (T0 - prev.time).TotalMilliseconds

                            If elapased > 0 Then
                                .UpLoadSpeed = (1000 * (.BytesSent - prev.BytesSent)) / (elapased)
                                .DownLoadSpeed = (1000 * (.BytesReceived - prev.BytesReceived)) / (elapased)
                            Else
                                .DownLoadSpeed = 0
                                .UpLoadSpeed = 0
                            End If

                            ' Moving the baseline to this reading makes the next call measure only
                            ' the interval starting now.
                            prev.BytesReceived = .BytesReceived
                            prev.BytesSent = .BytesSent
                            prev.time = T0
                        End With

                    Else
                        'first read
                        Dim prev As New NetworkInterfaceTrafficSpeed
                        With rp
                            .BytesSent = ipstats.BytesSent
                            .BytesReceived = ipstats.BytesReceived
                            .PacketReceived = ipstats.UnicastPacketsReceived
                            .PacketSent = ipstats.UnicastPacketsSent


                            .DownLoadSpeed = 0
                            .UpLoadSpeed = 0

                            prev.BytesReceived = .BytesReceived
                            prev.BytesSent = .BytesSent
                            prev.time = T0
                        End With
                        ' The first call for this name only records the baseline and reports zero
                        ' speed. A meaningful speed needs a second call later.
                        dicNetworks.Add(nic.Name, prev)
                    End If

                    Return rp
                End SyncLock


            Catch ex As Exception
            End Try

            Return Nothing

        End Function


        ''' <summary>
        ''' Runs the program named by baa.ben.um, with arguments from baa.ben.atz, in a hidden
        ''' window and blocks until it exits. True means it started and finished, whatever its exit
        ''' code. False means starting or waiting threw.
        ''' </summary>
        Public Shared Function FlushDNSCache() As Boolean
            Try
                Using p As New Process
                    With p.StartInfo
                        .WindowStyle = ProcessWindowStyle.Hidden
                        .FileName = baa.ben.um
                        .Arguments = baa.ben.atz()
                    End With
                    p.Start()
                    p.WaitForExit()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try

        End Function


    End Class

End Class
End Namespace
