' Downloads one file over HTTP on a background worker and separately estimates remaining time for
' long-running work. In ClassFileDownloader, BW_DoWork builds a request with CreateHttpWebRequest
' and reads the response headers through GetServerProperties to choose a name and extension. It
' streams the body in BufferSize chunks into a partial file whose path ends with baa.ben.Dx(),
' then renames that file by removing the suffix. Size and image-dimension rules can mark the job
' skipped and delete the partial file, and some HTTP errors are retried after a delay by jumping
' back to the start label. ClassETAcalculator stands on its own in this code: callers feed it
' samples through a CalculateETA overload and read ETAmillisecond, which is recomputed once per
' collection window and counted down between windows.
Imports System.IO
Imports System.Net
Imports System.Net.Cache
Imports ZalsaNo.MM.GF


''' <summary>
''' Estimates remaining milliseconds by extrapolating the rate seen over a collection window:
''' remaining work times window length divided by work done in that window. Between windows the last
''' estimate is reduced by real elapsed time, so it keeps falling even when no new estimate is
''' computed. Call Reset before a new run, then call one CalculateETA overload repeatedly.
''' </summary>
Public Class ClassETAcalculator


    ''' <summary>
    ''' Length in milliseconds of the window over which progress is sampled before a new estimate is
    ''' computed; the setter raises anything below 10 to 10, and both CalculateETA overloads later
    ''' replace it with a measured value of at least 10000.
    ''' </summary>
    Private mMinDataCollectDurationInMilliSec As Double = 30000
    Public Property MinDataCollectDurationInMilliSec As Double
        Get
            Return mMinDataCollectDurationInMilliSec
        End Get
        Set(value As Double)
            mMinDataCollectDurationInMilliSec = Math.Max(value, 10)
        End Set
    End Property
    Public Enum ETAtype
        EtaFromProggress = 0
        EtaFromItemCount = 1
    End Enum

    Private ReadOnly mEtaType As ETAtype
    ''' <summary>
    ''' Not read or written by the shown members.
    ''' </summary>
    Private LastItemCount As Long
    ''' <summary>
    ''' Item count at the start of the current window; work done in the window is LastDone minus
    ''' this.
    ''' </summary>
    Private LastStart As Long
    Private ProgressItems As Long

    ''' <summary>
    ''' Most recent itemsCompleted seen; comparing the new value with it decides whether a call
    ''' counts as progress.
    ''' </summary>
    Private LastDone As Long
    ''' <summary>
    ''' Progress value at the start of the current window, used by the percentage overload as
    ''' LastStart is used by the item overload.
    ''' </summary>
    Private LastTick As Single
    Private mProgress As Single

    ''' <summary>
    ''' Times the current collection window and is restarted each time an estimate is computed.
    ''' </summary>
    Private ReadOnly CollectDuration As New Stopwatch
    ''' <summary>
    ''' Starts with the first estimate and is restarted on every later call, so each call subtracts
    ''' only the time since the previous call from mETA.
    ''' </summary>
    Private ReadOnly UpdateDuration As New Stopwatch
    ''' <summary>
    ''' Times the calls from the first one until MinimumIterationCount progressing calls have been
    ''' seen; that span becomes the new window length.
    ''' </summary>
    Private ReadOnly CustomDuration As New Stopwatch
    ''' <summary>
    ''' True until the first CalculateETA after construction or Reset, which seeds the baselines
    ''' from its own sample.
    ''' </summary>
    Private FirstRun As Boolean = True

    ''' <summary>
    ''' Number of progressing calls to observe before the window length is recalibrated; the setter
    ''' raises anything below 10 to 10.
    ''' </summary>
    Private mMinimumIterationCount As Integer = 40
    Public Property MinimumIterationCount As Integer
        Get
            Return mMinimumIterationCount
        End Get
        Set(value As Integer)
            mMinimumIterationCount = Math.Max(value, 10)
        End Set
    End Property
    ''' <summary>
    ''' Counts calls in which progress changed; it is set to -1 after recalibration, which stops
    ''' counting so recalibration runs once per Reset.
    ''' </summary>
    Private IterationCount As Long = 0


    ''' <summary>
    ''' True once a positive estimate exists; it turns false when the countdown reaches zero or a
    ''' window clears the estimate.
    ''' </summary>
    Public ReadOnly Property ETAIsAvailable As Boolean
        Get
            Return mETA > 0
        End Get
    End Property

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal EtaType As ETAtype)
        Me.mEtaType = EtaType

    End Sub

    ''' <summary>
    ''' Current estimate in milliseconds; 0 means no estimate is available.
    ''' </summary>
    Private mETA As Double = 0
    ''' <summary>
    ''' Tge estimated time of arrival of the process(elapsed time)
    ''' </summary>
    Public ReadOnly Property ETAmillisecond As Double
        Get
            Return mETA
        End Get

    End Property

    Public ReadOnly Property ETADayHourMinuteSecondString As String
        Get
            Return ConvertMilliSecondsTo_MonthDayHoursMinutesSeconds(mETA)
        End Get
    End Property
    ''' <summary>
    ''' To start calculating call reset.
    ''' </summary>
    Public Sub Reset()
        ' Errors are ignored here and in both CalculateETA overloads, so a failing step is skipped
        ' rather than raised to the caller.
        On Error Resume Next
        mETA = 0
        ' Reset followed by Stop leaves the stopwatch at zero and idle; the next CalculateETA
        ' starts it again and so begins a fresh window.
        CollectDuration.Reset()
        CollectDuration.Stop()

        UpdateDuration.Reset()
        UpdateDuration.Stop()

        LastTick = mProgress
        LastDone = LastStart
        ' With FirstRun set, the next call overwrites the baselines set just above with its own
        ' sample.
        FirstRun = True
        IterationCount = 0
    End Sub

    ''' <summary>
    ''' Item-count overload: itemsCompleted is the work done so far and ItemCount is the total.
    ''' Example: with a 30000 ms window, LastStart 100, itemsCompleted 400 and ItemCount 1000, the
    ''' estimate is (1000-400)*30000/(400-100) = 60000 ms.
    ''' </summary>
    Public Sub CalculateETA(ByVal itemsCompleted As Long, ByVal ItemCount As Long)
        On Error Resume Next
        If CollectDuration.IsRunning = False Then
            CollectDuration.Start()
        End If
        If CustomDuration.IsRunning = False Then
            CustomDuration.Start()
        End If
        ' A single sample gives no rate, so the first call only records the baseline.
        If FirstRun Then
            FirstRun = False
            LastDone = itemsCompleted
            LastStart = LastDone
        End If

        'Just increase the min duration
        'if this method is called too many times per second, 
        'to avoid this the find min no. of times that 
        'this function is called in second or probably per three seconds
        'increase min duration by that number
        If IterationCount >= MinimumIterationCount Then
            ' After MinimumIterationCount progressing calls, the time they took, but at least
            ' 10000 ms, becomes the window length. Example: 40 calls over 4000 ms give max(4000,
            ' 10000) = 10000 ms, and 40 calls over 25000 ms give 25000 ms.
            Dim dmin = Math.Max(CustomDuration.Elapsed.TotalMilliseconds, 10000) 'no more than every 10 second
            CustomDuration.Restart()
            Me.MinDataCollectDurationInMilliSec = dmin
            IterationCount = -1 '-1 indicates that process already done. we can disable this block from executing again (increasing the duration)
        End If

        ' Only calls that change itemsCompleted are counted, so repeated calls with the same value
        ' do not trigger recalibration sooner.
        If itemsCompleted <> LastDone AndAlso IterationCount >= 0 Then
            IterationCount += 1
        End If
        LastDone = itemsCompleted
        ' A new estimate is computed only after the window has run for
        ' MinDataCollectDurationInMilliSec; on other calls only the countdown below runs.
        If CollectDuration.Elapsed.TotalMilliseconds >= Me.MinDataCollectDurationInMilliSec Then
            Dim diffM = CollectDuration.Elapsed.TotalMilliseconds
            CollectDuration.Restart()
            ' A window with no forward progress clears the estimate, so ETAIsAvailable stays false
            ' until progress resumes.
            If LastStart < LastDone Then
                Dim diffD1 As Single = ItemCount - LastDone
                Dim diffD2 As Single = LastDone - LastStart
                If diffD2 > 0 Then
                    Dim et = (diffD1 * diffM) / diffD2
                    mETA = et
                    ' The countdown timer starts with the first estimate and is then only
                    ' restarted, never stopped, until Reset.
                    If UpdateDuration.IsRunning = False Then
                        UpdateDuration.Start()
                    End If
                End If
            Else
                mETA = 0
            End If
            ' The next window measures progress from this point.
            LastStart = LastDone

        End If


        ' Subtracts the time since the previous call, floored at zero. Example: an estimate of
        ' 60000 ms with 500 ms since the last call becomes 59500 ms.
        If UpdateDuration.IsRunning Then
            mETA = Math.Max(mETA - UpdateDuration.Elapsed.TotalMilliseconds, 0)
            UpdateDuration.Restart()
        End If

    End Sub

    ''' <summary>
    ''' Percentage overload: remaining work is 100 minus progress, so progress is on a 0 to 100
    ''' scale. Example: with a 30000 ms window and progress moving from 20 to 35, the estimate is
    ''' (100-35)*30000/15 = 130000 ms.
    ''' </summary>
    Public Sub CalculateETA(ByVal progress As Single)
        On Error Resume Next
        If CollectDuration.IsRunning = False Then
            CollectDuration.Start()
        End If
        If CustomDuration.IsRunning = False Then
            CustomDuration.Start()
        End If

        ' The first call only records the baseline progress.
        If FirstRun Then
            FirstRun = False
            mProgress = progress
            LastTick = mProgress
        End If

        ' Same one-time recalibration of the window length as in the item-count overload.
        If IterationCount >= MinimumIterationCount Then
            Dim dmin = Math.Max(CustomDuration.Elapsed.TotalMilliseconds, 10000) 'no more than every 10 second
            CustomDuration.Restart()
            Me.MinDataCollectDurationInMilliSec = dmin
            Debug.WriteLine(MinDataCollectDurationInMilliSec)
            IterationCount = -1 '-1 indicates that process already done. we can disable this block from executing again (increasing the duration)
        End If

        If mProgress <> progress AndAlso IterationCount >= 0 Then
            IterationCount += 1
        End If
        mProgress = progress
        If CollectDuration.Elapsed.TotalMilliseconds >= Me.MinDataCollectDurationInMilliSec Then
            Dim diffM = CollectDuration.Elapsed.TotalMilliseconds
            CollectDuration.Restart()
            ' Unlike the item-count overload, a window with unchanged progress keeps the previous
            ' estimate and lets it keep counting down; only a drop in progress clears it.
            If LastTick < mProgress Then
                Dim diffD1 As Single = CSng(100 - mProgress)
                Dim diffD2 As Single = mProgress - LastTick
                If diffD2 > 0 Then
                    Dim et = (diffD1 * diffM) / diffD2
                    mETA = et
                    If UpdateDuration.IsRunning = False Then
                        UpdateDuration.Start()
                    End If
                End If
            ElseIf LastTick > mProgress Then
                mETA = 0 ' Fix multiproc
            End If
            ' The next window measures progress from this value.
            LastTick = mProgress
        End If

        ' Counts the estimate down by the time since the previous call, floored at zero.
        If UpdateDuration.IsRunning Then
            mETA = Math.Max(mETA - UpdateDuration.Elapsed.TotalMilliseconds, 0)
            UpdateDuration.Restart()
        End If

    End Sub

