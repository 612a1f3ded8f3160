' Starts a tor.exe child process, fills a command-line template with two ports and four paths, and
' treats launch as done when its redirected output shows a readiness line. The public StartTor
' picks two free ports and calls the private overload. That overload starts the process and routes
' stdout and stderr to TorHandler. It may also open a nested TorControlStream, then polls until
' TorHandler sets the ready flag, an error is stored, the process exits, or a countdown runs out.
' The control-command methods write one line through WriteLine and gather replies with ReadLine,
' which drains the stream's socket buffer. Stop halts, kills the process tree, closes the control
' stream and disposes.
#Region "    Imports  "

Imports System
Imports System.Diagnostics
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Text
Imports System.Threading
Imports System.Net.Sockets
Imports System.Net
Imports System.Runtime.CompilerServices
Imports System.IO

Imports [Shared] = MaskShared

#End Region


Public Class TorInstance
    Implements IDisposable

    ''' <summary>
    ''' Key passed with [Shared].OP.Message to the localization lookup for every user-facing message
    ''' and exception text in this class.
    ''' </summary>
    Private LocalId As String = [Shared].LangHelper.d
    ''' <summary>
    ''' Holds the last localized message that StartTor raised through GotResponse or put in an
    ''' exception.
    ''' </summary>
    Private ResponseStr As String = ""
    Private currentDir As String = ""

#Region "    Events  "
    ''' <summary>
    ''' Raised with (limit, count) once per elapsed second during launch; (0, 0) marks the end of
    ''' the countdown, on success or on timeout.
    ''' </summary>
    Public Event TimeOutCountDownEvent As TimeOutCountDown
    Public Event Disposing As EventHandler
    Public Event GotResponse As GotResponseString
#End Region

