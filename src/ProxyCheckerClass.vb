' Checks a list of proxies by running one ProxyCheckerSingleClass job per item, with a bounded
' number of jobs active at once, on a background worker. BW_DoWork may first fetch and validate an
' IP address that every job receives, then calls StartNewJob to fill the free job slots and polls
' until ReceivedCount reaches the item count or cancellation is requested. Each job's Completed or
' Failed handler removes it from AllProxyCheckerJobs, advances ReceivedCount through
' UpdateProgress and calls StartNewJob again, so finished jobs are replaced until the list runs
' out. CheckProxy must store the list and settings before the worker runs, and LockObj serialises
' dispatch and the counters.
Imports System.Threading
Imports System.Collections.Concurrent


Public Class ProxyCheckerClass
    Inherits ZalsaNo.MM.ClassBackgroundWorkerBase


    ''' <summary>
    ''' Raised from PSC_Completed, so it runs on whichever thread raised the job's Completed event;
    ''' handlers that touch UI must marshal themselves.
    ''' </summary>
    Public Event ProxyUpdated(sender As Object, proxy As ProxyItem)

    ''' <summary>
    ''' Per-check timeout in milliseconds, handed unchanged to every job's CheckProxy.
    ''' </summary>
    Private xTimeOut4Check As Integer = 1000 * 5 'default is 5 Seconds
    ''' <summary>
    ''' Items finished so far: completed, faulted, or skipped as Nothing; BW_DoWork stops waiting
    ''' when this reaches the item count.
    ''' </summary>
    Private ReceivedCount As Integer = 0
    ''' <summary>
    ''' A working item also counts as operational, so WorkingCount is never larger than
    ''' OperationalCount.
    ''' </summary>
    Private WorkingCount As Integer = 0
    Private OperationalCount As Integer = 0
    ''' <summary>
    ''' The caller's own list object, so results written into the items by the jobs are visible
    ''' through the ProxyItems property.
    ''' </summary>
    Private xProxyItems As List(Of ProxyItem)

    Private xTestURLNeedMorePrecise As Boolean
    Private xIncludeProxiesWithUnknownCountries As Boolean

    ''' <summary>
    ''' Global check type; Automatic makes DetermineBestProxyCheckType_PerProxy choose per item, and
    ''' Full or Normal also adds the delay between job starts.
    ''' </summary>
    Private xProxyCheckType As ProxyCheckerSingleClass.ProxyCheckType = ProxyCheckerSingleClass.ProxyCheckType.Rapid


    Dim _TestURL As String = baa.ben.an
    Dim _TestURLCustom As String = baa.ben.an
    Dim _CurlPath As String = baa.ben.an
    Dim _ProxyTesterExePath As String = baa.ben.an

    Dim _ParallelJobCount As Integer = 10
    Dim _TestURLcustomLinkCount As Integer = 0

    Dim xEnableSockProxyTester As Boolean = False
    Dim xUSEPARALLELFOR As Boolean = False
    Dim _TimeOut4ServerUpChecking As Integer = 1000 * 4

    ''' <summary>
    ''' Pause after each job start in Full or Normal mode; the setter keeps it at 100 or more.
    ''' </summary>
    Dim _DelayBetweenJobsInMS As Integer = 400
    Dim _ServerUpChekingCount As Integer = 1

    Dim xRequiredCountryCode As String = baa.ben.an
    Dim _UseProxyTesterExe As Boolean = True

    ''' <summary>
    ''' Index of the next item to dispatch; it only moves forward, and it is also the job's Tag and
    ''' its key in AllProxyCheckerJobs.
    ''' </summary>
    Dim ProxyEntryIndex4Jobs As Integer = 0

    Public Sub New()
    End Sub

    '''<summary>
    '''Check Proxy Item
    '''</summary>
    Public Sub CheckProxy(ByRef ProxyItems_ As List(Of ProxyItem), timeOut_ As Integer, UseProxyTesterExe As Boolean, Optional PrxyCheckType As ProxyCheckerSingleClass.ProxyCheckType = ProxyCheckerSingleClass.ProxyCheckType.Rapid)
        ' Only stores the inputs; no job starts here, and BW_DoWork reads them later.
        Me.xProxyItems = ProxyItems_
        Me.xTimeOut4Check = timeOut_
        Me.xProxyCheckType = PrxyCheckType

        Me._UseProxyTesterExe = UseProxyTesterExe

    End Sub

    ''' <summary>
    ''' Picks a check type for one item; any exception falls back to Full.
    ''' </summary>
    Private Function DetermineBestProxyCheckType_PerProxy(ByVal Proxyitem As ProxyItem) As ProxyCheckerSingleClass.ProxyCheckType
        Try
            If xProxyCheckType = ProxyCheckerSingleClass.ProxyCheckType.Automatic Then

                ' In Automatic mode, Anonymity below 1 or ProxyType below 2 gives Full, otherwise
                ' isWorking above 0 gives Rapid and anything else Normal; for example Anonymity 2,
                ' ProxyType 3, isWorking 0 gives Normal.
                If Proxyitem.Anonymity < 1 Then
                    Return ProxyCheckerSingleClass.ProxyCheckType.Full
                Else

                    If Proxyitem.ProxyType < 2 Then
                        Return ProxyCheckerSingleClass.ProxyCheckType.Full
                    Else

                        If Proxyitem.isWorking > 0 Then
                            Return ProxyCheckerSingleClass.ProxyCheckType.Rapid
                        Else
                            Return ProxyCheckerSingleClass.ProxyCheckType.Normal
                        End If

                    End If

                End If

            Else
                Return xProxyCheckType
            End If
        Catch ex As Exception

            Return ProxyCheckerSingleClass.ProxyCheckType.Full
        End Try
    End Function

    ''' <summary>
    ''' True when the global type is Full or any non-Nothing item resolves to Full; it decides
    ''' whether BW_DoWork must fetch the IP first, and an exception during the scan yields False.
    ''' </summary>
    Private Function DetermineBestProxyCheckType_Global() As Boolean
        Try
            If xProxyCheckType = ProxyCheckerSingleClass.ProxyCheckType.Full Then Return True

            For Each pto As ProxyItem In xProxyItems
                If pto Is Nothing Then Continue For
                Dim BestType As ProxyCheckerSingleClass.ProxyCheckType = DetermineBestProxyCheckType_PerProxy(pto)
                If BestType = ProxyCheckerSingleClass.ProxyCheckType.Full Then Return True

            Next

        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Runs on the worker thread; every exception is stored in Exc instead of being rethrown.
    ''' </summary>
    Protected Overrides Sub BW_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)


        Try

            ' The IP is only fetched when some job will run a Full check; otherwise
            ' xRequiredCountryCode keeps its initial value and is passed to every job as is.
            If DetermineBestProxyCheckType_Global() = True Then


                Dim msg As String = baa.ben.aUP
                If App.MYSELFAPP.isDevelopement() = True Then
                    msg = baa.ben.aUp
                End If
                BW.ReportProgress(0, msg)

                Dim CC As New CURLhelper(True)
                Dim _CURLPATH As String = CC._CurlPath
                ' The result is checked with IsValidIP, so despite its name this field holds an IP
                ' address; two WhatIsMyIP lookups serve as fallbacks.
                xRequiredCountryCode = ProxyHelperClass.DownloadStringWithCURL(_CURLPATH, baa.ben.aDa, baa.ben.an, 0, ProxyHelperClass.ProxyType.UNKNOWN, 10000, 1, 1, 0)

                ' If all three sources fail validation an exception is thrown, which ends the run
                ' before any job starts and lands in Exc.
                If MM.GF.IsValidIP(xRequiredCountryCode) = False Then
                    xRequiredCountryCode = ProxyHelperClass.WhatIsMyIP(ProxyHelperClass.CheckMyIPFrom.dortedorcom, baa.ben.an, baa.ben.an, 10000)

                    If MM.GF.IsValidIP(xRequiredCountryCode) = False Then
                        xRequiredCountryCode = ProxyHelperClass.WhatIsMyIP_FirstOrDefault(baa.ben.an, baa.ben.an, 5000)
                    End If

                End If

                'not valid
                If MM.GF.IsValidIP(xRequiredCountryCode) = False Then
                    If App.MYSELFAPP.isDevelopement() = True Then
                        Throw New Exception(baa.ben.alI)

                    Else
                        Throw New Exception(baa.ben.aUQ)
                    End If

                End If

                msg = System.String.Format(baa.ben.aUq, xRequiredCountryCode)


                If xProxyItems.Count > 0 Then

                    ' Progress is a percentage times 100, so 0 to 10000; with 25 of 200 items
                    ' received it is 12.5 * 100 = 1250.
                    BW.ReportProgress(Math.Min((0 + ReceivedCount) / xProxyItems.Count * 100, 100) * 100, msg)
                Else

                    BW.ReportProgress(Math.Min(100, 100) * 100, msg)
                End If
            End If

            If _isCancelledRequested = False Then


                Dim msg As String = baa.ben.aJI
                If App.MYSELFAPP.isDevelopement() = True Then
                    msg = baa.ben.aUR

                End If
                BW.ReportProgress(0, msg)

                ' Only the first batch is started here; later batches come from the job event
                ' handlers calling StartNewJob.
                StartNewJob()
                Dim sww As New Stopwatch
                sww.Start()
                ' Polls every 10 ms. An empty list finishes on the first pass because 0 >= 0.
                Do

                    Thread.Sleep(10)
                    _isAllJobsFinished = ReceivedCount >= xProxyItems.Count Or _isCancelledRequested


                    If _isCancelledRequested Then
                        CleanUP()
                        Exit Do
                    End If

                    Try
                        ' Every 3 seconds writes the finish flag, dispatch index, item count and
                        ' active job count to the debug output.
                        If sww.Elapsed.TotalMilliseconds >= 3000 Then
                            sww.Restart()
                            Debug.WriteLine(baa.ben.aUr & _isAllJobsFinished.ToString)
                            Debug.WriteLine(baa.ben.aUS & ProxyEntryIndex4Jobs.ToString)
                            Debug.WriteLine(baa.ben.aUs & Me.xProxyItems.Count.ToString)
                            Debug.WriteLine(baa.ben.aUT & AllProxyCheckerJobs.Count.ToString)
                        End If
                    Catch ex As Exception

                    End Try


                Loop Until _isAllJobsFinished = True Or _isCancelledRequested = True
                sww.Stop()
                sww = Nothing

            End If


        Catch ex As Exception
            Exc = ex 'so if we got an exception.... it must be handle it on GUI
        End Try


    End Sub

    ''' <summary>
    ''' Same list that was passed to CheckProxy, not a copy.
    ''' </summary>
    Public ReadOnly Property ProxyItems() As List(Of ProxyItem)
        Get
            Return xProxyItems
        End Get
    End Property

    Public Property TestURL() As String
        Get
            Return Me._TestURL
        End Get
        Set(ByVal value As String)
            Me._TestURL = value
        End Set
    End Property

    Public Property TestURLCustom() As String
        Get
            Return Me._TestURLCustom
        End Get
        Set(ByVal value As String)
            Me._TestURLCustom = value
        End Set
    End Property

    Public Property CurlPath() As String
        Get
            Return Me._CurlPath
        End Get
        Set(ByVal value As String)
            Me._CurlPath = value
        End Set
    End Property

    Public Property ProxyTesterExePath() As String
        Get
            Return Me._ProxyTesterExePath
        End Get
        Set(ByVal value As String)
            Me._ProxyTesterExePath = value
        End Set
    End Property

    Public Property ParallelJobCount() As Integer
        Get
            Return Me._ParallelJobCount
        End Get
        Set(ByVal value As Integer)
            Me._ParallelJobCount = value
        End Set
    End Property

    Public Property TestURLcustomLinkCount() As Integer
        Get
            Return Me._TestURLcustomLinkCount
        End Get
        Set(ByVal value As Integer)
            Me._TestURLcustomLinkCount = value
        End Set
    End Property


    Public Property EnableSockProxyTester() As Boolean
        Get
            Return xEnableSockProxyTester
        End Get
        Set(ByVal value As Boolean)
            xEnableSockProxyTester = value
        End Set
    End Property

    Public Property USEPARALLELFOR() As Boolean
        Get
            Return xUSEPARALLELFOR
        End Get
        Set(ByVal value As Boolean)
            xUSEPARALLELFOR = value
        End Set
    End Property

    Public Property TimeOut4ServerUpChecking() As Integer
        Get
            Return Me._TimeOut4ServerUpChecking
        End Get
        Set(ByVal value As Integer)
            ' Values below 4000 ms are raised to 4000; for example setting 1500 stores 4000.
            Me._TimeOut4ServerUpChecking = Math.Max(value, 1000 * 4)
        End Set
    End Property

    Public Property DelayBetweenJobsInMS() As Integer
        Get
            Return Me._DelayBetweenJobsInMS
        End Get
        Set(ByVal value As Integer)
            Me._DelayBetweenJobsInMS = Math.Max(value, 100)
        End Set
    End Property

    Public Property ServerUpChekingCount() As Integer
        Get
            Return Me._ServerUpChekingCount
        End Get
        Set(ByVal value As Integer)
            ' Negative counts are stored as 0.
            Me._ServerUpChekingCount = Math.Max(value, 0)
        End Set
    End Property

    ''' <summary>
    ''' Active jobs keyed by item index; its Count is what limits new jobs to ParallelJobCount.
    ''' </summary>
    Private AllProxyCheckerJobs As New ConcurrentDictionary(Of Integer, ProxyCheckerSingleClass)
    Private _isAllJobsFinished As Boolean = False

    ''' <summary>
    ''' Guards dispatch in StartNewJob and the counters changed by the handlers.
    ''' </summary>
    Private LockObj As New Object
    ''' <summary>
    ''' Creates jobs for the next undispatched items until the free slots are filled, then starts
    ''' them; called from BW_DoWork and after every completed or faulted job.
    ''' </summary>
    Private Sub StartNewJob()
        ' Any failing statement is skipped and execution continues, including inside the lock.
        On Error Resume Next

        SyncLock LockObj
            _isAllJobsFinished = ReceivedCount >= xProxyItems.Count Or _isCancelledRequested

            If _isCancelledRequested Then
                CleanUP()
                Exit Sub
            End If

            ' Free slots are ParallelJobCount minus active jobs, capped by the item count; with 10
            ' allowed and 7 active, 3 new jobs are created.
            Dim MaxJobCount As Integer = Math.Min(_ParallelJobCount - AllProxyCheckerJobs.Count, xProxyItems.Count)
            If MaxJobCount < 1 Then Exit Sub

            Dim proxyJobs As New List(Of ProxyCheckerSingleClass)

            ' Resumes from the first undispatched item; after the last item the loop body no
            ' longer runs, so later calls add no jobs.
            For proxyIndex = ProxyEntryIndex4Jobs To xProxyItems.Count - 1

                Dim proxyItem As ProxyItem = xProxyItems(proxyIndex)

                ' A Nothing entry is counted as received at once, so the wait loop can still reach
                ' the total.
                If proxyItem Is Nothing Then
                    ProxyEntryIndex4Jobs += 1
                    ReceivedCount += 1
                    Continue For
                End If

                EnsureCountryAndCountryCode(proxyItem)

                Dim PSC As New ProxyCheckerSingleClass
                ' The Tag is the item index, which the handlers use to remove the job from
                ' AllProxyCheckerJobs.
                PSC.Tag = ProxyEntryIndex4Jobs
                AllProxyCheckerJobs.TryAdd(ProxyEntryIndex4Jobs, PSC)

                ProxyEntryIndex4Jobs += 1

                AddHandler PSC.Completed, AddressOf PSC_Completed
                AddHandler PSC.Failed, AddressOf PSC_Faulted
                AddHandler PSC.Canceled, AddressOf PSC_Canceled

                PSC.USEPARALLELFOR = xUSEPARALLELFOR
                PSC.TimeOut4ServerUpChecking = _TimeOut4ServerUpChecking
                PSC.EnableSockProxyTester = xEnableSockProxyTester

                PSC.TestURL = _TestURL
                PSC.TestURLcustomLinkCount = _TestURLcustomLinkCount
                PSC.TestURLCustom = _TestURLCustom
                PSC.CurlPath = _CurlPath
                PSC.ProxyTesterExePath = _ProxyTesterExePath
                ' Each job gets its own check type, while the start delay further down depends
                ' only on the global type.
                Dim proxyCH_type As ProxyCheckerSingleClass.ProxyCheckType = DetermineBestProxyCheckType_PerProxy(proxyItem)

                PSC.ServerUpChekingCount = _ServerUpChekingCount
                PSC.CheckProxy(proxyItem, xTimeOut4Check, _UseProxyTesterExe, proxyCH_type, xRequiredCountryCode)

                proxyJobs.Add(PSC)

                ' Reports the growing batch size only while nothing has finished, which in
                ' practice is the first batch.
                If ReceivedCount = 0 Then
                    Dim msg As String = System.String.Format(baa.ben.aUt, proxyJobs.Count)
                    If App.MYSELFAPP.isDevelopement() = True Then
                        msg = System.String.Format(baa.ben.aUU, proxyJobs.Count)
                    End If
                    BW.ReportProgress(0, msg)

                End If

                If _isCancelledRequested Then Exit For

                If proxyJobs.Count >= MaxJobCount Then Exit For

            Next

            If _isCancelledRequested = False Then

                ' Jobs start only after the whole batch is built. The lock is held through the
                ' starts and delays, so handlers that need LockObj wait until this loop ends.
                For index = 0 To proxyJobs.Count - 1
                    Dim threadX = proxyJobs(index)
                    If _isCancelledRequested Then
                        Exit For
                    End If

                    threadX.Start()

                    If xProxyCheckType = ProxyCheckerSingleClass.ProxyCheckType.Full Or xProxyCheckType = ProxyCheckerSingleClass.ProxyCheckType.Normal Then
                        Dim timeout_ As Integer = _DelayBetweenJobsInMS
                        Thread.Sleep(timeout_)
                    ElseIf xProxyCheckType = ProxyCheckerSingleClass.ProxyCheckType.Rapid Then
                    End If
                Next
            Else
                ' When cancellation arrives during the build, the prepared jobs are disposed
                ' without being started.
                For Each PSCK In proxyJobs
                    PSCK.Dispose()
                Next
                CleanUP()
                Exit Sub
            End If

            ' Cancellation during the start loop disposes the batch, skipping jobs that are
            ' already disposed.
            If _isCancelledRequested Then
                For Each _PSC In proxyJobs
                    If _PSC IsNot Nothing Then
                        If _PSC.isDisposed = False Then
                            _PSC.Dispose()
                        End If
                    End If
                Next
                CleanUP()
            End If

        End SyncLock

    End Sub

    ''' <summary>
    ''' Fills Country and TwoLetterCode from an IP lookup when either is empty; if the lookup
    ''' returns Nothing, only Country gets a fixed text and TwoLetterCode stays as it was.
    ''' </summary>
    Private Sub EnsureCountryAndCountryCode(ByRef ProxyItem As ProxyItem)
        On Error Resume Next
        If String.IsNullOrEmpty(ProxyItem.Country) OrElse String.IsNullOrEmpty(ProxyItem.TwoLetterCode) Then
            Dim countryInfo As CountryInfoMini = ZalsaNo.CountryNameFromIP.GetCountryInfo(ProxyItem.IPaddress)
            If countryInfo IsNot Nothing Then
                ProxyItem.Country = countryInfo.CountryName
                ProxyItem.TwoLetterCode = countryInfo.TwoLetterCode
            Else
                ProxyItem.Country = baa.ben.aUu
            End If
        End If

    End Sub
    ''' <summary>
    ''' Detaches the handlers from every tracked job, forgets them, ends matching curl and tester
    ''' processes, and marks the run finished.
    ''' </summary>
    Private Sub CleanUP()
        On Error Resume Next

        ' The handlers are removed before the dictionary is cleared, so jobs that end afterwards
        ' cannot reach the counters or call StartNewJob.
        Dim enmr As IEnumerator(Of ProxyCheckerSingleClass) = AllProxyCheckerJobs.Values.GetEnumerator

        Do While enmr.MoveNext
            With enmr.Current
                RemoveHandler .Completed, AddressOf PSC_Completed
                RemoveHandler .Failed, AddressOf PSC_Faulted
                RemoveHandler .Canceled, AddressOf PSC_Canceled
            End With
        Loop
        If enmr IsNot Nothing Then
            enmr.Dispose()
        End If

        AllProxyCheckerJobs.Clear()

        KILL_CURL_PROCESSES(_CurlPath)
        KILL_ProxyTesterExe_PROCESSES(ProxyTesterExePath)


        _isAllJobsFinished = True
    End Sub

    ''' <summary>
    ''' Ends every process with the looked-up name whose executable path equals CurlPath, compared
    ''' without case. An empty path matches nothing, and each Process object is disposed either way.
    ''' </summary>
    Public Shared Function KILL_CURL_PROCESSES(CurlPath As String) As Integer
        Dim killedCount As Integer = 0
        Try
            Dim processes As Process() = Process.GetProcessesByName(baa.ben.aKp)
            For Each prc As Process In processes
                Try
                    Dim exePath As String = ZalsaNo.MM.ProcessH.GetProcessExecutablePath(prc)
                    If Not String.IsNullOrEmpty(exePath) AndAlso Not String.IsNullOrEmpty(CurlPath) Then
                        If String.Compare(exePath, CurlPath, True) = 0 Then
                            ' The count grows before Kill, so it counts kill attempts, including
                            ' ones that throw.
                            killedCount += 1
                            prc.Kill()
                        End If
                    End If
                Catch ex As Exception

                Finally
                    prc.Dispose()
                End Try
            Next
        Catch ex As Exception

        End Try
        Return killedCount
    End Function

    ''' <summary>
    ''' Same matching as KILL_CURL_PROCESSES, applied to the tester executable and
    ''' ProxyTesterExePath.
    ''' </summary>
    Public Shared Function KILL_ProxyTesterExe_PROCESSES(ProxyTesterExePath As String) As Integer
        Dim killedCount As Integer = 0
        Try
            Dim processes As Process() = Process.GetProcessesByName(baa.ben.aUV)
            For Each prc As Process In processes
                Try
                    Dim exePath As String = ZalsaNo.MM.ProcessH.GetProcessExecutablePath(prc)
                    If Not String.IsNullOrEmpty(exePath) AndAlso Not String.IsNullOrEmpty(ProxyTesterExePath) Then
                        If String.Compare(exePath, ProxyTesterExePath, True) = 0 Then
                            killedCount += 1
                            prc.Kill()
                        End If
                    End If
                Catch ex As Exception

                Finally
                    prc.Dispose()
                End Try
            Next
        Catch ex As Exception

        End Try
        Return killedCount
    End Function

    ''' <summary>
    ''' Removes the finished job, updates the tallies and raises ProxyUpdated, then UpdateProgress
    ''' and StartNewJob refill the freed slot.
    ''' </summary>
    Private Sub PSC_Completed(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next

        Dim PSCK As ProxyCheckerSingleClass = TryCast(sender, ProxyCheckerSingleClass)

        If PSCK IsNot Nothing Then
            Dim PSCKIndex As Integer = CInt(PSCK.Tag)

            ' Removal comes before StartNewJob so that this slot counts as free when it computes
            ' the new batch size.
            AllProxyCheckerJobs.TryRemove(PSCKIndex, PSCK)

            SyncLock LockObj
                ' A working item adds to both tallies, while one that is only server-up adds to
                ' OperationalCount alone.
                If PSCK.ProxyItem_.isWorking > 0 Then
                    WorkingCount += 1
                    OperationalCount += 1

                Else
                    If PSCK.ProxyItem_.isServerUP > 0 Then
                        OperationalCount += 1
                    End If
                End If
            End SyncLock

            RaiseEvent ProxyUpdated(Me, PSCK.ProxyItem_)

        End If
        PSCK.Dispose()
        PSCK = Nothing

        UpdateProgress()

        StartNewJob()

    End Sub

    ''' <summary>
    ''' A faulted job frees its slot and counts as received like a completed one, but neither tally
    ''' changes and no ProxyUpdated is raised.
    ''' </summary>
    Private Sub PSC_Faulted(ByVal sender As Object, ByVal e As Exception)

        On Error Resume Next
        Dim PSCK As ProxyCheckerSingleClass = TryCast(sender, ProxyCheckerSingleClass)

        If PSCK IsNot Nothing Then
            Dim PSCKIndex As Integer = CInt(PSCK.Tag)
            AllProxyCheckerJobs.TryRemove(PSCKIndex, PSCK)
        End If
        PSCK.Dispose()
        PSCK = Nothing
        UpdateProgress()
        StartNewJob()

    End Sub

    ''' <summary>
    ''' Only removes and disposes the job; unlike the other two handlers, it neither advances
    ''' ReceivedCount nor starts a new job.
    ''' </summary>
    Private Sub PSC_Canceled(ByVal sender As Object, ByVal e As EventArgs)

        On Error Resume Next
        Dim PSCK As ProxyCheckerSingleClass = TryCast(sender, ProxyCheckerSingleClass)

        If PSCK IsNot Nothing Then
            Dim PSCKIndex As Integer = CInt(PSCK.Tag)
            AllProxyCheckerJobs.TryRemove(PSCKIndex, PSCK)
        End If
        PSCK.Dispose()
        PSCK = Nothing
    End Sub


    ''' <summary>
    ''' Counts one more received item and reports progress on the same 0 to 10000 scale as
    ''' BW_DoWork.
    ''' </summary>
    Private Sub UpdateProgress()
        On Error Resume Next

        Dim msg As String

        SyncLock LockObj
            ReceivedCount += 1
        End SyncLock

        ' The count still increases after cancellation, but no progress is reported.
        If _isCancelledRequested Then Exit Sub

        ' The last value is received minus working; with 40 received and 12 working it shows 28.
        msg = System.String.Format(baa.ben.aUv, ReceivedCount, Me.xProxyItems.Count, OperationalCount,
                                   WorkingCount, baa.ben.afH, ReceivedCount - WorkingCount)

        If BW Is Nothing Then Exit Sub

        BW.ReportProgress(Math.Min((0 + ReceivedCount) / xProxyItems.Count * 100, 100) * 100, msg)


    End Sub

End Class
