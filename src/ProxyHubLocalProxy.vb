' Runs a local proxy listener and, for each connection, uses the client's process ID to decide
' whether traffic goes through the configured upstream proxies, connects directly, or is blocked.
' Two listener callbacks carry this out. BeforeRequest picks proxies or blocks the request, and
' BeforeDNSResolve answers lookups for qualifying processes through DNS-over-HTTPS servers tried
' in shuffled order, or through the system resolver for others. Both callbacks read
' SelectedProcesses, ProcessPathMustBeMatch and AllowDirectConnection and share the process test
' in _QualifiedProcess. The expected order is to construct, set the properties, call
' StartLocalProxy, and later call StopLocalProxy.
Imports System.Net

Public Class ProxyHubLocalProxy
    Private _listener As ProxyHub.ProxyListener
    ''' <summary>
    ''' Holds the requested default only until the constructor replaces it with the port
    ''' GetNextAvailablePort returns, which can differ from the port passed in.
    ''' </summary>
    Private _localProxyPort As Integer = 18019
    Public Tag As Object
    Public ReadOnly Property ProxyListener As ProxyHub.ProxyListener
        Get
            Return _listener
        End Get
    End Property
    Private _DNSproxy As String
    ''' <summary>
    ''' Passed as the third argument of every instance DoH download in _BeforeDNSResolve. The shared
    ''' ResolveDNS_overHTTPS ignores it.
    ''' </summary>
    Public Property DNSproxy As String
        Get
            Return _DNSproxy
        End Get
        Set(value As String)
            _DNSproxy = value
        End Set
    End Property


    ''' <summary>
    ''' When True, a DoH server must have NoLog set as well as NoFilter to be queried for qualifying
    ''' processes.
    ''' </summary>
    Public Property PreferreNoLogDNS As Boolean = False

    Private _SelectedProcesses As ProcessTree.ProcessHolder()
    ''' <summary>
    ''' Nothing means every process qualifies. Otherwise a process must match an entry by name (or
    ''' its parent's name) or by path, as _QualifiedProcess decides.
    ''' </summary>
    Public Property SelectedProcesses As ProcessTree.ProcessHolder()
        Get
            Return _SelectedProcesses
        End Get
        Set(value As ProcessTree.ProcessHolder())
            _SelectedProcesses = value
        End Set
    End Property

    Private _ProcessPathMustBeMatch As Boolean
    ''' <summary>
    ''' Switches matching from process name, with a parent-name fallback, to a case-insensitive
    ''' comparison of full executable paths with no parent fallback.
    ''' </summary>
    Public Property ProcessPathMustBeMatch As Boolean
        Get
            Return _ProcessPathMustBeMatch
        End Get
        Set(value As Boolean)
            _ProcessPathMustBeMatch = value
        End Set
    End Property

    Private _AllowDirectConnection As Boolean
    ''' <summary>
    ''' For non-qualifying processes, True lets requests go direct with system DNS. False blocks the
    ''' request and returns no DNS results.
    ''' </summary>
    Public Property AllowDirectConnection As Boolean
        Get
            Return _AllowDirectConnection
        End Get
        Set(value As Boolean)
            _AllowDirectConnection = value
        End Set
    End Property
    Private _BeforeDNSResolveHandlerEnabled As Boolean = True

    Public Property BeforeDNSResolveHandlerEnabled As Boolean
        Get
            Return _BeforeDNSResolveHandlerEnabled
        End Get
        Set(value As Boolean)
            ' Skipping unchanged values avoids needless handler churn. The re-attach is safe at
            ' any time because _attachBeforeDNSResolve removes before it adds.
            If _BeforeDNSResolveHandlerEnabled = value Then Return
            _BeforeDNSResolveHandlerEnabled = value
            Me._attachBeforeDNSResolve()
        End Set
    End Property
    Private _Proxies As List(Of ProxyHub.ProxyInfo)
    ''' <summary>
    ''' Shared, so one lock serialises every instance. It covers only reading and replacing the list
    ''' reference, and the getter hands out the same list object.
    ''' </summary>
    Private Shared lock As New Object
    Public Property Proxies As List(Of ProxyHub.ProxyInfo)
        Get
            SyncLock lock
                Return _Proxies
            End SyncLock
        End Get
        Set(value As List(Of ProxyHub.ProxyInfo))
            SyncLock lock
                _Proxies = value
            End SyncLock

        End Set
    End Property

    ''' <summary>
    ''' The GlobalSettings assignments are made on the type, so they apply beyond this instance. The
    ''' DNS handler is deliberately not attached here; StartLocalProxy attaches it.
    ''' </summary>
    Public Sub New(port As Integer)
        ProxyHub.GlobalSettings.AllowHopByHopHeaders = False
        ProxyHub.GlobalSettings.RemovePrivacyLeakHeaders = True
        Dim ip As IPAddress = IPAddress.Parse(baa.ben.amI)
        _localProxyPort = MM.Network.NetworkHelper.GetNextAvailablePort(port)
        _listener = New ProxyHub.ProxyListener(ip, _localProxyPort)
        AddHandler _listener.BeforeRequest, AddressOf _listener_BeforeRequest
        _InitDOHServers()


    End Sub
    ''' <summary>
    ''' The DNS handler is attached before the server starts, so no early lookup can bypass
    ''' _BeforeDNSResolve.
    ''' </summary>
    Public Sub StartLocalProxy()
        _attachBeforeDNSResolve()
        _listener.START_INTERNAL_SERVER()

    End Sub
    ''' <summary>
    ''' Remove-then-add keeps at most one subscription. RemoveHandler on a handler that is not
    ''' attached does nothing in VB.
    ''' </summary>
    Private Sub _attachBeforeDNSResolve()
        If _listener Is Nothing Then Return
        RemoveHandler _listener.BeforeDNSResolve, AddressOf _BeforeDNSResolve
        If _BeforeDNSResolveHandlerEnabled Then
            AddHandler _listener.BeforeDNSResolve, AddressOf _BeforeDNSResolve
        End If
    End Sub
    Public Sub StopLocalProxy()
        ' Errors are swallowed so that stopping twice, or after a failed start, does not throw to
        ' the caller.
        Try ' if we delete _listener any time, then it gets disposed 
            If _listener IsNot Nothing Then
                _listener.STOP_INTERNAL_SERVER()
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private DOHServers As List(Of DNShelperDOH.DOHServer)

    ''' <summary>
    ''' Fills the list only when it is empty, so repeated calls keep the existing servers. Every
    ''' entry is marked NoFilter, which makes it eligible in _BeforeDNSResolve.
    ''' </summary>
    Private Sub _InitDOHServers()

        If DOHServers Is Nothing OrElse DOHServers.Count < 1 Then
            DOHServers = New List(Of DNShelperDOH.DOHServer)
            Dim DOHServer As New DNShelperDOH.DOHServer
            DOHServer.URL = baa.ben.amb
            DOHServer.URL = baa.ben.anI
            DOHServer.NoFilter = True
            DOHServers.Add(DOHServer)

            DOHServer = New DNShelperDOH.DOHServer
            DOHServer.URL = baa.ben.amC
            DOHServer.URL = baa.ben.ani
            DOHServer.NoFilter = True
            DOHServers.Add(DOHServer)

            DOHServer = New DNShelperDOH.DOHServer
            DOHServer.URL = baa.ben.amc
            DOHServer.URL = baa.ben.anJ
            DOHServer.NoFilter = True
            DOHServers.Add(DOHServer)

        End If
    End Sub
    ''' <summary>
    ''' The holder is ByRef and the listener reads e.Results afterwards. Blocked processes get
    ''' Nothing, qualifying ones get DoH answers, and others get system DNS answers.
    ''' </summary>
    Private Sub _BeforeDNSResolve(ByRef e As ProxyHub.BeforeDNSHolder)
        Try
            Dim IsSelectedProcess As Boolean = False
            Dim IsQualifiedProcess As Boolean = _QualifiedProcess(e.ClientProcessPID)
            If IsQualifiedProcess Then
                IsSelectedProcess = True
                Debug.WriteLine(baa.ben.anj)
            Else
                If AllowDirectConnection Then
                    Debug.WriteLine(baa.ben.anK)
                    IsSelectedProcess = False
                Else
                    Debug.WriteLine(baa.ben.ank)
                    e.Results = Nothing
                    Return
                End If

            End If
            If IsSelectedProcess Then
                ' Keeps only NoFilter servers, and also NoLog ones when PreferreNoLogDNS is set.
                ' The shuffle spreads lookups across servers.
                Dim DOHServersList As New List(Of DNShelperDOH.DOHServer)
                For Each item In DOHServers
                    If item.NoFilter = True Then
                        If PreferreNoLogDNS Then
                            If item.NoLog = True Then
                                DOHServersList.Add(item)
                            Else
                                ' ignore
                            End If
                        Else

                            DOHServersList.Add(item)

                        End If


                    End If
                Next
                MM.list.Shuffle(DOHServersList)
                ' Built once per lookup and appended to each server's FullQueryUrl in the loop
                ' below.
                Dim urlquery As String = ProxyHub.DNSResolver.DnsOverHTTPS.Create_DNSoverHTTPS_Query(e.HostName, False)
                Dim result() As Byte = Nothing
                Dim max As Integer = 4
                ' With 3 servers, Math.Min(4, 2) = 2, so indices 0 to 2 are each tried once. An
                ' empty list gives 0 To -1, so no attempt is made and e.Results stays as the
                ' listener supplied it.
                Dim mimn As Integer = Math.Min(max, DOHServersList.Count - 1)
                For loopcount = 0 To mimn

                    Dim stop_and_use_RFC8427_format_As_primary_not_ietf_Json As Boolean = False
                    If stop_and_use_RFC8427_format_As_primary_not_ietf_Json Then
                        Try
                            Dim url = DOHServersList(loopcount).URL + baa.ben.anL + e.HostName
                            System.Diagnostics.Debug.WriteLine(url)
                            Dim UseragentStr = MM.GF.GetUserAgentString()
                            Dim followredirects = False
                            Dim _c = New CURL.CURLcore
                            _c.URL = url
                            _c.AllowInsecure = False
                            _c.FollowRedirects = followredirects
                            _c.TimeOut_LastDataSeenInSeconds = 30
                            _c.TimeOut_ConnectionToServerInSeconds = 30
                            _c.UserAgent = UseragentStr
                            _c.AddHeader(baa.ben.anl, baa.ben.anM)
                            _c.EncodingDefault = System.Text.Encoding.UTF8
                            _c.DownloadBytes()

                            If _c.Success Then
                                result = _c.Data
                            Else
                                Throw _c.Error
                            End If
                            Dim ietfJson = System.Text.Encoding.UTF8.GetString(result)
                            Dim googleDNS = ProxyHub.DNSResolver.DnsOverHTTPS.DNSJson.GoogleDNSResponse.Parse(ietfJson)

                            Dim output As New List(Of IPAddress)

                            For Each itemANS In googleDNS.Answer
                                If itemANS.type = 1 Then
                                    Dim ip As IPAddress = Nothing
                                    If IPAddress.TryParse(itemANS.data, ip) Then
                                        output.Add(ip)
                                    End If

                                End If
                            Next
                            e.Results = output.ToArray
                            Exit For
                        Catch ex As Exception
                            Continue For
                        End Try
                    Else ' use current ietf Json format
                        Try
                            Dim url = DOHServersList(loopcount).FullQueryUrl + urlquery
                            System.Diagnostics.Debug.WriteLine(url)
                            Dim UseragentStr = MM.GF.GetUserAgentString()
                            Dim followredirects = False
                            result = CURL.DownloadSmallFiles_Byte(url, baa.ben.an, DNSproxy, 30000, True, UseragentStr, followredirects, baa.ben.an, False)
                            ' A reply of 10 bytes or fewer, or one that parses to Nothing, counts
                            ' as a failure and the next server is tried. The first parsed answer
                            ' ends the loop.
                            If result IsNot Nothing AndAlso result.Length > 10 Then
                                Dim res As List(Of IPAddress) = ProxyHub.DNSResolver.DnsOverHTTPS.ResolveDNS_From_DNSoverHTTPS_Response(result, False)
                                If res Is Nothing Then
                                    Continue For
                                Else

                                    e.Results = res.ToArray
                                    Exit For

                                End If
                            End If
                        Catch ex As Exception
                            ' A failing server, such as one that times out or throws on parse,
                            ' only moves the loop on to the next server.
                            Continue For
                        End Try
                    End If


                Next
            Else 'resolve the normal Way

                Dim IPAddressResolved As IPAddress = Nothing
                ' An IP literal is returned as is without a lookup. Host names go through
                ' toPunycodeIDN before the system lookup.
                If Not IPAddress.TryParse(e.HostName, IPAddressResolved) Then
                    e.Results = System.Net.Dns.GetHostAddresses(MM.GF.toPunycodeIDN(e.HostName))
                Else
                    e.Results = {IPAddressResolved}
                End If


            End If

            ' Logging has its own Try so a failure while printing cannot reach the outer handler.
            Try
                If e.Results IsNot Nothing Then
                    Debug.WriteLine(e.HostName)
                    For Each item In e.Results
                        Debug.WriteLine(item)
                    Next
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' Reached, for example, when GetHostAddresses throws for an unknown name. e.Results
            ' keeps whatever was set before the failure.
            Debug.WriteLine(baa.ben.anm & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Standalone and shared, so it uses none of the instance settings. It builds its own
    ''' three-server list in fixed order and sends a random alphanumeric user agent whose length
    ''' comes from GetRandomNumber(32, 128). It returns Nothing when every server fails.
    ''' </summary>
    Public Shared Function ResolveDNS_overHTTPS(HostNameNotIP As String) As List(Of IPAddress)
        Try
            Dim DOHServersList As New List(Of DNShelperDOH.DOHServer)


            Dim DOHServer As New DNShelperDOH.DOHServer
            DOHServer.URL = baa.ben.amb
            DOHServer.NoFilter = True
            DOHServersList.Add(DOHServer)

            DOHServer = New DNShelperDOH.DOHServer
            DOHServer.URL = baa.ben.amC
            DOHServer.NoFilter = True
            DOHServersList.Add(DOHServer)

            DOHServer = New DNShelperDOH.DOHServer
            DOHServer.URL = baa.ben.amc
            DOHServer.NoFilter = True
            DOHServersList.Add(DOHServer)

            Dim urlquery As String = ProxyHub.DNSResolver.DnsOverHTTPS.Create_DNSoverHTTPS_Query(HostNameNotIP, False)
            Dim result() As Byte = Nothing
            Dim max As Integer = 4
            Dim mimn As Integer = Math.Min(max, DOHServersList.Count - 1)
            For loopcount = 0 To mimn

                Try
                    Dim url = DOHServersList(loopcount).FullQueryUrl + urlquery
                    System.Diagnostics.Debug.WriteLine(url)
                    Dim UseragentStr = MM.GF.RandomAlphaNumaricStringGen(MM.GF.GetRandomNumber(32, 128))
                    Dim followredirects = False
                    result = CURL.DownloadSmallFiles_Byte(url, baa.ben.an, baa.ben.uq, 30000, True, UseragentStr, followredirects, baa.ben.an, False)
                    If result IsNot Nothing AndAlso result.Length > 10 Then
                        Dim res As List(Of IPAddress) = ProxyHub.DNSResolver.DnsOverHTTPS.ResolveDNS_From_DNSoverHTTPS_Response(result, False)
                        If res IsNot Nothing Then
                            ' ToArray then ToList hands the caller a new list rather than the
                            ' parser's own.
                            Return res.ToArray().ToList
                        End If
                    End If
                Catch ex As Exception
                    Continue For
                End Try
            Next
        Catch ex As Exception

        End Try
        Return Nothing

    End Function
    ''' <summary>
    ''' Resets request.Proxies to an empty list so only the qualifying branch below can fill it. Any
    ''' exception blocks the request.
    ''' </summary>
    Private Sub _listener_BeforeRequest(listener As ProxyHub.ProxyListener, ByRef request As ProxyHub.RequestInfo)
        Try
            request.Proxies = New List(Of ProxyHub.ProxyInfo)

            Debug.WriteLine(baa.ben.anN & request.ProcessID.ToString)
            If request.Headers IsNot Nothing Then
                Debug.WriteLine(baa.ben.ann & request.Headers.header(baa.ben.anO))
            End If
            ' A snapshot taken under the lock, so a concurrent Proxies assignment cannot change
            ' the list partway through this request.
            Dim pcxyLst As List(Of ProxyHub.ProxyInfo) = Nothing
            SyncLock lock
                pcxyLst = _Proxies
            End SyncLock

            Dim _ProxiesCount As Integer = 0
            If pcxyLst IsNot Nothing AndAlso pcxyLst.Count > 0 Then
                _ProxiesCount = pcxyLst.Count
            End If
            Dim IsQualifiedProcess As Boolean = _QualifiedProcess(request.ProcessID)
            If IsQualifiedProcess Then
                ' A qualifying process with no configured proxies leaves request.Proxies empty and
                ' is only logged, not blocked.
                If _ProxiesCount > 0 Then
                    request.Proxies.AddRange(pcxyLst)
                    Debug.WriteLine(baa.ben.ano)
                Else
                    Debug.WriteLine(baa.ben.anP & request.ProcessID.ToString)
                End If

            Else
                If AllowDirectConnection Then
                    Debug.WriteLine(baa.ben.anP)
                Else
                    Debug.WriteLine(baa.ben.anp)
                    request.BlockRequest = True
                End If


            End If
        Catch ex As Exception
            Debug.WriteLine(baa.ben.anQ & ex.Message)
            request.BlockRequest = True
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for every PID when SelectedProcesses is Nothing. Name matching uses an
    ''' OrdinalIgnoreCase set, so "Chrome" matches "chrome".
    ''' </summary>
    Private Function _QualifiedProcess(p As Integer) As Boolean
        Dim res As Boolean = False
        If SelectedProcesses Is Nothing Then
            res = True
        Else
            Dim Proc As Process = Process.GetProcessById(p)
            Dim parentProc As Process = Nothing
            Try
            Dim procNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each item In SelectedProcesses
                procNames.Add(item.ProcessName)
            Next
            ' Failing to find the parent is ignored. The parent then simply gives no name-based
            ' match.
            Try
                parentProc = MM.ProcessH.ParentProcessUtilities.GetParentProcess(Proc.Handle)
            Catch ex As Exception

            End Try

            If ProcessPathMustBeMatch Then

                Dim ProcPath = MM.ProcessH.GetProcessExecutablePath(Proc.Id)
                For Each item In SelectedProcesses
                    If String.Compare(item.path, ProcPath, True) = 0 Then
                        res = True
                        Exit For
                    End If
                Next
            Else ' process name first
                If procNames.Contains(Proc.ProcessName) Then
                    res = True
                Else
                    If parentProc IsNot Nothing Then
                        If procNames.Contains(parentProc.ProcessName) Then
                            res = True
                        End If
                    End If
                End If
            End If
            Finally
                ' Disposes both Process objects whichever branch returned, releasing the handles
                ' opened above.
                If parentProc IsNot Nothing Then parentProc.Dispose()
                Proc.Dispose()
            End Try

        End If

        Return res
    End Function

End Class