#Region "    IDisposable Support  "
    Private disposed As Boolean = False        ' To detect redundant calls

    Public Sub Dispose() Implements IDisposable.Dispose
        On Error Resume Next
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Disposing is raised before Kill_Process, so handlers still see the running process; the
    ''' disposed flag is set even when disposing is False.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        On Error Resume Next

        If Not Me.disposed Then
            If disposing Then
                RaiseEvent Disposing(Me, New EventArgs)

                Kill_Process()

            End If

        End If
        Me.disposed = True
    End Sub

    ''' <summary>
    ''' Each step runs under On Error Resume Next, so a failed kill or close is skipped and the
    ''' remaining cleanup still runs.
    ''' </summary>
    Private Sub Kill_Process()
        On Error Resume Next

        If TorProcess Is Nothing = False Then
            If TorProcess.HasExited = False Then
                ' Child processes are gathered before the parent is killed, then each is killed
                ' and disposed after it.
                Dim ecd() As Process = ZalsaNo.MM.ProcessH.ParentProcessUtilities.GetChildProcesses(TorProcess)
                TorProcess.Kill()
                If Not ecd Is Nothing Then
                    If ecd.Length > 0 Then
                        For Each p As Process In ecd
                            p.Kill()
                            p.Dispose()
                        Next
                    End If
                End If
            End If
            ' Clearing both references makes a later call skip everything; Stop calls this
            ' directly and then again through Dispose.
            TorProcess.Dispose()
            TorProcess = Nothing
        End If
        If TorControl Is Nothing = False Then
            TorControl.Close()
            TorControl = Nothing
        End If

    End Sub

    Public ReadOnly Property isDisposed() As Boolean
        Get
            Return Me.disposed
        End Get
    End Property

    ''' <summary>
    ''' True only when a control stream exists and its authentication reply contained " OK", which
    ''' is when TorControlStream sets Open.
    ''' </summary>
    Public ReadOnly Property isTorControllerReady() As Boolean
        Get
            If TorControl Is Nothing = False Then
                If TorControl.Open Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property UniqueDataDirectory() As String
        Get
            Return TorDataDirectory
        End Get
    End Property

    Public ReadOnly Property TorPort() As Integer
        Get
            Return m_SocksPort
        End Get
    End Property

    Public ReadOnly Property TorControlPort() As Integer
        Get
            Return m_ControlPort
        End Get
    End Property

#End Region

#Region "    Private Declarations  "


    Private TorDirectory As String = ""
    Private TorDataDirectory As String = ""
    Private m_SocksPort As Integer
    Private m_ControlPort As Integer

    Private TorControl As TorControlStream
    Public TorProcess As Process

#End Region

#Region "    Start/Stop  "
    Public HTTPTunnelPort As Integer = 8392


    ''' <summary>
    ''' Never throws: a missing tor.exe or any other failure is stored in both exception fields, and
    ''' StartTor later copies it into tor_launchexception so the launch fails on its first polling
    ''' pass.
    ''' </summary>
    Public Sub New(ByVal TorDirectory As String, ByVal TorDataDirectory As String, ByVal TorSettingss As TorSettings)
        Try
            TSet = TorSettingss

            Me.TorDirectory = TorDirectory
            TorExecutablePath = IO.Path.Combine(Me.TorDirectory, "tor.exe")
            If IO.File.Exists(TorExecutablePath) = False Then
                Throw New IO.FileNotFoundException(ZalsaNo.MM.Localization.GetLocalString([Shared].OP.Message, LocalId, Nothing))
            End If
            Me.TorDataDirectory = TorDataDirectory
            ' The sample and query configs sit beside the executable, the per-instance torrc in
            ' the data directory; all three go into the command-line template.
            TorRCSample = IO.Path.Combine(Me.TorDirectory, "torrc.sample")
            TorRCQuery = IO.Path.Combine(Me.TorDirectory, "torrc.query")
            TorRCInstance = IO.Path.Combine(Me.TorDataDirectory, "torrc")
            If IO.File.Exists(TorRCInstance) = False Then
            End If
        Catch ex As Exception
            tor_launchexception = ex
            tor_constructexception = ex
        End Try
    End Sub

    Private TorRCSample As String = ""
    Private TorRCQuery As String = ""
    Private TorRCInstance As String = ""
    Private TorExecutablePath As String = ""
    Private TSet As TorSettings
    ''' <summary>
    ''' Set by Stop and checked on every polling pass, so a Stop from another thread makes StartTor
    ''' return False; each launch clears it.
    ''' </summary>
    Private Tor_Is_Disposing As Boolean = False
    Private tor_launchexception As Exception = Nothing
    Private tor_constructexception As Exception = Nothing
    ''' <summary>
    ''' Seconds since the last new progress line; TorHandler resets it to 0 and the launch loop adds
    ''' 1 per second.
    ''' </summary>
    Private TimeOutCount As Integer = 0
    ''' <summary>
    ''' Launch fails when TimeOutCount reaches this value, i.e. after 300 seconds without a new
    ''' progress line, not 300 seconds in total.
    ''' </summary>
    Private TimeoutLaunchSec As Integer = 300
    Private TorBootstrapReady As Boolean = False
    ''' <summary>
    ''' Last matching output line, lowercased, used to tell a new progress line from a repeated one.
    ''' </summary>
    Private PreviousLine As String = ""

    ''' <summary>
    ''' A second call returns at once. HALT is sent first; with no control stream WriteLine does
    ''' nothing and ReadLine returns "". After 500 ms the process is killed anyway.
    ''' </summary>
    Public Sub [Stop]()
        On Error Resume Next

        If Me.Tor_Is_Disposing Then
            Return
        End If
        Me.Tor_Is_Disposing = True
        HALT()
        ZalsaNo.MM.GF.Delay(500)
        Kill_Process()
        If Me.isDisposed = False Then
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The control-port search starts at the socks port plus one, so the two ports differ.
    ''' Convert.ToUInt16 throws for values above 65535; e.g. TorInitialPort 65535 gives a control
    ''' search start of 65536, which overflows and returns False.
    ''' </summary>
    Public Function StartTor(ByVal TorInitialPort As Integer) As Boolean
        Try
            Me.Tor_Is_Disposing = False

            Randomize()

            Me.m_SocksPort = CInt(ZalsaNo.MM.Network.NetworkHelper.GetNextAvailablePort(Convert.ToUInt16(TorInitialPort)))
            ' Control Port 
            Me.m_ControlPort = CInt(ZalsaNo.MM.Network.NetworkHelper.GetNextAvailablePort(Convert.ToUInt16(m_SocksPort + 1)))

            ' Exceptions here return False without being stored, so Err does not report them,
            ' unlike failures inside the private overload.
            Return StartTor(m_SocksPort, m_ControlPort)

        Catch ex As Exception
            Return False
        End Try

    End Function