End Class

''' <summary>
''' Runs one download per background job through MM.ClassBackgroundWorkerBase, using its BW,
''' trigger, isBusy, pause, skip and cancel members. Set the request, destination and acceptance
''' properties before starting. TotalDownloadedBytes, DownloadSpeed and RemainingTimeSeconds are
''' updated while the read loop runs.
''' </summary>
Public Class ClassFileDownloader
    Inherits MM.ClassBackgroundWorkerBase

    ''' <summary>
    ''' Set by CheckCancellation during the read loop and the retry wait; when it is true, the
    ''' partial file is deleted instead of renamed.
    ''' </summary>
    Private _isCancelled As Boolean = False
    ''' <summary>
    ''' exception
    ''' </summary>
    Private _WebException As WebException = Nothing
    ''' <summary>
    ''' When not empty, this extension replaces any extension derived from the file name or the MIME
    ''' type.
    ''' </summary>
    Public Property forceExtension As String = baa.ben.an()
    ''' <summary>
    ''' Used only when neither the file name nor the MIME type yields an extension.
    ''' </summary>
    Public Property FallBackExtension As String = baa.ben.an()
    ''' <summary>
    ''' Minimum size in kilobytes, checked against Content-Length before anything is written; a
    ''' response without a length is never skipped by this rule. Example: 50 skips responses under
    ''' 51200 bytes.
    ''' </summary>
    Public Property _FileSizeMustBeGreaterThanKB As Long = 0
    ''' <summary>
    ''' Minimum image dimensions checked after download, only for responses whose MIME type starts
    ''' with image/; leaving both sides at zero disables the check.
    ''' </summary>
    Public Property _ImageSizeMin As Size

    Private mAttemptCountMax As Integer = 1
    ''' <summary>
    ''' Total tries including the first; values below 1 become 1, so the default allows no retry.
    ''' </summary>
    Public Property _AttemptCountMax As Integer
        Get
            Return mAttemptCountMax
        End Get
        Set(value As Integer)
            mAttemptCountMax = CInt(IIf(value < 1, 1, value))
        End Set
    End Property

    Private mAttemptDelayInSeconds As Integer = 5
    ''' <summary>
    ''' Seconds to wait before a retry; values below 1 become 1.
    ''' </summary>
    Public Property _AttemptDelayInSeconds As Integer
        Get
            Return mAttemptDelayInSeconds
        End Get
        Set(value As Integer)
            mAttemptDelayInSeconds = CInt(IIf(value < 1, 1, value))
        End Set
    End Property
    ''' <summary>
    ''' Number of the current try; incremented on each retry and not reset by BW_DoWork.
    ''' </summary>
    Private currentAttempt As Integer = 1


    Private mAllowOverWriteFile As Boolean = True

    ''' <summary>
    ''' path of the file currently being written
    ''' </summary>
    Private mPartialFilePath As String = Nothing

    Private mAllowResumableDownload As Boolean = False
    Public Property AllowResumableDownload As Boolean
        Get
            Return mAllowResumableDownload
        End Get
        Set(ByVal value As Boolean)
            mAllowResumableDownload = value
        End Set
    End Property
    ''' <summary>
    ''' if set to true the job file will be deleted after succesful download
    ''' </summary>
    Private mDeleteFiledJobFile As Boolean = False
    Public Property DeleteFiledJobFile As Boolean
        Get
            Return mDeleteFiledJobFile
        End Get
        Set(ByVal value As Boolean)
            mDeleteFiledJobFile = value
        End Set
    End Property

    ''' <summary>
    ''' Request timeout in milliseconds, copied to HttpWebRequest.Timeout; the setter does not
    ''' validate it.
    ''' </summary>
    Private mTimeOut As Integer = 50000
    Public Property TimeOut() As Integer
        Get
            Return mTimeOut
        End Get
        Set(value As Integer)
            mTimeOut = value
        End Set
    End Property

    Private mFileURL As String = baa.ben.an()
    Public Property FileURL As String
        Get
            Return mFileURL
        End Get
        Set(ByVal value As String)
            mFileURL = value
        End Set
    End Property
    Public Property UserAgent As String = baa.ben.an()
    ''' <summary>
    ''' Copied to each request as is, including when Nothing.
    ''' </summary>
    Public Property Referer As String

    ''' <summary>
    ''' Passed to each request, so cookies the server sets are kept for later downloads that use the
    ''' same container.
    ''' </summary>
    Public Property CookieContainer As System.Net.CookieContainer = Nothing

    ''' <summary>
    ''' When set, requests send these credentials and pre-authenticate.
    ''' </summary>
    Public Property Credentials As System.Net.ICredentials = Nothing

    ''' <summary>
    ''' Base name for the saved file; replaced by the name from Content-Disposition when the server
    ''' sends one, and set to the saved name once the partial file is opened.
    ''' </summary>
    Private mFilename As String = baa.ben.an()
    ''' <summary>
    ''' Filename when savinf
    ''' </summary>
    Public Property JustFileName() As String
        Get
            Return mFilename
        End Get
        Set(ByVal value As String)
            mFilename = value
        End Set
    End Property
    Public ReadOnly Property WebException As WebException
        Get
            Return _WebException
        End Get

    End Property
    ''' <summary>
    ''' cache policy
    ''' </summary>
    Public Property CachePolicy As System.Net.Cache.HttpRequestCacheLevel = HttpRequestCacheLevel.NoCacheNoStore

    ''' <summary>
    ''' local folder of file to save in
    ''' </summary>
    Private mLocalDirectory As String
    Public Property LocalDirectory As String
        Get
            Return mLocalDirectory
        End Get
        Set(ByVal Value As String)
            If Value <> LocalDirectory Then
                ' Appends baa.ben.Bg() when it is missing, because BW_DoWork builds paths by plain
                ' concatenation of LocalDirectory and a file name.
                If Not Value.EndsWith(baa.ben.Bg(), StringComparison.OrdinalIgnoreCase) Then
                    Value += baa.ben.Bg()
                End If
                mLocalDirectory = Value

            End If
        End Set
    End Property


    Private mBufferSize As Integer = 4096
    Public Property BufferSize() As Integer
        Get
            Return mBufferSize
        End Get
        Set(ByVal value As Integer)
            ' Chunk size for each stream read; values under 1024 are raised to 1024.
            If value < 1024 Then
                mBufferSize = 1024

            Else
                mBufferSize = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Can Start
    ''' </summary>
    Public ReadOnly Property CanStart() As Boolean
        Get
            Return Not Me.isBusy
        End Get

    End Property

    ''' <summary>
    ''' can pause
    ''' </summary>
    Public ReadOnly Property CanPause() As Boolean
        Get
            ' Pausing is allowed only while running, not already paused and not being cancelled.
            Return Me.isBusy And Not Me.isPaused And Not BW.CancellationPending
        End Get

    End Property
    ''' <summary>
    ''' can resume?
    ''' </summary>
    Public ReadOnly Property CanResume() As Boolean
        Get
            Return Me.isBusy And Me.isPaused And Not BW.CancellationPending
        End Get

    End Property

    Public ReadOnly Property CanStop() As Boolean
        Get
            Return Me.isBusy And Not BW.CancellationPending
        End Get

    End Property


    ''' <summary>
    ''' Bytes received so far; on a completed download it is set equal to TotalFileSize.
    ''' </summary>
    Private mTotalDownloadedBytes As Long
    Public ReadOnly Property TotalDownloadedBytes() As Long
        Get
            Return mTotalDownloadedBytes
        End Get

    End Property


    ''' <summary>
    ''' Recomputed about once a second as received bytes times 1024 divided by elapsed milliseconds.
    ''' Example: 512000 bytes over 1000 ms gives 524288.
    ''' </summary>
    Private mDownloadSpeed As Integer
    Public ReadOnly Property DownloadSpeed() As Integer
        Get
            Return mDownloadSpeed
        End Get

    End Property
    ''' <summary>
    ''' Expected total bytes, taken from Content-Length, or grown with each read when the server
    ''' sends no length.
    ''' </summary>
    Private mTotalFileSize As Long
    Public ReadOnly Property TotalFileSize() As Long
        Get
            Return mTotalFileSize
        End Get

    End Property

    ''' <summary>
    ''' Bytes received in the last measured interval of at least one second, which
    ''' RemainingTimeSeconds treats as a per-second rate.
    ''' </summary>
    Private downloadByteAVG As Integer

    ''' <summary>
    ''' Remaining bytes divided by the last interval's byte count, rounded up, or 0 before the first
    ''' interval completes. Example: 10000000 total, 4000000 done and 1500000 per interval give
    ''' ceiling(4) = 4.
    ''' </summary>
    Public ReadOnly Property RemainingTimeSeconds() As Integer
        Get
            If downloadByteAVG > 0 Then
                Return CInt(Math.Ceiling((mTotalFileSize - mTotalDownloadedBytes) / downloadByteAVG))
            Else
                Return 0
            End If
        End Get

    End Property
    Public Overrides Sub CancelRequested()
        On Error Resume Next
        ' Aborting makes a pending GetResponse or stream Read end with a WebException, which the
        ' read loop treats as a cancel when _isCancelledRequested is set.
        If request IsNot Nothing Then
            request.Abort()
        End If
    End Sub


    Private Function ConvertSecondsToHHmmss(ByVal seconds As Long) As String
        On Error Resume Next
        ' Negative input is shown as zero. Example: 3725 seconds gives 1, 2 and 5, each formatted
        ' with baa.ben.aOS().
        If seconds <= 0 Then
            seconds = 0
        End If

        Return String.Format("{0}:{1}:{2}", (seconds \ 3600L).ToString(baa.ben.aOS()), ((seconds Mod 3600L) \ 60L).ToString(baa.ben.aOS()), (seconds Mod 60L).ToString(baa.ben.aOS()))
    End Function


    ''' <summary>
    ''' Execute a specific Request
    ''' </summary>
    ''' <param name="Uri">The URI to connect to.</param>
    Private Function GetFileResponse(Uri As Uri) As WebResponse
        ' Because errors are ignored, a failed request leaves response as Nothing and the function
        ' returns Nothing.
        On Error Resume Next
        Dim policy As New HttpRequestCachePolicy(HttpRequestCacheLevel.Default)
        ' Sets the process-wide default for every later HttpWebRequest that has no policy of its
        ' own; the request below overrides it for itself only.
        HttpWebRequest.DefaultCachePolicy = policy

        ' Create the request.
        Dim request As WebRequest = WebRequest.Create(Uri)
        ' Define a cache policy for this request only. 
        Dim noCachePolicy As New HttpRequestCachePolicy(HttpRequestCacheLevel.NoCacheNoStore)
        request.CachePolicy = noCachePolicy

        ' Get the response.
        Dim response As WebResponse = request.GetResponse()

        Debug.WriteLine("Is this Response from Cache: {0}", response.IsFromCache)
        Return response
    End Function


    ''' <summary>
    ''' Facts derived from one response's headers, filled by GetServerProperties.
    ''' </summary>
    Private Class ServerProperties
        Public Extension As String = baa.ben.an()
        Public ContentLength As Long = 0
        Public Filename As String = baa.ben.an()
        Public IsAcceptedRange As Boolean = False
        Public mimeType As String = baa.ben.an()

    End Class
    ''' <summary>
    ''' Header names are scanned: the mere presence of Accept-Ranges, whatever its value, sets
    ''' IsAcceptedRange, and Content-Disposition supplies a file name. The MIME type is the
    ''' Content-Type text before the first baa.ben.si() separator, mapped to an extension; if that
    ''' step fails, the defaults are kept.
    ''' </summary>
    Private Function GetServerProperties(ByVal Response As HttpWebResponse) As ServerProperties
        Dim ser As New ServerProperties
        Dim newFilename As String = String.Empty
        For Each k As String In Response.Headers.AllKeys
            If k.Equals("Accept-Ranges", StringComparison.OrdinalIgnoreCase) Then
                ser.IsAcceptedRange = True
            End If
            If k.Equals("Content-Disposition", StringComparison.OrdinalIgnoreCase) Then
                Dim s As String = Response.Headers.Item(k)
                newFilename = ExtractedFileNameFromContentDisposition(s)
            End If
        Next ''k

        Try
            ser.mimeType = ModStringExtensions.SplitByString(Response.ContentType, baa.ben.si())(0)
            ser.Extension = GetDefaultExtensionFromMimeType(ser.mimeType)

        Catch ex As Exception
        End Try
        ser.Filename = newFilename
        ' HttpWebResponse reports -1 when the server sends no length, and the read loop treats a
        ' negative value as unknown.
        ser.ContentLength = Response.ContentLength
        Return ser
    End Function




    ''' <summary>
    ''' Get Filename From Server's Content Disposition.
    ''' </summary>
    Private Function ExtractedFileNameFromContentDisposition(ByVal contentDispositionString As String) As String
        ' Tries a structured parse first and falls back to scanning the raw header for filename=;
        ' either result goes through removeIllegalCharFromJustFileNameOrString. Any error returns
        ' whatever was found before it.
        Dim newFileName As String = baa.ben.an()
        Try
            If String.IsNullOrEmpty(contentDispositionString) Then
                Return baa.ben.an()
            End If

            Try
                ' A parse failure is ignored, leaving the name empty so the manual scan below
                ' runs.
                Dim cdh = Syeytem.Net.Mime.ContentDispositionNet4.ParseContentDisposition(contentDispositionString)
                If cdh IsNot Nothing AndAlso (Not String.IsNullOrEmpty(cdh.FileName)) Then
                    newFileName = removeIllegalCharFromJustFileNameOrString(cdh.FileName, baa.ben.Dw())
                End If
            Catch ex As Exception

            End Try


            If String.IsNullOrEmpty(newFileName) Then
                ' Fallback: removes every baa.ben.Bg() from the header, splits on baa.ben.si(),
                ' and takes the text after filename= in each matching part, so the last matching
                ' part wins.
                Dim cd = contentDispositionString.Trim
                cd = cd.Replace(baa.ben.Bg(), baa.ben.an())
                Dim split = ModStringExtensions.SplitByString(cd, baa.ben.si())
                For Each s As String In split
                    If String.IsNullOrEmpty(s) Then Continue For

                    If s.Trim.ToLowerInvariant.Contains("filename=") Then
                        Dim sp = ModStringExtensions.SplitByString(s.Trim, "filename=")
                        If sp.Length < 2 Then
                            newFileName = baa.ben.an()
                        Else
                            newFileName = removeIllegalCharFromJustFileNameOrString(sp(1).Trim, baa.ben.Dw())

                        End If

                    End If
                Next
            End If

        Catch ex As Exception
        End Try
        Return newFileName
    End Function

    ''' <summary>
    ''' useful if the same (This) class is used to download different files 
    ''' </summary>
    Private Function CreateHttpWebRequest(ByVal Uri As String, Optional ByVal Method As String = "GET") As HttpWebRequest
        ' Builds a new request from the current property values on each call, so one instance can
        ' download different URLs in turn.
        Dim r As HttpWebRequest = CType(WebRequest.Create(Uri), HttpWebRequest)
        r.Method = Method
        ' Applies the CachePolicy property, which defaults to NoCacheNoStore, to this request
        ' only.
        r.CachePolicy = New System.Net.Cache.HttpRequestCachePolicy(CachePolicy)
        r.AllowAutoRedirect = True
        r.MaximumAutomaticRedirections = 8
        r.Timeout = TimeOut
        r.KeepAlive = False
        r.Referer = Referer

        ' An empty UserAgent is filled from GetUserAgentString and kept on the property for later
        ' requests.
        If String.IsNullOrEmpty(UserAgent) Then
            UserAgent = GetUserAgentString()
        End If

        r.CookieContainer = Me.CookieContainer
        r.Proxy = ModFileExtensions.GetWebProxyConfig()

        If Me.Credentials IsNot Nothing Then
            r.PreAuthenticate = True
            r.Credentials = Credentials
        End If

        r.UserAgent = UserAgent
        Return r
    End Function

    ''' <summary>
    ''' Kept in a field so CancelRequested can abort the in-flight request from another thread.
    ''' </summary>
    Private request As HttpWebRequest = Nothing

    ''' <summary>
    ''' Handles the DoWork event of the BW control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.ComponentModel.DoWorkEventArgs" /> instance containing the event data.</param>
    Protected Overrides Sub BW_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
