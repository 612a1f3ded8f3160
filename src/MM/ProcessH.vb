Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace MM

''' <summary>
''' Starting programs and reading their output, finding processes and their parents and
''' children. Works on Windows and under Mono (Linux: /proc, /bin/sh).
''' </summary>
Public Class ProcessH

    Private Shared ReadOnly IsWin As Boolean = Path.DirectorySeparatorChar = "\"c

    ''' <summary>
    ''' A path as the outside program wants it: the code joins paths with backslashes, which
    ''' only Windows reads as separators.
    ''' </summary>
    Friend Shared Function NativePath(p As String) As String
        If IsWin OrElse p Is Nothing Then Return p
        Return p.Replace("\"c, "/"c)
    End Function

    ''' <summary>
    ''' The program to run for a tool: on Windows the bundled copy when it exists, otherwise the
    ''' first match on PATH (e.g. Debian's /usr/bin/7za, /usr/bin/curl), else the bundled path.
    ''' </summary>
    Friend Shared Function FindTool(name As String, bundled As String) As String
        If IsWin AndAlso File.Exists(bundled) Then Return bundled
        For Each d In (If(Environment.GetEnvironmentVariable("PATH"), "")).Split(Path.PathSeparator)
            Dim f = Path.Combine(d, If(IsWin, name & ".exe", name))
            If d.Length > 0 AndAlso File.Exists(f) Then Return f
        Next
        Return bundled
    End Function

    Private Shared Function StartInfo(exe As String, args As String, ShowWindow As Boolean, Optional WorkingDirectory As String = Nothing) As ProcessStartInfo
        Dim si As New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .CreateNoWindow = Not ShowWindow,
            .RedirectStandardOutput = True, .RedirectStandardError = True}
        If Not String.IsNullOrEmpty(WorkingDirectory) Then si.WorkingDirectory = WorkingDirectory
        Return si
    End Function

    ''' <summary>
    ''' Starts FileName with Arguments (hidden when HideWindow). RunAsAdmin asks Windows for
    ''' elevation (the "runas" verb); elsewhere the program just starts. With WaitForExit it waits
    ''' TimeOutMs (-1 = no limit). True when it started and, if waited for, ended with exit code 0.
    ''' </summary>
    Public Shared Function RunCommandWithCMD(FileName As String, Arguments As String, HideWindow As Boolean, WaitForExit As Boolean, TimeOutMs As Integer, RunAsAdmin As Boolean) As Boolean
        Dim si As New ProcessStartInfo(FileName, Arguments) With {.CreateNoWindow = HideWindow}
        If HideWindow Then si.WindowStyle = ProcessWindowStyle.Hidden
        If RunAsAdmin AndAlso IsWin Then
            si.UseShellExecute = True
            si.Verb = "runas"
        Else
            si.UseShellExecute = False
        End If
        Using p = Process.Start(si)
            If p Is Nothing OrElse Not WaitForExit Then Return p IsNot Nothing
            Return p.WaitForExit(TimeOutMs) AndAlso p.ExitCode = 0
        End Using
    End Function

    ''' <summary>
    ''' Starts exe and returns it running; its StandardOutput is redirected for the caller to
    ''' read. WorkingDirectory may be empty.
    ''' </summary>
    Public Shared Function Run_Process_and_Read_Outputs(exe As String, Arguments As String, ShowWindow As Boolean, WorkingDirectory As String) As Process
        Dim si = StartInfo(exe, Arguments, ShowWindow, WorkingDirectory)
        si.RedirectStandardError = False
        Return Process.Start(si)
    End Function

    ''' <summary>
    ''' Unpacks the archive into TargetFolder with 7za (x, overwrite all) and waits. Throws when
    ''' 7za cannot start or reports an error, so callers can fall back.
    ''' </summary>
    Public Shared Sub ExtractWith7za(ArchivePath As String, TargetFolder As String, ShowWindow As Boolean)
        Dim exe = FindTool("7za", Path.Combine(Application.StartupPath, "7za.exe"))
        Dim args = String.Format("x -y ""-o{0}"" ""{1}""", NativePath(TargetFolder), NativePath(ArchivePath))
        Using p = Process.Start(StartInfo(exe, args, ShowWindow))
            Dim err = p.StandardError.ReadToEndAsync()
            Dim out = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New IOException("7za: " & (err.Result & out).Trim())
        End Using
    End Sub

    ''' <summary>Full path of the program file of p; empty when it cannot be read.</summary>
    Public Shared Function GetProcessExecutablePath(p As Process) As String
        Try
            Return p.MainModule.FileName
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Shared Function GetProcessExecutablePath(ProcessId As Integer) As String
        Try
            Using p = Process.GetProcessById(ProcessId)
                Return GetProcessExecutablePath(p)
            End Using
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' The process name a program file runs under (its file name without extension); empty when
    ''' the file does not exist. Errors go to ex.
    ''' </summary>
    Public Shared Function GetProcessName(ExePath As String, ByRef ex As Exception) As String
        Try
            If File.Exists(ExePath) Then Return Path.GetFileNameWithoutExtension(ExePath)
        Catch e As Exception
            ex = e
        End Try
        Return String.Empty
    End Function

    Public Class CmdHelper

        ''' <summary>One shell command line of a CmdRunner and, after the run, its output and exit code.</summary>
        Public Class CmdCommand
            Public Property SingleLineCommand As String
            Public Property Title As String
            Public Property Description As String
            Public Property Logs As String = String.Empty
            Public Property ExitCode As Integer = -1
        End Class

        ''' <summary>
        ''' Runs exe with args, waits up to TimeOutMs and returns True on exit code 0; output gets
        ''' standard output and error. A program still running after the time is killed.
        ''' </summary>
        Public Shared Function RunSingleCommand(exe As String, args As String, ByRef output As String, TimeOutMs As Integer) As Boolean
            Using p = Process.Start(StartInfo(exe, args, False))
                Dim err = p.StandardError.ReadToEndAsync()
                Dim out = p.StandardOutput.ReadToEndAsync()
                If Not p.WaitForExit(TimeOutMs) Then
                    p.Kill()
                    Return False
                End If
                output = out.Result & err.Result
                Return p.ExitCode = 0
            End Using
        End Function

        ''' <summary>
        ''' Runs the commands one after the other through the shell (cmd /c on Windows, /bin/sh -c
        ''' elsewhere) on a background thread, starting at once; IsBusy is True until all ran or
        ''' one failed (Error). Each command gets TimeOutMs. RunAsAdmin asks Windows for elevation;
        ''' output is then not captured. A refused elevation sets OperationWasCanceledByTheUser.
        ''' </summary>
        Public Class CmdRunner
            Public ReadOnly Property Commands As CmdCommand()
            Public ReadOnly Property IsBusy As Boolean
                Get
                    Return Not worker.IsCompleted
                End Get
            End Property
            Public ReadOnly Property [Error] As Exception
            Public ReadOnly Property OperationWasCanceledByTheUser As Boolean
            Private ReadOnly worker As Threading.Tasks.Task

            Public Sub New(Commands As CmdCommand(), HideWindow As Boolean, RunAsAdmin As Boolean, TimeOutMs As Integer)
                _Commands = Commands
                worker = Threading.Tasks.Task.Run(Sub() RunAll(HideWindow, RunAsAdmin, TimeOutMs))
            End Sub

            Private Sub RunAll(HideWindow As Boolean, RunAsAdmin As Boolean, TimeOutMs As Integer)
                Try
                    For Each c In Commands
                        Dim si As ProcessStartInfo
                        If IsWin Then
                            si = New ProcessStartInfo("cmd.exe", "/c " & c.SingleLineCommand)
                        Else
                            si = New ProcessStartInfo("/bin/sh", "-c """ & c.SingleLineCommand.Replace("""", "\""") & """")
                        End If
                        si.CreateNoWindow = HideWindow
                        si.UseShellExecute = RunAsAdmin AndAlso IsWin
                        If si.UseShellExecute Then
                            si.Verb = "runas"
                        Else
                            si.RedirectStandardOutput = True
                            si.RedirectStandardError = True
                        End If
                        Using p = Process.Start(si)
                            Dim out As Threading.Tasks.Task(Of String) = Nothing, err As Threading.Tasks.Task(Of String) = Nothing
                            If Not si.UseShellExecute Then
                                out = p.StandardOutput.ReadToEndAsync()
                                err = p.StandardError.ReadToEndAsync()
                            End If
                            If Not p.WaitForExit(TimeOutMs) Then
                                p.Kill()
                                Throw New TimeoutException(c.SingleLineCommand)
                            End If
                            c.ExitCode = p.ExitCode
                            If out IsNot Nothing Then c.Logs = out.Result & err.Result
                        End Using
                    Next
                Catch ex As Win32Exception When ex.NativeErrorCode = 1223 ' ERROR_CANCELLED: elevation refused
                    _OperationWasCanceledByTheUser = True
                    _Error = ex
                Catch ex As Exception
                    _Error = ex
                End Try
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Output of a program run with a time limit: the constructor runs exe and waits up to
    ''' TimeOutMs; a program still running then is killed and TimedOut is True.
    ''' </summary>
    Public Class ProcessWithTimeout
        Public ReadOnly Property ProcessOutput As String = String.Empty
        Public ReadOnly Property TimedOut As Boolean

        Public Sub New(exe As String, Arguments As String, TimeOutMs As Integer, ShowWindow As Boolean, WorkingDirectory As String)
            Using p = Process.Start(StartInfo(exe, Arguments, ShowWindow, WorkingDirectory))
                Dim err = p.StandardError.ReadToEndAsync()
                Dim out = p.StandardOutput.ReadToEndAsync()
                If p.WaitForExit(TimeOutMs) Then
                    p.WaitForExit()
                    _ProcessOutput = out.Result
                Else
                    _TimedOut = True
                    Try
                        p.Kill()
                    Catch ex As Exception
                    End Try
                End If
            End Using
        End Sub
    End Class

    ''' <summary>A running process as ProcessMonitor reports it.</summary>
    Public Class ProcessX
        Public ReadOnly Property ProcessName As String
        Public ReadOnly Property Path As String
        Public ReadOnly Property OwnerUser As String
        Public ReadOnly Property IsUserProcess As Boolean
        Private ReadOnly pid As Integer
        Private _icon As Image, iconRead As Boolean

        Public Sub New(p As Process)
            pid = p.Id
            _ProcessName = p.ProcessName
            _Path = GetProcessExecutablePath(p)
            Try
                ' Linux: the Uid line of /proc/<pid>/status, named through /etc/passwd.
                Dim uid = File.ReadAllLines("/proc/" & pid & "/status").First(Function(l) l.StartsWith("Uid:")).Split(ChrW(9))(1)
                _OwnerUser = File.ReadAllLines("/etc/passwd").Select(Function(l) l.Split(":"c)).First(Function(f) f.Length > 2 AndAlso f(2) = uid)(0)
                _IsUserProcess = _OwnerUser = Environment.UserName
            Catch ex As Exception
                _OwnerUser = String.Empty
                Try
                    _IsUserProcess = p.SessionId = Process.GetCurrentProcess.SessionId AndAlso p.SessionId <> 0
                Catch
                End Try
            End Try
        End Sub

        ''' <summary>The icon of the program file; Nothing when there is none.</summary>
        Public ReadOnly Property Icon As Image
            Get
                If Not iconRead Then
                    iconRead = True
                    Try
                        _icon = Drawing.Icon.ExtractAssociatedIcon(_Path).ToBitmap()
                    Catch ex As Exception
                    End Try
                End If
                Return _icon
            End Get
        End Property

        ''' <summary>The process that started this one; Nothing when it is gone or unknown.</summary>
        Public ReadOnly Property ParentProcess As ProcessX
            Get
                Try
                    Using p = Process.GetProcessById(ParentProcessUtilities.ParentId(pid))
                        Return New ProcessX(p)
                    End Using
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Watches for processes that start and exit by comparing Process.GetProcesses every
    ''' WatchingDelay ms (works under Mono too). Events come on a thread-pool thread.
    ''' </summary>
    Public Class ProcessMonitor
        Public Event ProcessStarted(p() As ProcessX)
        Public Event ProcessExited(p() As ProcessX)
        Public Property WatchingDelay As Integer = 1000
        Private known As Dictionary(Of Integer, ProcessX)
        Private timer As Threading.Timer

        Public Sub StartWatcher()
            StopWatcher()
            known = Snapshot()
            timer = New Threading.Timer(AddressOf Poll, Nothing, WatchingDelay, Threading.Timeout.Infinite)
        End Sub

        Public Sub StopWatcher()
            If timer IsNot Nothing Then timer.Dispose()
            timer = Nothing
        End Sub

        Private Shared Function Snapshot(Optional known As Dictionary(Of Integer, ProcessX) = Nothing) As Dictionary(Of Integer, ProcessX)
            Dim d As New Dictionary(Of Integer, ProcessX)
            For Each p In Process.GetProcesses()
                Try
                    Dim x As ProcessX = Nothing
                    If known Is Nothing OrElse Not known.TryGetValue(p.Id, x) Then x = New ProcessX(p)
                    d(p.Id) = x
                Catch ex As Exception
                End Try
                p.Dispose()
            Next
            Return d
        End Function

        Private Sub Poll(state As Object)
            Dim t = timer
            If t Is Nothing Then Return
            Try
                Dim cur = Snapshot(known)
                Dim started = cur.Where(Function(k) Not known.ContainsKey(k.Key)).Select(Function(k) k.Value).ToArray()
                Dim exited = known.Where(Function(k) Not cur.ContainsKey(k.Key)).Select(Function(k) k.Value).ToArray()
                known = cur
                If exited.Length > 0 Then RaiseEvent ProcessExited(exited)
                If started.Length > 0 Then RaiseEvent ProcessStarted(started)
            Catch ex As Exception
            End Try
            Try
                t.Change(WatchingDelay, Threading.Timeout.Infinite)
            Catch ex As ObjectDisposedException
            End Try
        End Sub
    End Class

    Public Class ParentProcessUtilities

        <StructLayout(LayoutKind.Sequential)>
        Private Structure PROCESS_BASIC_INFORMATION
            Public Reserved1 As IntPtr
            Public PebBaseAddress As IntPtr
            Public Reserved2_0 As IntPtr
            Public Reserved2_1 As IntPtr
            Public UniqueProcessId As IntPtr
            Public InheritedFromUniqueProcessId As IntPtr
        End Structure

        <DllImport("ntdll.dll")>
        Private Shared Function NtQueryInformationProcess(processHandle As IntPtr, processInformationClass As Integer, ByRef processInformation As PROCESS_BASIC_INFORMATION, processInformationLength As Integer, ByRef returnLength As Integer) As Integer
        End Function

        ''' <summary>The parent of the process with this handle (Windows; throws elsewhere).</summary>
        Public Shared Function GetParentProcess(handle As IntPtr) As Process
            Dim pbi As New PROCESS_BASIC_INFORMATION, len As Integer
            Dim status = NtQueryInformationProcess(handle, 0, pbi, Marshal.SizeOf(pbi), len)
            If status <> 0 Then Throw New Win32Exception(status)
            Return Process.GetProcessById(pbi.InheritedFromUniqueProcessId.ToInt32())
        End Function

        ''' <summary>Parent process id: Linux /proc/&lt;pid&gt;/stat (4th field), else the Windows query.</summary>
        Friend Shared Function ParentId(pid As Integer) As Integer
            Dim stat = "/proc/" & pid & "/stat"
            If File.Exists(stat) Then
                Dim s = File.ReadAllText(stat)
                Return Integer.Parse(s.Substring(s.LastIndexOf(")"c) + 2).Split(" "c)(1))
            End If
            Using p = Process.GetProcessById(pid), parent = GetParentProcess(p.Handle)
                Return parent.Id
            End Using
        End Function

        ''' <summary>The processes whose parent is Parent.</summary>
        Public Shared Function GetChildProcesses(Parent As Process) As Process()
            Dim l As New List(Of Process)
            For Each p In Process.GetProcesses()
                Try
                    If ParentId(p.Id) = Parent.Id Then l.Add(p) : Continue For
                Catch ex As Exception
                End Try
                p.Dispose()
            Next
            Return l.ToArray()
        End Function
    End Class

End Class

End Namespace