#End Region

#Region "    Tor Command Line  "

    ''' <summary>
    ''' Last exception from construction or launch; read it after StartTor returns False.
    ''' </summary>
    Public ReadOnly Property Err() As Exception
        Get
            Return Me.tor_launchexception
        End Get
    End Property

    Private Function StartTor(ByVal TorPort As Integer, ByVal ControlPort As Integer) As Boolean
        Try
            Me.Tor_Is_Disposing = False
            ' Copying the constructor's exception makes a failed construction fail every launch,
            ' not only the first.
            Me.tor_launchexception = Me.tor_constructexception

            Me.m_SocksPort = TorPort
            Me.m_ControlPort = ControlPort


            Dim Localization_ID_ As String

            RaiseEvent TimeOutCountDownEvent(Me, TimeoutLaunchSec, Me.TimeOutCount)

            Localization_ID_ = ""
            ' The template is formatted with six values: socks port, control port, data directory,
            ' sample, query and instance torrc, in that order.
            Dim TorCommandLine As String = [Shared].CommandLine.a & Localization_ID_
            Dim WorkingDirectory As String = ZalsaNo.MM.GF.GetParentDirectoryFromPath(TorExecutablePath)

            Dim processInfo As New ProcessStartInfo
            processInfo.Arguments = String.Format(TorCommandLine, TorPort, ControlPort, TorDataDirectory, TorRCSample, TorRCQuery, TorRCInstance)

            processInfo.WorkingDirectory = WorkingDirectory
            processInfo.CreateNoWindow = True
            processInfo.FileName = TorExecutablePath
            ' Redirection needs UseShellExecute False; without it BeginOutputReadLine and
            ' BeginErrorReadLine would throw.
            processInfo.RedirectStandardOutput = True
            processInfo.RedirectStandardError = True
            processInfo.RedirectStandardInput = True

            processInfo.UseShellExecute = False
            processInfo.WindowStyle = ProcessWindowStyle.Hidden
            Debug.WriteLine(processInfo.Arguments)
            ' Cleared before the process starts so a ready flag left from a previous launch cannot
            ' end the new wait.
            Me.TorBootstrapReady = False

            TorProcess = New Process

            TorProcess.StartInfo = processInfo
            TorProcess.EnableRaisingEvents = True
            ' Both streams go to TorHandler, which runs on other threads while the loop below
            ' polls the fields it sets.
            AddHandler TorProcess.OutputDataReceived, AddressOf TorHandler
            AddHandler TorProcess.ErrorDataReceived, AddressOf TorHandler

            TorProcess.Start()


            ZalsaNo.MM.GF.Delay(500)
            Application.DoEvents()
            TorProcess.BeginOutputReadLine()
            TorProcess.BeginErrorReadLine()
            ZalsaNo.MM.GF.Delay(500)

            Dim Passwd As String = TSet.Password
            Dim CookieHash As String = ""
            Dim authFile = IO.Path.Combine(TSet.TorrcFolder, [Shared].HashGenerator.bf)

            ' The cookie is used only when CookieAuthentication is 1 and the file exists; its
            ' bytes are sent as hex text. TorControlStream still prefers a non-empty password.
            If TSet.CookieAuthentication = 1 AndAlso IO.File.Exists(authFile) Then
                Dim ContentBytes As Byte() = File.ReadAllBytes(authFile)
                Dim CookieAuthContent As String = ZalsaNo.MM.GF.BytesToHex(ContentBytes)
                CookieHash = CookieAuthContent
            End If

            If TorManager.ENABLE_TOR_CONTROL_PORT Then
                ResponseStr = ZalsaNo.MM.Localization.GetLocalString([Shared].OP.Message, LocalId, Nothing)
                RaiseEvent GotResponse(Nothing, ResponseStr, New EventArgs)
                Debug.WriteLine("Launching Control stream")
                Dim ex As Exception = Nothing
                ' The constructor reports failure through the ByRef argument instead of throwing;
                ' rethrowing here lets the outer Catch store it in tor_launchexception.
                TorControl = New TorControlStream(m_ControlPort, Passwd, CookieHash, ex)
                If ex Is Nothing = False Then
                    Throw ex
                End If

                If TorControl.Open = False Then
                    Throw New Exception(ZalsaNo.MM.Localization.GetLocalString([Shared].OP.Message, LocalId, Nothing))
                Else
                    AddHandler TorControl.GotResponse, AddressOf GotTorControlResponse
                End If

            End If

            Dim newtimer As New Stopwatch
            newtimer.Start()

            ' Leaves only by Return or Throw. Each pass checks, in order: ready flag, a 10 ms
            ' sleep, Stop request, stored handler error, missing or exited process, then the
            ' one-second tick.
            Do While True

                If Me.TorBootstrapReady Then
                    ' WARNING: If you do not receive any such message over TEN minutes during startup,
                    ' it is likely you have a broken exit path (app/firewall?). This is not a connection hang.
                    Me.TimeOutCount = 0
                    Try
                        ' A throwing subscriber is ignored here so it cannot turn a finished
                        ' launch into a failure.
                        RaiseEvent TimeOutCountDownEvent(Me, 0, 0)

                    Catch
                    End Try
                    Return True
                End If

                Thread.Sleep(10)

                If Me.Tor_Is_Disposing Then
                    Return False
                End If

                ' Errors caught by TorHandler on a reader thread are stored and rethrown here on
                ' the launching thread.
                If Not tor_launchexception Is Nothing Then
                    Throw tor_launchexception
                End If

                If TorProcess Is Nothing Then
                    ResponseStr = ZalsaNo.MM.Localization.GetLocalString([Shared].OP.Message, LocalId, Nothing)
                    RaiseEvent GotResponse(Nothing, ResponseStr, New EventArgs)
                    Throw New Exception(ResponseStr)
                End If
                Try
                    ' An exception from HasExited itself is reported the same way as an exited
                    ' process.
                    If TorProcess.HasExited Then
                        ResponseStr = ZalsaNo.MM.Localization.GetLocalString([Shared].OP.Message, LocalId, Nothing)
                        Throw New Exception(ResponseStr)
                    End If
                Catch ex As Exception
                    ResponseStr = ZalsaNo.MM.Localization.GetLocalString([Shared].OP.Message, LocalId, Nothing)
                    Throw New Exception(ResponseStr)
                End Try

                ' With 10 ms sleeps this tick fires about once per 100 passes; at the 300th tick
                ' without a reset from TorHandler a TimeoutException is thrown.
                If newtimer.Elapsed.TotalMilliseconds >= 1000 Then
                    Me.TimeOutCount += 1
                    Debug.WriteLine("Launch Timeout: " & Me.TimeOutCount.ToString)

                    RaiseEvent TimeOutCountDownEvent(Me, TimeoutLaunchSec, Me.TimeOutCount)

                    If Me.TimeOutCount < TimeoutLaunchSec Then
                    Else
                        RaiseEvent TimeOutCountDownEvent(Me, 0, 0)
                        ResponseStr = ZalsaNo.MM.Localization.GetLocalString([Shared].OP.Message, LocalId, Nothing)
                        Throw New TimeoutException(ResponseStr)
                    End If
                    newtimer.Restart()
                End If
            Loop
        Catch ex As Exception
            ' Every failure path ends here; the process may still be running, and Stop or Dispose
            ' ends it.
            tor_launchexception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Called once per output line; a Nothing or empty line only ends the first Try and is still
    ''' forwarded by the second.
    ''' </summary>
    Private Sub TorHandler(ByVal sendingProcess As Object, _
        ByVal stdErrLine As DataReceivedEventArgs)
        'you could do some kind of parsing here. Just raising an event with the 
        'string that is output.
        Try
            If String.IsNullOrEmpty(stdErrLine.Data) Then
                Return
            End If

            ' Lowercased so the [Shared].HO markers are matched against lowercase text.
            Dim TorProcessOutput As String = stdErrLine.Data.ToLowerInvariant

            If TorProcessOutput.Contains([Shared].HO.BB) Then
                ' CompareOrdinal returns an Integer that If treats as True when nonzero, so the
                ' countdown resets only when the line differs from the previous one; a repeated
                ' identical line gives 0 and no reset.
                If String.CompareOrdinal(PreviousLine, TorProcessOutput) Then
                    'New Tor Program output string
                    Me.TimeOutCount = 0
                End If
                Me.PreviousLine = TorProcessOutput
                ' Either marker sets the ready flag; only StartTor, before launch, or the Catch
                ' below clears it again.
                If TorProcessOutput.Contains([Shared].HO.CC) OrElse TorProcessOutput.Contains([Shared].HO.DD) Then
                    If Me.TorBootstrapReady = False Then
                        Me.TorBootstrapReady = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' A stored exception makes the launch loop throw on its next pass.
            Me.TorBootstrapReady = False
            tor_launchexception = ex
        End Try
        Try
            ' Every line is forwarded, matching or not, with this instance as sender; subscriber
            ' exceptions are ignored.
            RaiseEvent GotResponse(Me, stdErrLine.Data, New System.EventArgs)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GotTorControlResponse(ByVal sender As Object, ByVal Response As String, ByVal e As System.EventArgs)
        RaiseEvent GotResponse(Me, Response, e)
    End Sub

#End Region

#Region "    Tor ControlStream Commands  "

    ''' <summary>
    ''' These commands need an open control stream: with none, WriteLine sends nothing and ReadLine
    ''' returns "". If the stream exists but is closed, its WriteLine throws ThreadStateException to
    ''' the caller.
    ''' </summary>
    Public Function ProtocolInfo() As String
        WriteLine("PROTOCOLINFO")
        Return ReadLine()
    End Function

    'Expects: 250 OK
    Public Function NewIdentity(ByRef resp As String) As Boolean
        ' resp receives the raw reply lines joined with CRLF, as built by ReadLine.
        WriteLine("SIGNAL NEWNYM")
        resp = ReadLine()
        If ISSuccess(resp) Then
            Return True
        Else
            Return False
        End If
    End Function

    'Expects: 250 OK
    Public Function HALT() As Boolean
        WriteLine("SIGNAL HALT")
        Dim resp As String

        resp = ReadLine()
        If ISSuccess(resp) Then
            Return True
        Else
            Return False
        End If
    End Function
    'Expects: 250 OK
    Public Function [SHUTDOWN]() As Boolean
        WriteLine("SIGNAL SHUTDOWN")
        Dim resp As String

        resp = ReadLine()
        If ISSuccess(resp) Then
            Return True
        Else
            Return False
        End If
    End Function

    'Expects "250 tor=xx.xx.xx.xx\n
    Public Function GetRemoteIP() As String
        WriteLine("GETINFO tor")
        Return ReadLine()
    End Function

    ''' <summary>
    ''' The first reply is read and discarded; only the second ReadLine result is returned.
    ''' </summary>
    Public Function SendInfo() As String
        WriteLine("INFO")
        Dim resp As String = ReadLine()

        Return ReadLine()
    End Function

    'Sends a raw command and reads the response
    Public Function SEND_COMMAND(ByVal cmd As String) As String
        ' The CRLF added here is stripped again by WriteLine and TorControlStream adds its own, so
        ' one line ending is sent; the result matches ExecuteCommand.
        WriteLine(cmd + vbCrLf)
        Return ReadLine()
    End Function


    'Expecting: 250 OK
    Public Function getHiddenServiceOptions() As Boolean

        ' Later asynchronous event lines land in the same buffer as command replies and are
        ' returned by whatever ReadLine runs next.
        WriteLine("SETEVENTS CIRC")
        Dim resp As String = ReadLine() ' Make sure to block until

        If ISSuccess(resp) Then
            Return True
        Else
            Return False
        End If

    End Function

    'Detects if an expected OK response was recieved
    Private Function ISSuccess(ByVal resp As String) As Boolean
        ' Any " OK" anywhere in the joined reply counts: "250 OK\r\n\r\n" gives True, "" gives
        ' False.
        If resp Is Nothing Then Return False
        Return resp.Contains(" OK")
    End Function

    'Write a line to the control port
    Private Sub WriteLine(ByVal Text As String)
        If TorControl Is Nothing = False Then

            ' One trailing CRLF, then one LF, is removed: "X\r\n" and "X\n" both become "X",
            ' because TorControlStream.WriteLine appends CRLF itself.
            If Text.EndsWith(vbCrLf) Then
                Text = Text.Substring(0, Text.Length - 2)
            End If

            If Text.EndsWith(vbLf) Then
                Text = Text.Substring(0, Text.Length - 1)
            End If


            TorControl.WriteLine(Text)
        End If
    End Sub

    'Read a line from the control port, waits for the response
    Private Function ReadLine() As String
        ' The first read blocks up to 3 s (iter = 0); later reads do not. Reading stops at the
        ' first Nothing or empty result, which is still appended, so buffered "250 OK\r\n" returns
        ' "250 OK\r\n\r\n", and a timeout returns just CRLF.
        Dim IsRunning As Boolean = True
        Dim line As String = ""
        Dim lineData As String = ""
        Dim iter As Integer = 0

        While IsRunning
            ' Checked each pass because Stop or Dispose on another thread can clear TorControl
            ' between reads.
            If TorControl Is Nothing Then
                Return ""
            End If

            lineData = TorControl.ReadLine(iter = 0)

            iter += 1

            line += lineData + vbCrLf

            RaiseEvent GotResponse(Me, lineData, New System.EventArgs())

            If String.IsNullOrEmpty(lineData) Then

                Exit While
            End If

        End While

        Return line

    End Function

    Public Function ExecuteCommand(ByVal Command As String) As String
        WriteLine(Command)
        Return ReadLine()
    End Function

    ''' <summary>
    ''' Splits on every character of [Shared].LT.bd, dropping empty pieces; True only when there are
    ''' at least two fields and the second starts with [Shared].CR.bc.
    ''' </summary>
    Private Function IsInvalidThread(ByVal line As String) As Boolean

        Dim SplitResults() As String = line.Split([Shared].LT.bd.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

        If SplitResults.Length > 1 Then
            If SplitResults(1).StartsWith([Shared].CR.bc) Then
                Return True
            End If
        End If
        Return False

    End Function

#Region "    TorControl Stream  "

    ''' <summary>
    ''' Connects a TCP socket to the control port and authenticates in the constructor. An
    ''' asynchronous receive loop then appends ASCII text to rawBuffer under bufferLock and signals
    ''' dataResceived, and ReadLine takes CRLF-terminated lines off the front.
    ''' </summary>
    Public Class TorControlStream
        Private sock As Socket
        Private rawBuffer As New StringBuilder(1024)
        ''' <summary>
        ''' One 1024-byte array is reused for every receive; the next receive is posted only after
        ''' the current chunk is copied into rawBuffer.
        ''' </summary>
        Private buffer(1023) As Byte
        Private bufferLock As New Object()

        Public Event GotResponse As GotResponseEventHandler
        Private isopen As Boolean = False
        ''' <summary>
        ''' AutoResetEvent wakes one waiter and resets, so several chunks arriving before a wait
        ''' merge into one signal; ReadLine therefore rescans the whole buffer after each wake.
        ''' </summary>
        Private dataResceived As New AutoResetEvent(False)

        Public Property Open() As Boolean
            Get
                Return isopen
            End Get
            Private Set(ByVal value As Boolean)
                isopen = value
            End Set
        End Property

        ''' <summary>
        ''' Authentication uses the password when non-empty, else the cookie hex, else the bare
        ''' command; one Receive is read and must contain " OK".
        ''' </summary>
        Public Sub New(ByVal Port As Integer, ByVal Password As String, ByVal CookieHash As String, ByRef Err As Exception)
            'Connect to socket
            Try
                Dim destination As New IPEndPoint(IPAddress.Parse([Shared].TLSHello.bt), Port)
                sock = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

                sock.Connect(destination)

                Dim authStr As String = ""

                If Not String.IsNullOrEmpty(Password) Then
                    authStr = String.Format([Shared].CommandLine.ba, Password)
                ElseIf Not String.IsNullOrEmpty(CookieHash) Then
                    authStr = String.Format([Shared].CommandLine.bb, CookieHash)
                Else
                    authStr = [Shared].CommandLine.bc
                End If

                sock.Send(Encoding.ASCII.GetBytes(authStr + vbCrLf))

                ' VB array bounds are inclusive, so this buffer holds &H10001 = 65537 bytes.
                Dim b(&H10000) As Byte
                Dim ret As Integer = sock.Receive(b)
                Dim resp As String = Encoding.ASCII.GetString(b, 0, ret)

                RaiseEvent GotResponse(Me, resp, New EventArgs())
                If resp.Contains(" OK") Then
                    ' The receive loop starts only after the authentication reply is read, so that
                    ' reply never reaches rawBuffer.
                    sock.BeginReceive(buffer, 0, 1024, SocketFlags.None, AddressOf ReceiveData, Nothing)
                    Open = True
                Else
                    Throw New Exception([Shared].LangHelper.aS)
                End If

            Catch ex As Exception
                ' Failure goes out through the ByRef argument; Close releases the socket and
                ' leaves Open False.
                Err = ex
                Close()
                Open = False
            End Try
        End Sub

        Private Sub ReceiveData(ByVal ar As IAsyncResult)
            Try
                Dim ret As Integer = sock.EndReceive(ar)

                ' Zero bytes means the peer closed the connection: mark closed and wake any
                ' waiting ReadLine.
                If ret = 0 Then
                    Open = False
                    dataResceived.Set()
                    dataResceived.Dispose()
                Else
                    SyncLock bufferLock
                        rawBuffer.Append(Encoding.ASCII.GetString(buffer, 0, ret))
                    End SyncLock

                    ' The next receive is posted before signalling, so data keeps arriving while a
                    ' reader runs.
                    sock.BeginReceive(buffer, 0, 1024, SocketFlags.None, AddressOf ReceiveData, Nothing)
                    dataResceived.Set()
                End If
            Catch
                Open = False
                Try
                    dataResceived.Set()
                    dataResceived.Dispose()
                Catch ex As Exception

                End Try
            End Try
        End Sub

        Public Sub WriteLine(ByVal Text As String)
            If Not Open Then
                Throw New ThreadStateException()
            End If

            sock.Send(Encoding.ASCII.GetBytes(Text + vbCrLf))
        End Sub

        ''' <summary>
        ''' Returns the next CRLF-terminated line without its ending, or Nothing. Blocking mode
        ''' waits up to 3000 ms per signal until a full line exists; non-blocking mode checks once.
        ''' Buffer "250-a\r\n250 OK" gives "250-a" and keeps "250 OK" until its CRLF arrives.
        ''' </summary>
        Public Function ReadLine(ByVal BlockUntilResponse As Boolean) As String
            If Not Open Then
                Throw New ThreadStateException()
            End If

            Dim line As String = Nothing

            Dim breaker As Boolean = True
            While breaker AndAlso (line Is Nothing)
                If BlockUntilResponse Then
                    Dim isTimeout As Boolean = Not dataResceived.WaitOne(3000)
                    If isTimeout Then
                        Exit While
                    End If
                Else
                    breaker = False
                End If


                SyncLock bufferLock
                    Dim str As String = rawBuffer.ToString()

                    ' Raised with the whole unread buffer on every pass, including lines not yet
                    ' taken.
                    RaiseEvent GotResponse(Me, System.Convert.ToString(str), New System.EventArgs())
                    Dim index As Integer = str.IndexOf(vbCrLf)
                    If index <> -1 Then
                        line = str.Substring(0, index)
                        'Move the data in string to start
                        rawBuffer.Remove(0, index + 2)
                    End If
                End SyncLock
            End While

            Return line
        End Function

        ''' <summary>
        ''' Socket and event references are cleared and their errors swallowed, so a second call
        ''' skips both steps.
        ''' </summary>
        Public Sub Close()
            Open = False
            'Disconnect from socket
            Try
                If sock Is Nothing = False Then
                    sock.Close()
                    sock.Dispose()
                    sock = Nothing
                End If
            Catch
            End Try

            Try
                dataResceived.Set()
                dataResceived.Dispose()
                dataResceived = Nothing
            Catch
            End Try
        End Sub

        Public Delegate Sub GotResponseEventHandler(ByVal sender As Object, ByVal [ResponseStr] As String, ByVal e As EventArgs)

    End Class

#End Region

#End Region
    ''' <summary>
    ''' sender can be Nothing, since StartTor raises GotResponse that way for its status messages.
    ''' </summary>
    Public Delegate Sub GotResponseString(ByVal sender As Object, ByVal [ResponseStr] As String, ByVal e As EventArgs)
    ''' <summary>
    ''' TimeoutValueSec is the limit in seconds and TimeoutCount the seconds used; both are 0 when
    ''' the countdown ends.
    ''' </summary>
    Public Delegate Sub TimeOutCountDown(ByVal sender As Object, ByVal TimeoutValueSec As Integer, ByVal TimeoutCount As Integer)

End Class
