' Runs a local Privoxy process from a roaming folder. The constructor extracts the program when
' needed, keeps a template copy of the action file and writes the live action file, adding
' force-HTTPS lines when requested. StartPrivoxy kills any earlier instance, picks a free port,
' and on a pool thread writes the config, launches the executable and waits for it to exit.
' PrivoxyHasExited reports an unexpected exit or a launch failure, which also sets Error.
' StopPrivoxy marks the stop before killing, so a deliberate stop is not reported.
Imports System.Text

Imports System.Threading

Public Class Privoxy

    ''' <summary>
    ''' Raised on the pool thread that ran RunPrivoxy, so handlers run on that thread and not on the
    ''' UI thread.
    ''' </summary>
    Public Event PrivoxyHasExited As EventHandler

    ''' <summary>
    ''' Uses m_privoxyPort, which is 8392 until StartPrivoxy replaces it with the port actually
    ''' chosen.
    ''' </summary>
    Public ReadOnly Property _PrivoxyFullAddress As String
        Get
            Return String.Format(UIBlackAndWhiteList.privoxyAddress, UIBlackAndWhiteList.SelfServerIP, m_privoxyPort)
        End Get
    End Property

    ''' <summary>
    ''' Shared so that the shared kill routine can match processes by executable path. Each
    ''' constructor sets it, and KillProcessCommandLine fills it in when it is still empty.
    ''' </summary>
    Private Shared privoxyPath As String = UIBlackAndWhiteList.BlankString
    Private Shared isExtracted As Boolean = False
    Public ReadOnly Property _PrivoxyPath() As String
        Get
            Return privoxyPath
        End Get
    End Property


    ''' <summary>
    ''' Kills the matching Privoxy processes first and then deletes the roaming folder. On Error
    ''' Resume Next makes each failing statement be skipped.
    ''' </summary>
    Public Shared Sub DeletePrivoxyFodler()
        On Error Resume Next
        KillProcessCommandLine()

        Dim applicationRoamingFolder As String = MM.GF.GetApplicationRoamingFolder & TripwireIP.ConnectionSettings.PrivoxyPath
        MM.GF.DeleteDirectory(GetPrivoxyFolderRoaming, True, True)
    End Sub

    Private privoxyDir As String = UIBlackAndWhiteList.BlankString
    Public ReadOnly Property _PrivoxyDir() As String
        Get
            Return privoxyDir
        End Get
    End Property

    Private m_privoxyPort As Integer = 8392

    Public ReadOnly Property _privoxyPort As Integer
        Get
            Return m_privoxyPort
        End Get
    End Property
    ''' <summary>
    ''' The path where we wil put the extracted privoxy
    ''' </summary>
    ''' <returns></returns>
    Public Shared ReadOnly Property GetPrivoxyFolderRoaming() As String
        Get
            Return MM.GF.GetApplicationRoamingFolder() & TripwireIP.ConnectionSettings.PrivoxyPath
        End Get
    End Property

    ''' <summary>
    ''' The path from where we donwload the privoxy
    ''' </summary>
    ''' <returns></returns>
    Public Shared ReadOnly Property GetPrivoxyFolderAppPath() As String
        Get
            Return MM.GF.ApplicationStartupPath() & TripwireIP.ConnectionSettings.PrivoxyPath
        End Get
    End Property

    Dim privoxyAppStartUpVerDir As String = UIBlackAndWhiteList.BlankString
    Dim zipCurentApp As String = UIBlackAndWhiteList.BlankString
    Dim appStartupDir As String = UIBlackAndWhiteList.BlankString
    Dim privoxyRoamingVerDir As String = UIBlackAndWhiteList.BlankString
    Dim privoxyExeAppStartUp As String = UIBlackAndWhiteList.BlankString
    Dim privoxyConFull1 As String = UIBlackAndWhiteList.BlankString
    Dim privoxyActionFull As String = UIBlackAndWhiteList.BlankString
    Dim privoxyActionTemplateFull As String = UIBlackAndWhiteList.BlankString

    Private m_forceHTTPS As Boolean = False
    Private actionFileExtracted As Boolean = False
    ''' <summary>
    ''' Always points to the newest started process, or Nothing once it has been killed. RunPrivoxy
    ''' compares against it by reference to tell whether its own process is still the current one.
    ''' </summary>
    Private privoxyProcess As Process = Nothing
    Private m_privoxySettings As String = UIBlackAndWhiteList.BlankString
    Private m_error As Exception = Nothing
    ''' <summary>
    ''' Once StopPrivoxy sets it, it stays True, so no later normal exit from this instance raises
    ''' PrivoxyHasExited.
    ''' </summary>
    Private isStopped As Boolean = False

    ''' <summary>
    ''' The setter rewrites the action file only when the value changes. It does not restart
    ''' Privoxy.
    ''' </summary>
    Public Property ForceHTTPS As Boolean
        Get
            Return m_forceHTTPS
        End Get
        Set(value As Boolean)
            If value <> m_forceHTTPS Then
                m_forceHTTPS = value
                WriteActionFile()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order matters. privoxyPath must be set before ExtractPrivoxy checks whether the executable
    ''' exists, and the template must exist before WriteActionFile reads it.
    ''' </summary>
    Public Sub New()

        privoxyDir = GetPrivoxyFolderRoaming
        privoxyAppStartUpVerDir = GetPrivoxyFolderAppPath
        zipCurentApp = MM.GF.ApplicationStartupPath() & UIBlackAndWhiteList.privoxy_zip
        appStartupDir = MM.GF.ApplicationStartupPath()

        privoxyRoamingVerDir = MM.GF.GetApplicationRoamingFolder()
        privoxyExeAppStartUp = privoxyAppStartUpVerDir & UIBlackAndWhiteList.privoxy_exe
        privoxyPath = privoxyDir & UIBlackAndWhiteList.privoxy_exe

        ExtractPrivoxy()

        privoxyConFull1 = privoxyDir & UIBlackAndWhiteList.privoxy_config
        privoxyActionFull = privoxyDir & UIBlackAndWhiteList.privoxy_actionFile
        privoxyActionTemplateFull = privoxyDir & UIBlackAndWhiteList.privoxy_actionFileOriginal

        ' An existing template is replaced only after a fresh extraction, because otherwise the
        ' action file may hold lines written by WriteActionFile. File.Move fails when the
        ' destination exists, so any older template is deleted first. The shipped action file
        ' then becomes the template.
        If actionFileExtracted OrElse Not IO.File.Exists(privoxyActionTemplateFull) Then
            If IO.File.Exists(privoxyActionTemplateFull) Then MM.GF.DeleteFile(privoxyActionTemplateFull, True)
            IO.File.Move(privoxyActionFull, privoxyActionTemplateFull)
        End If
        WriteActionFile()
    End Sub

    ''' <summary>
    ''' The live action file is the template plus four force-HTTPS lines when m_forceHTTPS is set,
    ''' and a plain copy of the template otherwise. On Error Resume Next makes each failing
    ''' statement be skipped instead of ending the method.
    ''' </summary>
    Private Sub WriteActionFile()
        On Error Resume Next
        Dim sb As New StringBuilder
        ' AppendLine ends the template text with a line break, so the added lines always start on
        ' a new line.
        sb.AppendLine(IO.File.ReadAllText(privoxyActionTemplateFull))
        If m_forceHTTPS Then
            sb.AppendLine(UIBlackAndWhiteList.privoxy_forceHTTPS_Line1)
            sb.AppendLine(UIBlackAndWhiteList.privoxy_forceHTTPS_Line2)
            sb.AppendLine(UIBlackAndWhiteList.privoxy_forceHTTPS_Line3)
            sb.AppendLine(UIBlackAndWhiteList.privoxy_forceHTTPS_Line4)
            If IO.File.Exists(privoxyActionFull) Then
                MM.GF.DeleteFile(privoxyActionFull, True)
            End If
            IO.File.WriteAllText(privoxyActionFull, sb.ToString)
        Else
            If IO.File.Exists(privoxyActionFull) Then
                MM.GF.DeleteFile(privoxyActionFull, True)
            End If
            IO.File.Copy(privoxyActionTemplateFull, privoxyActionFull)
        End If
    End Sub

    ''' <summary>
    ''' Returns at once because the launch runs on the thread pool. Convert.ToUInt16 throws on the
    ''' caller's thread for a port below 0 or above 65535. The old process is killed before the new
    ''' port is chosen.
    ''' </summary>
    Public Sub StartPrivoxy(privoxySettings As String, privoxyPort As Integer)
        KillPrivoxyProcess()
        m_privoxySettings = privoxySettings
        m_privoxyPort = MM.Network.NetworkHelper.GetNextAvailablePort(Convert.ToUInt16(privoxyPort))
        ThreadPool.QueueUserWorkItem(AddressOf RunPrivoxy)
    End Sub

    Private Sub RunPrivoxy(state As Object)
        Dim proc As Process = Nothing
        Try
            Dim sb As New StringBuilder
            ' The listen-address line comes first, followed by the caller's settings exactly as
            ' given.
            sb.AppendLine(String.Format(UIBlackAndWhiteList.privoxy_listenAddress, m_privoxyPort))
            sb.AppendLine(m_privoxySettings)
            MM.GF.DeleteFile(privoxyConFull1, True)
            Dim configBytes As Byte() = Encoding.UTF8.GetBytes(sb.ToString)
            ' SetLength(0) empties any file that the earlier delete left behind, so no bytes from
            ' an older, longer config remain. Flush(True) pushes the data to disk before the
            ' process starts.
            Using fs As New IO.FileStream(privoxyConFull1, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.Read)
                fs.SetLength(0)
                fs.Write(configBytes, 0, configBytes.Length)
                fs.Flush(True)
            End Using
            MM.GF.Delay(1000)
            proc = New Process
            With proc.StartInfo
                .FileName = privoxyPath
                .UseShellExecute = True
                .WindowStyle = ProcessWindowStyle.Minimized
                .WorkingDirectory = privoxyDir
            End With
            ' Stored before Start, so KillPrivoxyProcess can reach the process even while it is
            ' still starting.
            privoxyProcess = proc
            proc.Start()
            ' Blocks the pool thread until Privoxy exits. A normal exit raises PrivoxyHasExited
            ' only if StopPrivoxy was not called and no newer process replaced this one. A failure
            ' of the current process sets Error and raises it.
            proc.WaitForExit()
            If Not isStopped AndAlso privoxyProcess Is proc Then
                RaiseEvent PrivoxyHasExited(Me, New EventArgs())
            End If
        Catch ex As Exception
            ' A failure before the Process object exists is always reported; a failure of a
            ' replaced process is not.
            If proc Is Nothing OrElse privoxyProcess Is proc Then
                m_error = ex
                RaiseEvent PrivoxyHasExited(Me, New EventArgs())
            End If
        End Try
    End Sub

    Public ReadOnly Property [Error] As Exception
        Get
            Return m_error
        End Get
    End Property

    ''' <summary>
    ''' The flag is set before the kill, so when WaitForExit returns on the pool thread, the exit is
    ''' already marked as deliberate.
    ''' </summary>
    Public Sub StopPrivoxy()
        isStopped = True
        KillPrivoxyProcess()
    End Sub

    ''' <summary>
    ''' Clears the field first, so the waiting thread sees that its process is no longer current and
    ''' raises nothing. Every matching process is then killed by path. The tracked process is killed
    ''' and disposed only if it is still running, and its tray icon is removed first.
    ''' </summary>
    Private Sub KillPrivoxyProcess()
        Dim p As Process = privoxyProcess
        privoxyProcess = Nothing
        KillProcessCommandLine()
        Try
            If p IsNot Nothing AndAlso Not p.HasExited Then
                TrayIconBuster.RemoveIconFromSystemTray(p)
                p.Kill()
                p.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds processes by name and kills only those whose executable path contains privoxyPath,
    ''' compared in lower case. Each Process is disposed in Finally. It returns False on every path.
    ''' </summary>
    Private Shared Function KillProcessCommandLine() As Boolean
        Try
            If String.IsNullOrEmpty(privoxyPath) Then privoxyPath = GetPrivoxyFolderRoaming & UIBlackAndWhiteList.privoxy_exe
            Dim processes As Process() = Process.GetProcessesByName(UIBlackAndWhiteList.privoxyDir)
            For Each p As Process In processes
                Try
                    Dim exePath As String = MM.ProcessH.GetProcessExecutablePath(p)
                    If Not String.IsNullOrEmpty(exePath) Then
                        If exePath.ToLowerInvariant().Contains(privoxyPath.ToLowerInvariant()) Then
                            TrayIconBuster.RemoveIconFromSystemTray(p)
                            p.Kill()
                        End If
                    End If
                Catch ex As Exception

                Finally
                    p.Dispose()
                End Try
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' The extract flag is stored per application version and defaults to True, so the first run of
    ''' each version extracts even if the executable exists. After an extraction it is saved as
    ''' False. If extraction fails, the exception is swallowed and actionFileExtracted stays False.
    ''' </summary>
    Private Sub ExtractPrivoxy()
        Dim mustExtract As Boolean = AppSettingsH.GetSettingBool(UIBlackAndWhiteList.RegistryAppName, UIBlackAndWhiteList.RegistrySectionPrivoxy, UIBlackAndWhiteList.RegistryKeyPrivoxyExtract & MM.GF.GetApplicationVersion(), True)
        Dim sourceFile As String = MM.GF.ApplicationStartupPath() & UIBlackAndWhiteList.blank_config_AppPath
        Dim targetFile As String = MM.GF.GetApplicationRoamingFolder() & UIBlackAndWhiteList.blank_config_Roaming
        Try
            If Not IO.File.Exists(privoxyPath) OrElse mustExtract Then
                MM.ProcessH.ExtractWith7za(zipCurentApp, MM.GF.GetApplicationRoamingFolder() & UIBlackAndWhiteList.privoxyDir, False)
                actionFileExtracted = True
                mustExtract = False
                AppSettingsH.SaveSettingValue(UIBlackAndWhiteList.RegistryAppName, UIBlackAndWhiteList.RegistrySectionPrivoxy, UIBlackAndWhiteList.RegistryKeyPrivoxyExtract & MM.GF.GetApplicationVersion(), mustExtract.ToString())
            End If
        Catch ex As Exception

        End Try
        ' The blank config is copied only when the target does not exist yet. This copy is outside
        ' the Try, so a failure here reaches the constructor.
        If IO.File.Exists(sourceFile) Then
            If Not IO.File.Exists(targetFile) Then
                IO.File.Copy(sourceFile, targetFile, False)
            End If
        End If
    End Sub

End Class