' Retries jump back here, so each attempt builds a new request and clears the cancel flag and the
' partial path.
StartDownloadProcess:
        Dim response As HttpWebResponse = Nothing
        _isCancelledRequested = False
        mPartialFilePath = Nothing
        Try

            If String.IsNullOrEmpty(LocalDirectory) Then
                Throw New ArgumentException(baa.ben.aUe())
            End If
            If Not System.IO.Directory.Exists(LocalDirectory) Then
                System.IO.Directory.CreateDirectory(LocalDirectory)
            End If

            Dim downloadOn As Boolean = True


            Dim fileBytesCount As Long = 0

            Dim mimeExstension As String = baa.ben.an()

            Dim newFilePathFileName = LocalDirectory & mFilename

            Dim oFileRequest = CreateHttpWebRequest(FileURL, "GET")
            request = oFileRequest
            ' GetResponse throws a WebException for error status codes, which sends control to the
            ' retry handling in the Catch.
            response = DirectCast(oFileRequest.GetResponse(), HttpWebResponse)

            Dim serv = GetServerProperties(response)
            fileBytesCount = serv.ContentLength
            mimeExstension = serv.Extension
            ' A server-supplied name replaces the requested one.
            If Not String.IsNullOrEmpty(serv.Filename) Then
                mFilename = serv.Filename
            End If

            If _FileSizeMustBeGreaterThanKB > 0 Then
                'only if we know the original size of the file before downloading
                If fileBytesCount > 0 Then
                    If fileBytesCount < _FileSizeMustBeGreaterThanKB * 1024 Then
                        downloadOn = False
                    End If
                End If
            End If

            ' A skipped job leaves no file, because the jump happens before any file is created
            ' and mPartialFilePath is still Nothing.
            If downloadOn = False Then
                _isSkipped = True
                GoTo StopDownload

            End If

            mTotalFileSize = 0
            newFilePathFileName = LocalDirectory & mFilename


            Dim extension As String = baa.ben.an()
            ' Extension order: forceExtension; else the name's own extension if it has at most 6
            ' characters including the dot; else the MIME-derived one; else FallBackExtension;
            ' else the extension of the URL's file name. Example: report.aspx keeps .aspx because
            ' it has 5 characters.
            If Not String.IsNullOrEmpty(forceExtension) Then
                extension = forceExtension

            Else
                extension = System.IO.Path.GetExtension(newFilePathFileName)
                If Not String.IsNullOrEmpty(extension) Then
                    If extension.Length > 6 Then
                        extension = baa.ben.an()
                    End If
                End If
                If String.IsNullOrEmpty(extension) Then
                    If Not String.IsNullOrEmpty(mimeExstension) Then
                        extension = mimeExstension
                    ElseIf Not String.IsNullOrEmpty(FallBackExtension) Then
                        extension = FallBackExtension
                    End If

                End If
            End If

            If String.IsNullOrEmpty(extension) Then
                Dim n = GetJustFileNameFromURL(FileURL, 150)
                extension = System.IO.Path.GetExtension(n)
            End If

            ' Keeps the base name and replaces only its extension; a name without one simply gets
            ' the chosen extension.
            newFilePathFileName = LocalDirectory & System.IO.Path.GetFileNameWithoutExtension(mFilename) & extension

            ' Ensures the file's own parent folder exists, which differs from LocalDirectory when
            ' mFilename contains folder parts.
            Dim Directory As String = GetParentDirectoryFromPath(newFilePathFileName)

            If Not System.IO.Directory.Exists(Directory) Then
                System.IO.Directory.CreateDirectory(Directory)
            End If

            Dim downloadFrom As Long = -1
            Dim fileAccess As FileMode = FileMode.Create
            Dim seekTo As Boolean = False

            'CONTINUE DOWNLOAD
            If Not seekTo Then
                ' An existing file is not overwritten; the path is replaced by the one
                ' CreateUniqueFilenameInDirectory returns.
                If System.IO.File.Exists(newFilePathFileName) = True Then
                    newFilePathFileName = CreateUniqueFilenameInDirectory(newFilePathFileName)
                End If
                fileAccess = FileMode.Create
            Else
                fileAccess = FileMode.OpenOrCreate
            End If


            ' Data goes to this partial path and is renamed only after a complete, accepted
            ' download; DeleteFile removes exactly this path on failure or skip.
            newFilePathFileName &= baa.ben.Dx()
            mPartialFilePath = newFilePathFileName

            ' FileShare.Read lets other readers open the partial file while it is being written.
            Using fileStream As New FileStream(newFilePathFileName, fileAccess, System.IO.FileAccess.ReadWrite, FileShare.Read)
                fileBytesCount = response.ContentLength
                ' JustFileName is set to the final name, without the partial suffix, before any
                ' data arrives.
                JustFileName = GetFilenameFromPath(ModStringExtensions.RemoveText(newFilePathFileName, baa.ben.Dx()))

                If downloadFrom > -1 Then
                    fileStream.Seek(0, SeekOrigin.End)
                Else
                    downloadFrom = 0

                End If

                Dim elapsedTimeTick As New Stopwatch()
                Dim elapsedTimeProgressTick As New Stopwatch()
                Dim bytesReceived As Integer = 0

                Dim pBuff As Byte() = New Byte(BufferSize - 1) {}
                Using fromStream As Stream = response.GetResponseStream()



                    ' downloadFrom is 0 at this point, so the totals start at Content-Length and
                    ' 0; a missing length of -1 becomes 0 and grows with each read.
                    mTotalFileSize = Math.Max(fileBytesCount, 0) + downloadFrom
                    mTotalDownloadedBytes = downloadFrom
                    elapsedTimeTick.Start()
                    elapsedTimeProgressTick.Start()
                    Do
                        ' Cancellation is checked before each read, and trigger.WaitOne blocks
                        ' until that handle is signalled before the next read.
                        _isCancelled = CheckCancellation(sender, e)
                        If _isCancelled Then
                            Exit Do
                        End If
                        trigger.WaitOne()
                        Dim readB As Integer

                        Try
                            ' A WebException raised while reading after a cancel request, for
                            ' example by CancelRequested aborting the request, ends the loop as a
                            ' cancel; any other one is rethrown to the outer handler.
                            readB = fromStream.Read(pBuff, 0, BufferSize)
                        Catch ex As WebException

                            If _isCancelledRequested Then
                                _isCancelled = True
                                Exit Do
                            End If

                            Throw New WebException(ex.Message, ex)
                        End Try

                        'If it .LT. 0 we are online streaming so we want to count total byte while reading 
                        If fileBytesCount < 0 Then
                            ' With an unknown length, the total grows with every read.
                            mTotalFileSize += readB
                        End If

                        mTotalDownloadedBytes += readB
                        bytesReceived = bytesReceived + readB


                        ' About once a second, the bytes received since the last measurement
                        ' become the rate used by DownloadSpeed and RemainingTimeSeconds, and the
                        ' counter starts over.
                        If elapsedTimeTick.ElapsedMilliseconds >= 1000 Then

                            Try
                                downloadByteAVG = bytesReceived
                                mDownloadSpeed = CInt((CLng(bytesReceived) * 1024) / elapsedTimeTick.ElapsedMilliseconds)

                            Catch ex As Exception

                            End Try


                            elapsedTimeTick.Restart()
                            bytesReceived = 0
                        End If

                        ' The write comes before the zero check, so the final zero-byte read
                        ' writes nothing and then ends the loop.
                        fileStream.Write(pBuff, 0, readB)


                        ' Progress is reported at most every 250 ms, not while paused, in
                        ' hundredths of a percent. Example: 3000000 of 12000000 bytes gives
                        ' 0.25*100*100 = 2500.
                        If elapsedTimeProgressTick.ElapsedMilliseconds >= 250 Then
                            elapsedTimeProgressTick.Restart()
                            If Not _isPaused Then
                                If mTotalFileSize > 0 Then
                                    Dim p = CInt(mTotalDownloadedBytes / mTotalFileSize * 100 * 100)
                                    BW.ReportProgress(p, baa.ben.an())


                                End If
                            End If

                        End If

                        If (readB = 0) Then
                            Exit Do
                        End If

                    Loop

                End Using 'response.GetResponseStream()
                elapsedTimeTick.Stop()

            End Using 'fileStream


            'CHECK IF TARGET SIZE
            Try

                ' When both minimum sides are set, pixel areas are compared; when only one is set,
                ' just that side is. Example: a minimum of 800 by 600 rejects a 1000 by 400 image
                ' because 400000 < 480000, even though its width passes. Errors during the check
                ' are ignored and the file is kept.
                If _ImageSizeMin.Width > 0 Or _ImageSizeMin.Height > 0 Then
                    If serv IsNot Nothing Then
                        If Not String.IsNullOrEmpty(serv.mimeType) Then
                            If serv.mimeType.StartsWith("image/", StringComparison.OrdinalIgnoreCase) Then
                                ' The path still has the partial suffix, so the check reads the
                                ' partial file before any rename.
                                If System.IO.File.Exists(newFilePathFileName) Then
                                    Dim ima = CheckImage(newFilePathFileName)
                                    If ima IsNot Nothing Then
                                        Dim needsDelete As Boolean = False
                                        If _ImageSizeMin.Width * _ImageSizeMin.Height > 0 Then
                                            If ima.ImageSize.Width * ima.ImageSize.Height < _ImageSizeMin.Width * _ImageSizeMin.Height Then
                                                needsDelete = True
                                            End If
                                        Else
                                            If _ImageSizeMin.Width > 0 Then
                                                If ima.ImageSize.Width < _ImageSizeMin.Width Then
                                                    needsDelete = True
                                                End If
                                            ElseIf _ImageSizeMin.Height > 0 Then
                                                If ima.ImageSize.Height < _ImageSizeMin.Height Then
                                                    needsDelete = True
                                                End If
                                            End If
                                        End If

                                        If needsDelete Then
                                            'do before exit to avoid repeating
                                            DeleteFile()
                                            _isSkipped = True
                                            GoTo StopDownload

                                        End If

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try

            ' Only a run that was not cancelled is finalized: the suffix is removed through
            ' MoveFileThreadSafe, and a final progress of 10000 is reported when the total is
            ' known.
            If Not _isCancelled And Not _isCancelledRequested Then

                'rename final file
                mTotalDownloadedBytes = mTotalFileSize

                Dim final = ModStringExtensions.RemoveText(newFilePathFileName, baa.ben.Dx())
                final = MoveFileThreadSafe(newFilePathFileName, final, False)
                If mTotalFileSize > 0 Then
                    Dim p = CInt(mTotalDownloadedBytes / mTotalFileSize * 100 * 100)

                    BW.ReportProgress(p, baa.ben.an())


                End If

            Else
                ' A cancelled run deletes its partial file.
                DeleteFile()
            End If
