' Measures how anonymous one proxy is and which protocol it speaks. It fetches an IP-echo page
' through the proxy with the CURL helper and compares what that page saw with this machine's own
' public IP. Start queues StartAnonymityCheck on the thread pool, and that method first resolves
' the real IP. It then either probes HTTPS, SOCKS4, SOCKS4A and SOCKS5 in parallel or, when the
' proxy already names a protocol, probes that one against two check URLs. When a second successful
' reading is lower than the first, that lower level is written into the proxy item's Anonymity,
' and the chosen details are validated before Completed reports the outcome.
Imports System.Threading

Public Class AnonymityCheckerClass
    ''' <summary>
    ''' Delegate for Task completed or failed event
    ''' </summary>
    Public Delegate Sub CompletedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal ex As Exception, ByVal result As ProxyItem, ByVal ProxyTypeDetails As ProxyHelperClass.ProxyTypeDetails)
    ''' <summary>
    ''' Raised from the pool thread that ran the check, not the thread that called Start, and only
    ''' while cancel has not been called. ex is Nothing on success. result is this instance's
    ''' ProxyItem, with Anonymity updated when a level was found. ProxyTypeDetails can be set even
    ''' when ex is not Nothing, for example when its RealIP fails validation.
    ''' </summary>
    Public Event Completed As CompletedEventHandler

    ''' <summary>
    ''' Section from which the failure message is looked up when the validation at the end of
    ''' StartAnonymityCheck rejects the chosen details.
    ''' </summary>
    Private exceptionsLangSection As [String] = Localization.LANG_KEYS.AnonymityChecker_Exceptions  '"AnonymityChecker_Exceptions"

    ''' <summary>
    ''' Set once by a constructor. The worker reads its address, port and ProxyType and writes
    ''' Anonymity back, so the caller sees the new level through the object passed to Completed.
    ''' </summary>
    Private _proxyItem As ProxyItem = Nothing
    ''' <summary>
    ''' Cleared at the start of each run and set only by the outer Catch, so the value passed to
    ''' Completed belongs to the current run.
    ''' </summary>
    Private _exception As Exception = Nothing
    ''' <summary>
    ''' Timeout in milliseconds for every download made through the proxy; Start overwrites this
    ''' default before queuing work. The own-IP lookups use their own fixed 10 and 5 second limits
    ''' instead.
    ''' </summary>
    Private ___timeout_MS As Integer = 20000 '20 sec 
    ''' <summary>
    ''' Once set, it stays set: later Start calls queue nothing, and a run already in flight keeps
    ''' downloading but raises no Completed event.
    ''' </summary>
    Private _shouldStop As Boolean = False

    ''' <summary>
    ''' Holds one protocol probe's outcome. The parallel loop creates one only when the probe
    ''' reported a nonzero level, so Nothing means that protocol threw, returned nothing or gave a
    ''' zero level.
    ''' </summary>
    Private Class CheckResultClass
        Public _type As ProxyHelperClass.ProxyType
        ''' <summary>
        ''' Copied from the details' ProxyType field, which this class uses as the anonymity level
        ''' (it is also what ends up in Anonymity), not as the protocol.
        ''' </summary>
        Public _lvl As ProxyHelperClass.ProxyAnonymityType
        Public _details As ProxyHelperClass.ProxyTypeDetails
    End Class

    Public Sub New(ByVal Proxy_ As ProxyItem)
        Me._proxyItem = Proxy_
    End Sub

    ''' <summary>
    ''' Builds a ProxyItem with only address and port, so its ProxyType keeps whatever default
    ''' ProxyItem gives it; if that is 1 or less, the run probes all four protocols.
    ''' </summary>
    Public Sub New(ByVal ProxyIP As String, ByVal Port As Integer)
        Me._proxyItem = New ProxyItem() With {.IPaddress = ProxyIP, .Port = Port}
    End Sub


    ''' <summary>
    ''' Returns at once; the outcome arrives only through Completed. Each call queues a separate
    ''' run, and runs on one instance share _exception, the timeout and the proxy item.
    ''' </summary>
    Public Sub Start(ByVal timeoutms As Integer)
        If _shouldStop Then Return
        ___timeout_MS = timeoutms
        ThreadPool.QueueUserWorkItem(AddressOf StartAnonymityCheck)
    End Sub

    ''' <summary>
    ''' Only sets the flag. It does not abort curl downloads already running; it stops Start from
    ''' queuing new runs and suppresses the Completed event.
    ''' </summary>
    Public Sub cancel()
        _shouldStop = True
    End Sub
    ''' <summary>
    ''' Runs on a pool thread; d is the state argument of QueueUserWorkItem, which Start never
    ''' supplies, so it is Nothing and unused.
    ''' </summary>
    Private Sub StartAnonymityCheck(ByVal d As Object)
        Dim ProxyTypeDetailsResult As ProxyHelperClass.ProxyTypeDetails = Nothing
        Me._exception = Nothing
        Dim errorMessage As [String] = Localization.Translate
#Disable Warning IDE0059 ' Unnecessary assignment of a value
        ' Despite the name, holds the anonymity level of the first reading: the chosen protocol
        ' probe, or the first check URL when the protocol is known.
        Dim NumThreadsFinished As Integer = 0
        ' Level of the second reading against the HTTP variant of the check URL; 0 means that
        ' reading threw, returned nothing or gave a zero level.
        Dim NumThreadsFinished_succ As Integer = 0
#Enable Warning IDE0059 ' Unnecessary assignment of a value
        Try
            '' check ip first
            Dim MyRealIPCheck_fromCurl As String

            '' check what type of protocol we have
            Dim type_ = ProxyHelperClass.ProxyType.HTTP
            Dim _noneed As Boolean = False
            ' A stored type of 1 or less, FAILED or UNKNOWN means the protocol still has to be
            ' found, so _noneed selects the branch that probes every protocol. Otherwise the
            ' stored value, cast to the enum, is the protocol used for both readings.
            If Me._proxyItem.ProxyType <= 1 Then
                '' if igone, http, we will perform HTTP, HTTPS tests
                _noneed = True
            Else
                Dim requested_type_ = CType(Me._proxyItem.ProxyType, ProxyHelperClass.ProxyType)
                If requested_type_ = ProxyHelperClass.ProxyType.FAILED _
                    Or requested_type_ = ProxyHelperClass.ProxyType.UNKNOWN Then
                    '' if the supplied one was failed or unknown,
                    '' we will test http, https
                    _noneed = True
                Else
                    type_ = requested_type_
                End If
            End If
            '' - check what type of protocol we have

            Dim curlFiles As New CURLhelper(True)
            ' This curl path is used for every download in the run, including the own-IP lookup
            ' just below and, through curlPath_, the probes inside the lambdas.
            Dim curlToUse As String = curlFiles._CurlPath

            ' First own-IP lookup: the same detailed URL the proxy probes use, called with port 0,
            ' type UNKNOWN and a fixed 10 second limit. The answer becomes the baseline that
            ' GetProxyAnonymityType compares each proxy reading against.
            MyRealIPCheck_fromCurl = ProxyHelperClass.DownloadStringWithCURL(curlToUse,
                                                                       ProxyCheckerSingleClass.IPdetailedURL,
                                                                       Localization.Translate,
                                                                       0,
                                                                       ProxyHelperClass.ProxyType.UNKNOWN,
                                                                       10000, 1, 1, 0)

            ' Each fallback runs only when the previous answer fails IsValidIP, so there are at
            ' most three lookups: curl first, then the named service with 10 seconds, then
            ' WhatIsMyIP_FirstOrDefault with 5 seconds.
            If Not MM.GF.IsValidIP(MyRealIPCheck_fromCurl) Then
                '' we don't know our IP, let's test it online

                MyRealIPCheck_fromCurl = ProxyHelperClass.WhatIsMyIP(ProxyHelperClass.CheckMyIPFrom.dortedorcom,
                                                                     Localization.Translate,
                                                                     Localization.Translate,
                                                                     10000)

                If Not MM.GF.IsValidIP(MyRealIPCheck_fromCurl) Then
                    '' if still unknown, the fastest round robin
                    MyRealIPCheck_fromCurl = ProxyHelperClass.WhatIsMyIP_FirstOrDefault(Localization.Translate, Localization.Translate, 5000)
                End If
            End If
            ' Without a valid own IP no level can be computed, so the run stops here. The
            ' exception reaches the outer Catch, and Completed reports it with Nothing as the
            ' details.
            If Not MM.GF.IsValidIP(MyRealIPCheck_fromCurl) Then
                ' English uses the message from the strings resource; every other language gets
                ' the fixed text below.
                If GlobalCurrentLANGUAGE.Equals(Localization.LANG_KEYS.EN) Then
                    Throw New Exception(Localization.Strings.Anonymity_Checker_CannotAccess)
                Else
                    Throw New Exception("Our IP is invalid IP - ")
                End If
            End If
            '' ------------------------------- PROXY TYPE FOUND SHOULD WORK WITHOUT RETURN RESULTS ------------------------------- 
            Dim ProxyCheckUrl_ As String = ProxyCheckerSingleClass.IPdetailedURL
            ' Copied into locals that the Parallel.For lambdas capture, so every probe reads the
            ' same URL and curl path.
            Dim curlPath_ As String = curlFiles._CurlPath

            If _noneed Then
                '' if no need, we will perform HTTPS and SOCKS tests!
                Dim HTTPS_socks_result_type As CheckResultClass = Nothing
                ' Each of the four results is written by exactly one loop iteration, so the
                ' parallel writes never touch the same variable. Parallel.For returns only after
                ' every iteration has ended, so the code after it reads final values.
                Dim SOCKS4_result_type As CheckResultClass = Nothing
                Dim SOCKS4a_result_type As CheckResultClass = Nothing
                Dim SOCKS5_result_type As CheckResultClass = Nothing


                ' Runs the four protocol probes concurrently, each with the full ___timeout_MS.
                ' With enough pool threads, the loop lasts about as long as the slowest probe.
                ' Every exception is swallowed, so a probe that throws just leaves its result
                ' Nothing.
                Parallel.For(0, 4, Sub(iteration, loopstate)
                                       Try
                                           Select Case iteration
                                               Case 0
                                                   '' https ...
                                                   Try
                                                       Dim socksversiontype As ProxyHelperClass.ProxyType = ProxyHelperClass.ProxyType.HTTPS
                                                       Dim checkip_str As String = ProxyHelperClass.DownloadStringWithCURL(curlPath_,
                                                                                                                           ProxyCheckUrl_,
                                                                                                                           Me._proxyItem.IPaddress,
                                                                                                                           Me._proxyItem.Port,
                                                                                                                           socksversiontype,
                                                                                                                           ___timeout_MS, 1, 1, 0)
                                                       If Not String.IsNullOrEmpty(checkip_str) Then
                                                           ' Compares the proxy address, the real IP and the
                                                           ' page text the proxy returned. A zero ProxyType in
                                                           ' the answer is treated the same as no answer.
                                                           Dim _res = ProxyHelperClass.GetProxyAnonymityType(Me._proxyItem.IPaddress, MyRealIPCheck_fromCurl, checkip_str)
                                                           If Not _res.ProxyType = 0 Then
                                                               HTTPS_socks_result_type = New CheckResultClass()
                                                               With HTTPS_socks_result_type
                                                                   ._lvl = _res.ProxyType
                                                                   ._type = ProxyHelperClass.ProxyType.HTTPS
                                                                   ._details = _res
                                                               End With
                                                           End If
                                                       End If
                                                   Catch ex As Exception
                                                   End Try
                                               ' Same steps as the HTTPS case; only the protocol
                                               ' passed to curl and the variable that receives the
                                               ' result differ. The same holds for cases 2 and 3.
                                               Case 1
                                                   '' socks4 ...
                                                   Try
                                                       Dim socksversiontype As ProxyHelperClass.ProxyType = ProxyHelperClass.ProxyType.SOCKS4
                                                       Dim checkip_str As String = ProxyHelperClass.DownloadStringWithCURL(curlPath_,
                                                                                                                           ProxyCheckUrl_,
                                                                                                                           Me._proxyItem.IPaddress,
                                                                                                                           Me._proxyItem.Port,
                                                                                                                           socksversiontype,
                                                                                                                           ___timeout_MS, 1, 1, 0)
                                                       If Not String.IsNullOrEmpty(checkip_str) Then
                                                           Dim _res = ProxyHelperClass.GetProxyAnonymityType(Me._proxyItem.IPaddress, MyRealIPCheck_fromCurl, checkip_str)
                                                           If Not _res.ProxyType = 0 Then
                                                               SOCKS4_result_type = New CheckResultClass()
                                                               With SOCKS4_result_type
                                                                   ._lvl = _res.ProxyType
                                                                   ._type = ProxyHelperClass.ProxyType.SOCKS4
                                                                   ._details = _res
                                                               End With
                                                           End If
                                                       End If
                                                   Catch ex As Exception
                                                   End Try
                                               Case 2
                                                   '' socks4a ...
                                                   Try
                                                       Dim socksversiontype As ProxyHelperClass.ProxyType = ProxyHelperClass.ProxyType.SOCKS4A
                                                       Dim checkip_str As String = ProxyHelperClass.DownloadStringWithCURL(curlPath_,
                                                                                                                           ProxyCheckUrl_,
                                                                                                                           Me._proxyItem.IPaddress,
                                                                                                                           Me._proxyItem.Port,
                                                                                                                           socksversiontype,
                                                                                                                           ___timeout_MS, 1, 1, 0)
                                                       If Not String.IsNullOrEmpty(checkip_str) Then
                                                           Dim _res = ProxyHelperClass.GetProxyAnonymityType(Me._proxyItem.IPaddress, MyRealIPCheck_fromCurl, checkip_str)
                                                           If Not _res.ProxyType = 0 Then
                                                               SOCKS4a_result_type = New CheckResultClass()
                                                               With SOCKS4a_result_type
                                                                   ._lvl = _res.ProxyType
                                                                   ._type = ProxyHelperClass.ProxyType.SOCKS4A
                                                                   ._details = _res
                                                               End With
                                                           End If
                                                       End If
                                                   Catch ex As Exception
                                                   End Try
                                               Case 3
                                                   '' socks5 ...
                                                   Try
                                                       Dim socksversiontype As ProxyHelperClass.ProxyType = ProxyHelperClass.ProxyType.SOCKS5
                                                       Dim checkip_str As String = ProxyHelperClass.DownloadStringWithCURL(curlPath_,
                                                                                                                           ProxyCheckUrl_,
                                                                                                                           Me._proxyItem.IPaddress,
                                                                                                                           Me._proxyItem.Port,
                                                                                                                           socksversiontype,
                                                                                                                           ___timeout_MS, 1, 1, 0)
                                                       If Not String.IsNullOrEmpty(checkip_str) Then
                                                           Dim _res = ProxyHelperClass.GetProxyAnonymityType(Me._proxyItem.IPaddress, MyRealIPCheck_fromCurl, checkip_str)
                                                           If Not _res.ProxyType = 0 Then
                                                               SOCKS5_result_type = New CheckResultClass()
                                                               With SOCKS5_result_type
                                                                   ._lvl = _res.ProxyType
                                                                   ._type = ProxyHelperClass.ProxyType.SOCKS5
                                                                   ._details = _res
                                                               End With
                                                           End If
                                                       End If
                                                   Catch ex As Exception
                                                   End Try
                                           End Select
                                       Catch ex As Exception
                                       End Try
                                   End Sub)

                Dim lvl_founds As Boolean = Not HTTPS_socks_result_type Is Nothing Or
                    Not SOCKS4_result_type Is Nothing Or
                    Not SOCKS4a_result_type Is Nothing Or
                    Not SOCKS5_result_type Is Nothing
                If Not lvl_founds Then
                    ProxyTypeDetailsResult = Nothing
                End If

                ' Receives a protocol code, including the combined SOCKS5_SOCKS4A and
                ' SOCKS5_SOCKS4 values, and becomes the protocol for the follow-up request below.
                Dim selectedType As Integer = 0
                ' Priority is SOCKS5 with SOCKS4A, then SOCKS5 with SOCKS4, SOCKS5 alone, SOCKS4A,
                ' SOCKS4, and HTTPS last. Example: if SOCKS4 and HTTPS both answered, SOCKS4 wins
                ' and its level goes into NumThreadsFinished. Whenever SOCKS5 answered, its
                ' details and level are used.
                If Not SOCKS5_result_type Is Nothing AndAlso Not SOCKS4a_result_type Is Nothing Then
                    ProxyTypeDetailsResult = SOCKS5_result_type._details
                    NumThreadsFinished = CInt(SOCKS5_result_type._details.ProxyType)
                    selectedType = ProxyHelperClass.ProxyType.SOCKS5_SOCKS4A
                ElseIf Not SOCKS5_result_type Is Nothing AndAlso Not SOCKS4_result_type Is Nothing Then
                    ProxyTypeDetailsResult = SOCKS5_result_type._details
                    NumThreadsFinished = CInt(SOCKS5_result_type._details.ProxyType)
                    selectedType = ProxyHelperClass.ProxyType.SOCKS5_SOCKS4
                ElseIf Not SOCKS5_result_type Is Nothing Then
                    ProxyTypeDetailsResult = SOCKS5_result_type._details
                    NumThreadsFinished = CInt(SOCKS5_result_type._details.ProxyType)
                    selectedType = ProxyHelperClass.ProxyType.SOCKS5
                ElseIf Not SOCKS4a_result_type Is Nothing Then
                    ProxyTypeDetailsResult = SOCKS4a_result_type._details
                    NumThreadsFinished = CInt(SOCKS4a_result_type._details.ProxyType)
                    selectedType = ProxyHelperClass.ProxyType.SOCKS4A
                ElseIf Not SOCKS4_result_type Is Nothing Then
                    ProxyTypeDetailsResult = SOCKS4_result_type._details
                    NumThreadsFinished = CInt(SOCKS4_result_type._details.ProxyType)
                    selectedType = ProxyHelperClass.ProxyType.SOCKS4
                ElseIf Not HTTPS_socks_result_type Is Nothing Then
                    ProxyTypeDetailsResult = HTTPS_socks_result_type._details
                    NumThreadsFinished = CInt(HTTPS_socks_result_type._details.ProxyType)
                    selectedType = ProxyHelperClass.ProxyType.HTTPS
                Else
                    ' No probe produced a result, so the validation at the end turns this run into
                    ' the localized failure.
                    ProxyTypeDetailsResult = Nothing
                End If

                ' Takes a second reading through the chosen protocol against the HTTP variant of
                ' the check URL. Any failure is swallowed and leaves NumThreadsFinished_succ at 0,
                ' so the first reading stands.
                If Not ProxyTypeDetailsResult Is Nothing Then
                    Dim connectionExtended As ProxyHelperClass.ProxyTypeDetails = Nothing
                    Try
                        ' Casts the integer back to the enum, so for the combined values the curl
                        ' helper receives SOCKS5_SOCKS4A or SOCKS5_SOCKS4 itself.
                        Dim mainproxytpe = CType(selectedType, ProxyHelperClass.ProxyType)
                        Dim checkip_str As String = ProxyHelperClass.DownloadStringWithCURL(curlPath_,
                                                                              ProxyCheckerSingleClass.IPdetailedURL_HTTP,
                                                                              Me._proxyItem.IPaddress,
                                                                              Me._proxyItem.Port,
                                                                              mainproxytpe,
                                                                              ___timeout_MS, 1, 1, 0)

                        If Not String.IsNullOrEmpty(checkip_str) Then
                            connectionExtended = ProxyHelperClass.GetProxyAnonymityType(Me._proxyItem.IPaddress,
                                                                                        MyRealIPCheck_fromCurl,
                                                                                        checkip_str)
                            If Not connectionExtended.ProxyType = 0 Then
                                NumThreadsFinished_succ = CInt(connectionExtended.ProxyType)
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    ' The second reading replaces the first only when it succeeded and is lower.
                    ' Example: first 3 and second 2 gives Anonymity 2 with the second reading's
                    ' details. First 2 with second 3, or with second 0, keeps 2 and the probe's
                    ' details.
                    If NumThreadsFinished > 0 Then
                        If NumThreadsFinished_succ > 0 AndAlso NumThreadsFinished_succ < NumThreadsFinished Then
                            Me._proxyItem.Anonymity = NumThreadsFinished_succ
                            ProxyTypeDetailsResult = connectionExtended
                        Else
                            Me._proxyItem.Anonymity = NumThreadsFinished
                        End If
                    End If
                End If
            Else
                '' try to do both, check first the specific one -> then https??
                Dim specific_socks_result_type As ProxyHelperClass.ProxyTypeDetails = Nothing
                ' Known protocol: both readings use the proxy's own type, one against each check
                ' URL, and run in parallel instead of probing other protocols.
                Dim generic_socks_result_type As ProxyHelperClass.ProxyTypeDetails = Nothing


                ' Iteration 0 writes specific_socks_result_type and NumThreadsFinished; iteration
                ' 1 writes generic_socks_result_type and NumThreadsFinished_succ. The two
                ' therefore never share a variable, and both are finished when Parallel.For
                ' returns.
                Parallel.For(0, 2, Sub(iteration, loopstate)
                                       Try
                                           If iteration = 0 Then
                                               Try
                                                   Dim checkip_str As String = ProxyHelperClass.DownloadStringWithCURL(curlPath_,
                                                                                                     ProxyCheckUrl_,
                                                                                                     Me._proxyItem.IPaddress,
                                                                                                     Me._proxyItem.Port,
                                                                                                     CType(Me._proxyItem.ProxyType, ProxyHelperClass.ProxyType),
                                                                                                     ___timeout_MS, 1, 1, 0)
                                                   ' Debug.WriteLine is compiled only in debug builds,
                                                   ' so the raw page text is logged only there; the
                                                   ' same holds for the second iteration.
                                                   Debug.WriteLine(checkip_str)
                                                   If Not String.IsNullOrEmpty(checkip_str) Then
                                                       specific_socks_result_type = ProxyHelperClass.GetProxyAnonymityType(Me._proxyItem.IPaddress, MyRealIPCheck_fromCurl, checkip_str)
                                                       If Not specific_socks_result_type.ProxyType = 0 Then
                                                           NumThreadsFinished = CInt(specific_socks_result_type.ProxyType)
                                                       End If
                                                   End If
                                               Catch ex As Exception
                                               End Try
                                           Else
                                               Try
                                                   Dim checkip_str As String = ProxyHelperClass.DownloadStringWithCURL(curlPath_,
                                                                                                                       ProxyCheckerSingleClass.IPdetailedURL_HTTP,
                                                                                                                       Me._proxyItem.IPaddress,
                                                                                                                       Me._proxyItem.Port,
                                                                                                                       CType(Me._proxyItem.ProxyType, ProxyHelperClass.ProxyType),
                                                                                                                       ___timeout_MS, 1, 1, 0)
                                                   Debug.WriteLine(checkip_str)
                                                   If Not String.IsNullOrEmpty(checkip_str) Then
                                                       generic_socks_result_type = ProxyHelperClass.GetProxyAnonymityType(Me._proxyItem.IPaddress, MyRealIPCheck_fromCurl, checkip_str)
                                                       If Not generic_socks_result_type.ProxyType = 0 Then
                                                           NumThreadsFinished_succ = CInt(generic_socks_result_type.ProxyType)
                                                       End If
                                                   End If
                                               Catch ex As Exception
                                               End Try
                                           End If
                                       Catch ex As Exception
                                       End Try
                                   End Sub)


                ' The first URL's reading decides success. If it gave no level, a successful
                ' second reading is ignored, the details stay Nothing and the validation below
                ' fails. Otherwise the same lower-wins rule as the probe branch picks both the
                ' level and the details.
                If NumThreadsFinished > 0 Then
                    If NumThreadsFinished_succ > 0 AndAlso NumThreadsFinished_succ < NumThreadsFinished Then
                        Me._proxyItem.Anonymity = NumThreadsFinished_succ
                        ProxyTypeDetailsResult = generic_socks_result_type
                    Else
                        Me._proxyItem.Anonymity = NumThreadsFinished
                        ProxyTypeDetailsResult = specific_socks_result_type
                    End If
                End If


            End If

            ' Validates the chosen details in order: they must be present, RealIP must be valid,
            ' IpDetails must be present, and IpDetails.WhatIsMyIp must give a valid IP. The first
            ' check that fails sets the message and returns.
            Try
                Try
                    If ProxyTypeDetailsResult Is Nothing Then
                        ' All four checks make this identical lookup, so the caller cannot tell
                        ' them apart from the message alone.
                        errorMessage = MM.Localization.GetLocalString("", exceptionsLangSection, Nothing)
                        Return
                    End If
                    If Not MM.GF.IsValidIP(ProxyTypeDetailsResult.RealIP) Then
                        errorMessage = MM.Localization.GetLocalString("", exceptionsLangSection, Nothing)
                        Return
                    End If
                    If ProxyTypeDetailsResult.IpDetails Is Nothing Then
                        errorMessage = MM.Localization.GetLocalString("", exceptionsLangSection, Nothing)
                        Return
                    End If
                    If Not MM.GF.IsValidIP(ProxyTypeDetailsResult.IpDetails.WhatIsMyIp()) Then
                        errorMessage = MM.Localization.GetLocalString("", exceptionsLangSection, Nothing)
                        Return
                    End If
                Catch ex As Exception
                    ' An exception raised while checking, for example from WhatIsMyIp, becomes the
                    ' message and follows the same path as a failed check.
                    errorMessage = ex.Message
                End Try
            Finally
                ' Any step above that leaves errorMessage non-empty ends here as an exception, even
                ' after a Return, so the outer Catch stores it and Completed still reports it.
                If Not String.IsNullOrEmpty(errorMessage) Then
                    Throw New Exception(errorMessage)
                End If
            End Try
        Catch ex As Exception
            ' Catches both the own-IP failure and the validation failure. The Finally below hands
            ' the stored exception to Completed together with whatever details and Anonymity the
            ' run produced.
            Me._exception = ex
        Finally
            ' After cancel, Completed is suppressed whether the run succeeded or failed, so a
            ' canceled check reports nothing at all.
            If Not _shouldStop Then
                RaiseEvent Completed(Me, New System.EventArgs, Me._exception, Me._proxyItem, ProxyTypeDetailsResult)
            End If
        End Try
    End Sub

End Class