' Skip paths land here, past both the rename and the delete; the Finally still closes the
' response.
StopDownload:

        Catch ex As WebException
            ' Forbidden, InternalServerError and ServiceUnavailable are retried: the code waits
            ' _AttemptDelayInSeconds in 10 ms steps while checking for cancel, then closes the
            ' error response and restarts. Example: _AttemptCountMax 3 allows at most two retries
            ' per instance.
            Dim r = GetResponseFromWebException(ex)
            If r IsNot Nothing Then
                Select Case r.StatusCode
                    Case HttpStatusCode.Forbidden, HttpStatusCode.InternalServerError, HttpStatusCode.ServiceUnavailable

                        If currentAttempt < _AttemptCountMax Then
                            Dim elapsedTimeMax = New Stopwatch()
                            elapsedTimeMax.Start()
                            Do
                                Threading.Thread.Sleep(10)
                                _isCancelled = CheckCancellation(sender, e)
                                If _isCancelled Or _isCancelledRequested Then
                                    Exit Do
                                End If
                            Loop Until elapsedTimeMax.ElapsedMilliseconds >= _AttemptDelayInSeconds * 1000
                            elapsedTimeMax = Nothing
                            If Not _isCancelled And Not _isCancelledRequested Then
                                currentAttempt += 1
                                r.Close()
                                ' Leaving the Try through GoTo still runs the Finally, which
                                ' closes the previous response before the restart.
                                GoTo StartDownloadProcess
                            End If
                        End If

                End Select
                ' Other statuses, exhausted attempts or a cancelled wait fall through to record
                ' the exception and delete the partial file.
                r.Close()
            End If
            _WebException = ex
            Exc = ex
            DeleteFile()
        Catch ex As Exception
            ' Any other failure also records the error in Exc and deletes the partial file.
            Exc = ex
            DeleteFile()

        Finally
            Try
                If response IsNot Nothing Then
                    response.Close()
                End If
            Catch ex As Exception

            End Try

        End Try

    End Sub


    Private Function GetResponseFromWebException(ByVal e As WebException) As HttpWebResponse
        ' Exceptions that carry no HTTP response, such as timeouts or name resolution failures,
        ' give Nothing.
        Dim r As HttpWebResponse = TryCast(e.Response, HttpWebResponse)
        If r IsNot Nothing Then
            Return r
        End If
        Return Nothing
    End Function

    Private Sub DeleteFile()
        ' Errors are ignored; with no partial path set, nothing is deleted.
        On Error Resume Next
        Dim newFilePathFileName = mPartialFilePath
        If String.IsNullOrEmpty(newFilePathFileName) Then
            Exit Sub
        End If
        If System.IO.File.Exists(newFilePathFileName) Then
            System.IO.File.Delete(newFilePathFileName)
        End If
    End Sub

    ''' <summary>
    ''' Opens the file read-only for the size check; the stream is closed when the check returns.
    ''' </summary>
    Private Function CheckImage(ByVal strImageFileName As String) As ClassImageData
        Using stream As New System.IO.FileStream(strImageFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Return CheckImage(stream)
        End Using

    End Function
    Private Function CheckImage(ByVal strImageFileName As FileStream) As ClassImageData

        Dim img As New ClassImageData

        ' validateImageData is False, so the image data is not fully validated while the
        ' dimensions are read.
        Using pic As System.Drawing.Image = System.Drawing.Image.FromStream(strImageFileName, False, False)

            img.FileSize = strImageFileName.Length
            img.ImageSize = New Size(pic.Width, pic.Height)

        End Using
        Return img

    End Function



    Private Class ClassImageData
        Public ImageSize As Drawing.Size
        Public FileSize As Long

    End Class


End Class
