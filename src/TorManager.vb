' Manages local Tor processes: it unpacks the Tor binaries into a per-user roaming folder, writes
' a per-instance configuration file, starts a TorInstance and tracks every started instance in a
' shared dictionary keyed by its data directory. CreateTorInstance is the main path: it calls
' Initialize (extract if needed, create the dictionary), prepares the data folder, builds the
' configuration text in memory, merges optional user settings, writes the file and starts Tor.
' StopTorInstances, StopAllTorInstances and the Disposing handler remove entries from that
' dictionary under dictLockObject. The kill and liveness helpers recognise their own processes by
' executable path containing TorRoamingPath, so Tor processes started from elsewhere are left
' alone.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports ZalsaNo.MM

''' <summary>
''' All members are Shared, so the paths, the instance dictionary and the control-port flag are
''' process-wide state shared by every caller.
''' </summary>
Public Class TorManager


#Region "Variables"

    ''' <summary>
    ''' Chooses the bundled archive for the current bitness, and falls back to the 32-bit archive
    ''' path when the chosen file is missing; that fallback path is returned even if it does not
    ''' exist either.
    ''' </summary>
    Public Shared ReadOnly Property TorAppPath7z() As String
        Get
            Dim app_7z As String = String.Empty
            If GF.Is64bit() Then
                app_7z = GF.ApplicationStartupPath() & fs.appNames.tor64_7z
            Else
                app_7z = GF.ApplicationStartupPath() & fs.appNames.tor32_7z
            End If
            If Not File.Exists(app_7z) Then
                Return GF.ApplicationStartupPath() & fs.appNames.tor32_7z
            Else
                Return app_7z
            End If
        End Get
    End Property
    ''' <summary>
    ''' Shared fields are initialised in declaration order, so fields built from TorRoamingPath
    ''' (DataDirectory, PluggableTransportsPath) must stay below it.
    ''' </summary>
    Public Shared TorAppPath As String = "" & GF.ApplicationStartupPath() & fs.appNames.tor_application
    Public Shared TorLatestRoamingPath7z As String = "" & GF.GetApplicationRoamingFolder() & fs.appNames.latest7zzip
    Public Shared TorRoamingPath As String = "" & GF.GetApplicationRoamingFolder() & fs.appNames.tor_application
    Public Shared geoip As String = "" & GF.GetApplicationRoamingFolder() & fs.appNames.geoip
    Public Shared geoip6 As String = "" & GF.GetApplicationRoamingFolder() & fs.appNames.geoip6
    Public Shared torrc As String = "" & GF.GetApplicationRoamingFolder() & fs.appNames.torrc
    Public Shared DataDirectory As String = "" & TorRoamingPath & fs.appNames.data_directory_path
    ''' <summary>
    ''' Guards every read and write of dtr; callers take it only for dictionary work and stop or
    ''' dispose instances outside it.
    ''' </summary>
    Private Shared dictLockObject As New Object
    ''' <summary>
    ''' Keyed by the full data-directory path of an instance; stays Nothing until Initialize runs,
    ''' so readers check for Nothing first.
    ''' </summary>
    Private Shared dtr As Dictionary(Of String, TorInstance)
    Public Shared PluggableTransportsPath As String = "" & TorRoamingPath & fs.appNames.pluggaple_transports
    Public Shared PluggableTransportExeName As String = fs.appNames.obfs4proxy
    Private Shared _localizedString_TorIsExtracting As String = String.Empty
    Private Shared _localizedStringId_TorIsExtracting As String = "localizedStringId_TorIsExtracting"
    ''' <summary>
    ''' When False, CreateTorInstance skips password hashing and writes no control-port
    ''' authentication line.
    ''' </summary>
    Public Shared ENABLE_TOR_CONTROL_PORT As Boolean = True

    ''' <summary>
    ''' Three ports derived per friendly name by GetDefaultPorts; a name that matches no known
    ''' profile leaves all three at zero.
    ''' </summary>
    Public Structure DefaultPorts
        Dim GlobalProxyPort As UShort
        Dim TorSocks5Port As UShort
        Dim TorHTTPtunnelPort As UShort
    End Structure

#End Region

#Region "Methods"

    ''' <summary>
    ''' The friendly name is inserted into the fs.appNames.torrcCustomSettings format string, giving
    ''' one custom-settings file per profile in the roaming folder.
    ''' </summary>
    Public Shared Function Torrc_Custom_Settings_File_Path(meFriendlyName As String) As String
        Return GF.GetApplicationRoamingFolder() & String.Format(fs.appNames.torrcCustomSettings, meFriendlyName)
    End Function

    ''' <summary>
    ''' Removes only this profile's data directory under TorRoamingPath; any failure is swallowed,
    ''' so a locked folder silently remains.
    ''' </summary>
    Public Shared Sub DeleteTorDataFolder(meFriendlyName As String)
        Try
            Dim TorDataPath As String = Path.Combine(TorRoamingPath, meFriendlyName, fs.appNames.data_directory)
            If Directory.Exists(TorDataPath) Then
                GF.DeleteDirectory(TorDataPath, True, True)
            End If
        Catch ex As Exception

        End Try
    End Sub



    ''' <summary>
    ''' Deletes All files and subfolders in Tor RoamingFolder
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub DeleteTorFolder()
        ' Processes are killed first so nothing running from the roaming folder keeps files there
        ' open while the folder is deleted.
        Kill_TOR_BEFORE_STARTING_NEW_ONE()
        KILL_OBFS_PROXY_PROCESSES()
        Try
            If Directory.Exists(TorRoamingPath) Then
                GF.DeleteDirectory(TorRoamingPath, True, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clear existing DataDirectory 
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ClearDataDirectory()
        Try
            If Directory.Exists(DataDirectory) Then
                GF.DeleteDirectory(DataDirectory, True, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' For each executable shipped in the pluggable-transports folder, kills running processes with
    ''' the same name whose path lies under TorRoamingPath, or whose path could not be read at all.
    ''' </summary>
    Public Shared Sub KILL_OBFS_PROXY_PROCESSES()
        Try
            If Not Directory.Exists(PluggableTransportsPath) Then
                Exit Sub
            End If
            Dim obfsExeFiles As String() = Directory.GetFiles(PluggableTransportsPath, "*.exe")
            For Each f As String In obfsExeFiles
                Dim ps As Process() = System.Diagnostics.Process.GetProcessesByName(Path.GetFileNameWithoutExtension(f))
                For Each p As Process In ps
                    Try
                        Dim processPath As String = ProcessH.GetProcessExecutablePath(p)
                        ' An empty path (for example when the process path cannot be read) is
                        ' treated as ours and the process is killed anyway.
                        If Not String.IsNullOrEmpty(processPath) Then
                            ' Case-insensitive substring test: a process whose executable path
                            ' contains the roaming Tor folder counts as one this class started.
                            If processPath.ToLowerInvariant().Contains(TorRoamingPath.ToLowerInvariant()) Then
                                p.Kill()
                            End If
                        Else
                            p.Kill()
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same path rule as KILL_OBFS_PROXY_PROCESSES, applied to processes named tor; the return
    ''' value is False whether or not anything was killed.
    ''' </summary>
    Public Shared Function Kill_TOR_BEFORE_STARTING_NEW_ONE() As Boolean
        Try
            Dim ps As Process() = System.Diagnostics.Process.GetProcessesByName("tor")
            For Each p As Process In ps
                Try
                    Dim processPath As String = ProcessH.GetProcessExecutablePath(p)
                    If Not String.IsNullOrEmpty(processPath) Then
                        If processPath.ToLowerInvariant().Contains(TorRoamingPath.ToLowerInvariant()) Then
                            p.Kill()
                        End If
                    Else
                        p.Kill()
                    End If
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns True on the first tor process whose path is under TorRoamingPath or cannot be read;
    ''' False when none qualify or enumeration fails.
    ''' </summary>
    Public Shared Function isTorProcessStillAlive() As Boolean
        Try
            Dim ps As Process() = Process.GetProcessesByName("tor")
            For Each p As Process In ps
                Try
                    Dim processPath As String = ProcessH.GetProcessExecutablePath(p)
                    If Not String.IsNullOrEmpty(processPath) Then
                        If processPath.ToLowerInvariant().Contains(TorRoamingPath.ToLowerInvariant()) Then
                            Return True
                        End If
                    Else
                        Return True
                    End If
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Run the "tor" command to extract version from output
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTORversion() As Version
        Try
            ' The regex pulls the version number out of the tor output; if it does not match,
            ' Value is empty and the Version constructor throws, which lands in the fallback
            ' below.
            Dim reg As Regex = New Regex(fs.appNames.cmd_workerinfoVersionRegex)
            Dim torExe As String = TorRoamingPath & fs.appNames.tor_exe
            Using p = ProcessH.Run_Process_and_Read_Outputs(torExe, fs.appNames.tor4VersionCommand, False, String.Empty)
                Using sr As StreamReader = p.StandardOutput
                    Dim result = sr.ReadToEnd()
                    Return New Version(reg.Match(result).Value.Trim())
                End Using
            End Using
        Catch ex As Exception
            ' Any failure (missing exe, no match, unparsable text) yields the lowest known version
            ' instead of an exception.
            Return New Version(fs.appNames.lowest_tor_version)
        End Try
    End Function

    ''' <summary>
    ''' Must run before dtr is used; it is called from CreateTorInstance, so dtr is created on the
    ''' first instance request.
    ''' </summary>
    Private Shared Sub Initialize()
        ExtratTOR7zToRoamingIfRequired()
        If dtr Is Nothing Then dtr = New Dictionary(Of String, TorInstance)()
    End Sub

    ''' <summary>
    ''' Extraction is needed when the tor executable or the obfs4 proxy executable is missing or has
    ''' zero length; if both are present and non-empty, nothing happens.
    ''' </summary>
    Public Shared Sub ExtratTOR7zToRoamingIfRequired()
        Dim extractorRequireMe As Boolean = False

        Dim torExe As String = TorRoamingPath & fs.appNames.tor_exe
        Dim obfs4Exe As String = PluggableTransportsPath & PluggableTransportExeName & fs.appNames.Exe
        If Not File.Exists(torExe) Then extractorRequireMe = True
        If Not File.Exists(obfs4Exe) Then extractorRequireMe = True

        If File.Exists(torExe) Then
            Try
                Dim torFile As New FileInfo(torExe)
                ' A zero-length file is treated like a missing one, so an interrupted earlier
                ' extraction is repaired on the next start.
                If torFile.Length <= 0 Then extractorRequireMe = True
            Catch ex As Exception
            End Try
        End If
        If File.Exists(obfs4Exe) Then
            Try
                Dim obfsFile As New FileInfo(obfs4Exe)
                If obfsFile.Length <= 0 Then extractorRequireMe = True
            Catch ex As Exception
            End Try
        End If

        If extractorRequireMe Then
            ExtractTOR7zToRoaming()
            extractorRequireMe = False
        End If

    End Sub


    ''' <summary>
    ''' Prefers the downloaded archive in the roaming folder; if it is absent, empty or fails to
    ''' extract, the roaming Tor folder is wiped and the bundled archive is extracted instead.
    ''' </summary>
    Public Shared Sub ExtractTOR7zToRoaming()
        ' Stops our running proxy and tor processes first so their executables are not in use
        ' while the archive is unpacked over them.
        KILL_OBFS_PROXY_PROCESSES()
        Kill_TOR_BEFORE_STARTING_NEW_ONE()
        Dim tor_7z As New FileInfo(TorLatestRoamingPath7z)
        Dim tor_7z_app_extracted As Boolean = False
        If tor_7z.Exists AndAlso tor_7z.Length > 0 Then
            Try
                ProcessH.ExtractWith7za(TorLatestRoamingPath7z, GF.GetApplicationRoamingFolder() & fs.appNames.extract_to, False)
                tor_7z_app_extracted = True
            Catch ex As Exception
            End Try
        End If
        ' Exceptions from this fallback extraction are not caught here and reach the caller of
        ' CreateTorInstance.
        If Not tor_7z_app_extracted Then
            DeleteTorFolder()
            ProcessH.ExtractWith7za(TorAppPath7z, GF.GetApplicationRoamingFolder() & fs.appNames.extract_to, False)
        End If
        copyCustomTorrc()
        ' Short pause after extraction before callers go on to use the extracted files.
        GF.Delay(500)
    End Sub

    ''' <summary>
    ''' Copies the startup-folder torrc into the roaming Tor folder only when no copy exists there
    ''' yet, so an existing roaming file is never overwritten.
    ''' </summary>
    Private Shared Sub copyCustomTorrc()
        Try
            Dim torrc_in_current_Path As String = "" & GF.ApplicationStartupPath() & fs.appNames.torrc_startup
            Dim torrc_in_RoamingPath As String = "" & TorRoamingPath & fs.appNames.torrc_roaming
            If File.Exists(torrc_in_current_Path) Then
                If Not Directory.Exists(TorRoamingPath) Then Directory.CreateDirectory(TorRoamingPath)
                If Not File.Exists(torrc_in_RoamingPath) Then File.Copy(torrc_in_current_Path, torrc_in_RoamingPath, False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Validity is decided entirely by the TorBridge constructor: if it throws, the line is
    ''' rejected.
    ''' </summary>
    Public Shared Function isValidBridgeLine(bridge As String) As Boolean
        Try
            Dim hi As New TorBridge(bridge)
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Normalises a newline-separated block of bridge lines: an optional leading keyword word is
    ''' stripped, blank and comment lines are dropped, and lines TorBridge cannot parse are skipped;
    ''' the result passes through RegExp.CleanHASHcontaining.
    ''' </summary>
    Public Shared Function ArrangeBridgeLines(bridges As String) As String
        Try
            If String.IsNullOrEmpty(bridges) Then Return String.Empty
            Dim sb As New System.Text.StringBuilder
            ' Splits on Environment.NewLine only, so input with bare line-feed separators stays
            ' one long line.
            Dim sp() As String = Split(bridges, Environment.NewLine, -1, CompareMethod.Text)
            For Each s As String In sp
                Try
                    If String.IsNullOrEmpty(s) Then Continue For
                    ' The line is lowercased before the prefix test, so the keyword is matched
                    ' case-insensitively; everything up to and including the first separator is
                    ' cut off.
                    If s.ToLowerInvariant().StartsWith(fs.Tor_Bridge_LineStartsWith) Then
                        s = s.Substring(s.IndexOf(cu.SpaceSeparator) + 1).Trim()
                    End If
                    Dim sa As String = s.Trim()
                    If String.IsNullOrEmpty(sa) Then Continue For
                    If sa.StartsWith(cu.CommentLineStartsWith) Then Continue For
                    ' Constructed only as a check; a parse failure throws into the per-line Catch
                    ' and the line is not appended.
                    Dim tb As TorBridge = New TorBridge(sa)
                    ' Appends s, which keeps its original leading and trailing spaces when no
                    ' prefix was stripped; the trimmed sa is used only for the checks.
                    sb.AppendLine(s)
                Catch ex As Exception
                End Try
            Next
            ' Any unexpected failure in the whole method returns an empty string rather than a
            ' partial list.
            Return RegExp.CleanHASHcontaining(sb.ToString(), False)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Seeds a profile's data directory with files from the family source profile so a new profile
    ''' does not start from an empty cache; it does nothing for the tor1_browser profile.
    ''' </summary>
    Private Shared Sub copy_familyFiles_From_or_to_dest(dest_meFriendlyName As String)
        ' With Resume Next a failing copy, such as a file that already exists in the destination
        ' (overwrite is False), is skipped and the loop moves on to the next file.
        On Error Resume Next
        If String.Compare(dest_meFriendlyName, fs.appNames.tor1_browser, True) = 0 Then Exit Sub
        Dim source As String = Path.Combine(TorRoamingPath, fs.appNames.family_source_name, fs.appNames.data_directory)
        Dim dest As String = Path.Combine(TorRoamingPath, dest_meFriendlyName, fs.appNames.data_directory)
        Dim files() As String = Directory.GetFiles(source)
        For Each fil As String In files
            ' The temporary torrc, the cached-descriptors file and lock files are left out so one
            ' profile's configuration and locks are not carried into another.
            If fil.ToLowerInvariant().EndsWith(fs.appNames.Temp_torrc_Filename) Then Continue For
            If fil.ToLowerInvariant().EndsWith(fs.appNames.CachedDescriptorsCommand) Then Continue For
            If fil.ToLowerInvariant().EndsWith(cu.LockExtension) Then Continue For
            Dim ff As String = Path.GetFileName(fil)
            Dim oof As String = Path.Combine(dest, ff)
            File.Copy(fil, oof, False)
        Next

    End Sub
    ''' <summary>
    ''' Builds and starts one Tor process for the Sender's profile and returns its TorInstance;
    ''' progress text is reported through GotResponseEvetnHandler before extraction and again before
    ''' start.
    ''' </summary>
    Public Shared Function CreateTorInstance(
                                             Sender As TorProxyOcx,
                                             GotResponseEvetnHandler As TorInstance.GotResponseString,
                                             TimeOutCountDownEventHandler As TorInstance.TimeOutCountDown,
                                             LogMode_ As TorSettings.LogMode,
                                             Optional Countries_ As String = "",
                                             Optional Bridges As String = "",
                                             Optional NodesType As TorSettings.NodesType = TorSettings.NodesType.Auto,
                                             Optional Password As String = "",
                                             Optional TorCustomSettingsEnabled As Boolean = True,
                                             Optional StrictNodes As Boolean = False,
                                             Optional ExtraSettingsForTor As String = ""
                                            ) As TorInstance
        ' The localized text is stored in a shared field, so concurrent calls overwrite each
        ' other's message.
        _localizedString_TorIsExtracting = Localization.GetLocalString(fs.localizedStringIds.TorIsExtracting, _localizedStringId_TorIsExtracting, Nothing)
        GotResponseEvetnHandler.Invoke(Nothing, _localizedString_TorIsExtracting, New EventArgs())
        ' Extraction happens here, so the first call after install or cleanup can take noticeably
        ' longer.
        Initialize()
        Application.DoEvents()
        ' Local variable shadowing the shared DataDirectory field; it is per profile, and its full
        ' path is also the dictionary key for the instance.
        Dim DataDirectory As String = Path.Combine(TorRoamingPath, Sender.meFriendlyName, fs.appNames.data_directory)
        If Not Directory.Exists(DataDirectory) Then Directory.CreateDirectory(DataDirectory)
        copy_familyFiles_From_or_to_dest(Sender.meFriendlyName)
        Dim torrc_torInstance As New StringBuilder()
        Dim torSettings = New TorSettings()
        With torSettings
            .AvoidDiskWrites = 1
            .ClientOnly = 1
            .Bridges = Bridges
            .DataDirectory = DataDirectory
            If String.IsNullOrEmpty(Countries_) Then
                .Countries = cu.EmptyString
            Else
                .Countries = Countries_.ToLowerInvariant()
            End If
            .GeoIPFile = geoip
            .GeoIPv6File = geoip6
            .HiddenServiceStatistics = 0
            .UseMicrodescriptors = 0

            .Log = cu.EmptyString
            ' Each level is tested with a bitwise And against LogMode_; the Debug text replaces
            ' the value and the other level texts are appended after it in a fixed order.
            If (LogMode_ And TorSettings.LogMode.LogDebug) = TorSettings.LogMode.LogDebug Then .Log = fs.torSettingLog.Debug
            If (LogMode_ And TorSettings.LogMode.LogError) = 0 Then .Log &= fs.torSettingLog.Err
            If (LogMode_ And TorSettings.LogMode.LogInfo) = TorSettings.LogMode.LogInfo Then .Log &= fs.torSettingLog.Info
            If (LogMode_ And TorSettings.LogMode.LogNotice) = TorSettings.LogMode.LogNotice Then .Log &= fs.torSettingLog.Notice
            If (LogMode_ And TorSettings.LogMode.LogWarning) = TorSettings.LogMode.LogWarning Then .Log &= fs.torSettingLog.Warn
            ' With at least one level the file suffix is appended; with none, the default file
            ' setting is used, so Log is never empty after this block.
            If Not String.IsNullOrEmpty(.Log) Then
                .Log &= fs.torSettingLog.File
            Else
                .Log = fs.torSettingLog.FileDefault
            End If
            .Log = .Log.Trim()
            .ExitNodesType = NodesType
            .Password = Password
            ' Cookie authentication is set to 0 just above, so within this method only the
            ' password-hash route can add a control-port line.
            .CookieAuthentication = 0
            .TorrcFolder = DataDirectory
            If StrictNodes Then .StrictNodes = 1 Else .StrictNodes = 0
            If ENABLE_TOR_CONTROL_PORT Then
                If .CookieAuthentication = 0 AndAlso (Not String.IsNullOrEmpty(Password)) Then
                    If Not String.IsNullOrEmpty(Password) Then
                        ' Runs the extracted tor executable with the hash command and the plain
                        ' password; the password appears on that process's command line.
                        Using p As Process = ProcessH.Run_Process_and_Read_Outputs(
                            Path.Combine(TorRoamingPath, fs.appNames.tor_exe),
                            String.Format(fs.appNames.torHashCommand, Password),
                            False,
                            String.Empty)
                            Using sr As StreamReader = p.StandardOutput
                                Do Until sr.EndOfStream()
                                    Dim s As String = sr.ReadLine()
                                    ' The first output line starting with the expected hash prefix
                                    ' becomes PasswordHash; if no such line appears, PasswordHash
                                    ' stays empty and no control-port hash line is written.
                                    If s.StartsWith(fs.torHashStarts) Then
                                        .PasswordHash = s
                                        Exit Do
                                    End If
                                Loop
                            End Using
                        End Using
                    End If
                End If
                If .CookieAuthentication = 1 Then
                    torrc_torInstance.AppendFormat(fs.torSettingLog.Control_CookieAuthentication, 1).AppendLine()
                Else
                    If Not String.IsNullOrEmpty(.PasswordHash) Then
                        torrc_torInstance.AppendFormat(fs.torSettingLog.ControlPortHash, .PasswordHash).AppendLine()
                    End If
                End If
            End If
            If Not String.IsNullOrEmpty(.Bridges) Then
                ' Bridges arrive joined by cu.CODE_push_Special_Split_String; each non-empty part
                ' is wrapped with the Bridge format string, which also takes that separator as its
                ' second argument.
                Dim AllBridges() As String =
                    Split(.Bridges, cu.CODE_push_Special_Split_String, -1, CompareMethod.Text)
                Dim PreparedBridgeLines As String = cu.EmptyString
                For Each sBridge As String In AllBridges
                    If String.IsNullOrEmpty(sBridge) Then Continue For
                    PreparedBridgeLines &= String.Format(fs.torSettingLog.Bridge, sBridge, cu.CODE_push_Special_Split_String)
                Next
                .Bridges = PreparedBridgeLines
                If Not String.IsNullOrEmpty(.Bridges) Then

                    torrc_torInstance.AppendLine(.Bridges)
                    ' UseBridges and the pluggable-transport line are written only when at least
                    ' one bridge line survived the loop.
                    torrc_torInstance.AppendFormat(fs.torSettingLog.UseBridges, .UseBridges).AppendLine()

                    torrc_torInstance.AppendLine(fs.torSettingLog.ClientTransportPlugin & PluggableTransportExeName & fs.appNames.Exe)
                End If
            End If

            torrc_torInstance.AppendFormat(fs.torSettingLog.AvoidDiskWrites, .AvoidDiskWrites).AppendLine()
            torrc_torInstance.AppendFormat(fs.torSettingLog.ClientOnly, .ClientOnly).AppendLine()

            ' The country list is applied to exit nodes only when ExitNodesType is ExitNodes;
            ' every other node type writes it as an exclude list instead.
            If Not String.IsNullOrEmpty(.Countries) Then
                'if NodesType==Exit Nodes Only
                If .ExitNodesType = TorSettings.NodesType.ExitNodes Then
                    torrc_torInstance.AppendFormat(fs.torSettingLog.ExitNodes, .Countries).AppendLine()
                Else
                    torrc_torInstance.AppendFormat(fs.torSettingLog.ExcludeNodes, .Countries).AppendLine()
                End If
            End If

            If .StrictNodes = 1 Then torrc_torInstance.AppendFormat(fs.torSettingLog.StrictNodes, .StrictNodes).AppendLine()
            torrc_torInstance.AppendFormat(fs.torSettingLog.GeoIPFile, .GeoIPFile).AppendLine()
            torrc_torInstance.AppendFormat(fs.torSettingLog.GeoIPv6File, .GeoIPv6File).AppendLine()
            torrc_torInstance.AppendFormat(fs.torSettingLog.HiddenServiceStatistics, .HiddenServiceStatistics).AppendLine()
            If Not String.IsNullOrEmpty(.Log) Then torrc_torInstance.AppendFormat(fs.torSettingLog.Log, .Log).AppendLine()
            torrc_torInstance.AppendFormat(fs.torSettingLog.DataDirectory, .DataDirectory).AppendLine()
            ' Extra settings are appended verbatim after the generated lines, so they also count
            ' as existing options in the custom-file merge below.
            If Not String.IsNullOrEmpty(ExtraSettingsForTor) Then
                torrc_torInstance.AppendLine(ExtraSettingsForTor)
            End If

            ' The block below runs only when this local flag is True.
            Dim isClientTransportEnabled As Boolean = False
            If isClientTransportEnabled Then
                torrc_torInstance.AppendLine(fs.torClientSettings.CategoryTransports)
                torrc_torInstance.AppendFormat(fs.torClientSettings.UseBridges, 1).AppendLine()
                torrc_torInstance.AppendFormat(fs.torClientSettings.ClientTransportPlugin_port, 9001).AppendLine()
                torrc_torInstance.AppendFormat(fs.torClientSettings.ClientTransportPlugin_failonlock, 1).AppendLine()
                torrc_torInstance.AppendLine(fs.torClientSettings.ClientTransportPlugin_path & PluggableTransportExeName & fs.appNames.Exe)
                torrc_torInstance.AppendFormat(fs.torClientSettings.ClientTransportPlugin_execOptions, fs.torSettingsToAppend.opt_ClientTransportPlugin_execOptions).AppendLine()
                torrc_torInstance.AppendLine(fs.torClientSettings.Bridges_only_IPs_of_known_bridges)
                torrc_torInstance.AppendFormat(fs.torClientSettings.Obfsproxy_learn_OBFS4_bridgelines, fs.torSettingsToAppend.obfs4_cache_bridges).AppendLine()
                torrc_torInstance.AppendFormat(fs.torClientSettings.Obfsproxy_selectively_allow_obfs4_bridges_only, fs.torSettingsToAppend.opt_Obfsproxy_selectively_obfs4_bridges_only).AppendLine()
            End If
        End With
        ' Ports depend on the friendly name; for instance a profile matching tor1_browser gets
        ' SOCKS port 9373 and tunnel base 9353.
        Dim ports As DefaultPorts = GetDefaultPorts(Sender.meFriendlyName)
        ' The tunnel port written into the configuration and stored on the instance is the one
        ' GetNextAvailablePort returns for the default base, not necessarily the base itself.
        Dim httptunnelPort As Integer = Network.NetworkHelper.GetNextAvailablePort(ports.TorHTTPtunnelPort)
        torrc_torInstance.AppendLine(
                String.Format(fs.torSettingsToAppend.HTTP_tunel_haspriorityOver_defaultNor_and_TorSocks, httptunnelPort)
                )
        If TorCustomSettingsEnabled Then

            Dim torrc_custom_settings As String = Torrc_Custom_Settings_File_Path(Sender.meFriendlyName)
            If File.Exists(torrc_custom_settings) Then
                Try
                    Dim TorSettings_from_File As String = File.ReadAllText(torrc_custom_settings, Encoding.UTF8)
                    If Not String.IsNullOrEmpty(TorSettings_from_File) Then
                        ' Builds the list of option names already generated: the first
                        ' space-separated word of every non-blank, non-comment line.
                        Dim verbose As String = torrc_torInstance.ToString()
                        Dim origLines As String() = Split(verbose, Environment.NewLine, -1, CompareMethod.Text)
                        Dim origLinesOptions As New List(Of String)
                        For Each s As String In origLines
                            If String.IsNullOrEmpty(s) Then Continue For
                            s = s.Trim()
                            If String.IsNullOrEmpty(s) Then Continue For
                            If s.StartsWith(cu.CommentLineStartsWith) Then Continue For
                            s = s.Split(CChar(" "))(0)
                            If String.IsNullOrEmpty(s) Then Continue For
                            origLinesOptions.Add(s)
                        Next
                        Dim newLines As String() = Split(TorSettings_from_File, Environment.NewLine, -1, CompareMethod.Text)
                        For Each sLine As String In newLines
                            If String.IsNullOrEmpty(sLine) Then Continue For
                            Dim s As String = sLine.Trim()
                            If s.StartsWith(cu.CommentLineStartsWith) Then Continue For
                            ' Only the first word of a custom line is compared; the full original
                            ' line is what gets appended when it passes.
                            s = s.Split(CChar(" "))(0)
                            If String.IsNullOrEmpty(s) Then Continue For
                            s = s.Trim()
                            If String.IsNullOrEmpty(s) Then Continue For
                            s = s.ToLowerInvariant()
                            ' A custom line whose first word parses as an IP address and port is
                            ' dropped.
                            If RegExp.isValidIPaddressAndPort(s) Then
                                Continue For
                            End If
                            If s.Contains(fs.regexPatterns.signature_Tor_Is_Really_Cool) Then
                                Continue For
                            End If
                            Dim isExistingOption As Boolean = False
                            For Each origOption In origLinesOptions
                                ' Containment, not equality: a generated option Foo makes a custom
                                ' line starting with foobar count as existing and be skipped; the
                                ' comparison is case-insensitive.
                                If s.Contains(origOption.ToLowerInvariant()) Then
                                    Diagnostics.Debug.WriteLine(fs.torrcSkipComment & sLine)
                                    isExistingOption = True
                                    Exit For
                                End If
                            Next
                            ' Accepted custom lines are not added to origLinesOptions, so repeated
                            ' options inside the custom file are all kept.
                            If Not isExistingOption Then torrc_torInstance.AppendLine(sLine)
                        Next
                    End If
                Catch ex As Exception
                End Try
            End If
        End If

        ' The previous temporary torrc is removed before the new text is written to the same path
        ' in the profile's data directory.
        If File.Exists(Path.Combine(DataDirectory, fs.appNames.Temp_torrc_Filename)) Then
            GF.DeleteFile(Path.Combine(DataDirectory, fs.appNames.Temp_torrc_Filename), True)
        End If
        Dim fictionalTorrcinMemory As String = torrc_torInstance.ToString
        Dim fictionalTorrcinMemorySanitizedFinal As String = fictionalTorrcinMemory
        ' Every occurrence of cu.push_nextLine_Here is replaced with a space before the text is
        ' written to disk.
        fictionalTorrcinMemorySanitizedFinal = Replace(fictionalTorrcinMemorySanitizedFinal, cu.push_nextLine_Here, cu.SpaceSeparator)
        fictionalTorrcinMemorySanitizedFinal = Replace(fictionalTorrcinMemorySanitizedFinal, cu.push_nextLine_Here, cu.SpaceSeparator)
        fictionalTorrcinMemorySanitizedFinal = Replace(fictionalTorrcinMemorySanitizedFinal, cu.push_nextLine_Here, cu.SpaceSeparator)
        File.WriteAllText(Path.Combine(DataDirectory, fs.appNames.Temp_torrc_Filename), fictionalTorrcinMemorySanitizedFinal)
        Application.DoEvents()
        _localizedString_TorIsExtracting = Localization.GetLocalString(fs.localizedStringIds.TorIsStarting, _localizedStringId_TorIsExtracting, Nothing)
        GotResponseEvetnHandler.Invoke(Nothing, _localizedString_TorIsExtracting, New EventArgs())

        Dim ti As New TorInstance(TorRoamingPath, DataDirectory, torSettings)
        AddHandler ti.GotResponse, GotResponseEvetnHandler
        AddHandler ti.TimeOutCountDownEvent, TimeOutCountDownEventHandler
        ti.HTTPTunnelPort = httptunnelPort
        ' Dictionary.Add throws if this data directory is already registered, so a profile must be
        ' stopped before it can be created again.
        SyncLock dictLockObject
            ' The instance is registered before StartTor, so it is in the dictionary even if
            ' starting fails.
            dtr.Add(DataDirectory, ti)
        End SyncLock

        ' The Disposing handler is attached only after a successful start; it removes the entry
        ' when the instance is disposed later.
        If ti.StartTor(ports.TorSocks5Port) Then
            AddHandler ti.Disposing, AddressOf handleTIdisposing
        Else
            ' On failure with a recorded error the instance is disposed, the message is reported
            ' to the caller's handler and the error is rethrown; a failure without a recorded
            ' error returns the instance unchanged.
            If ti IsNot Nothing AndAlso ti.Err IsNot Nothing Then
                Dim ex As Exception = ti.Err
                ti.Dispose()
                ti = Nothing
                GotResponseEvetnHandler.Invoke(Nothing, ex.Message, New EventArgs())
                Throw ex
            End If
        End If
        Return ti

    End Function
    ''' <summary>
    ''' Each known profile name maps to a base proxy port, with SOCKS at base minus 20 and the HTTP
    ''' tunnel at base minus 40; for tor7_browser that is 9999, 9979 and 9959. Names are compared
    ''' case-insensitively and an unknown name returns all zeros.
    ''' </summary>
    Public Shared Function GetDefaultPorts(meFriendlyName As String) As DefaultPorts
        Dim tmp As New DefaultPorts
        If String.Compare(meFriendlyName, fs.appNames.tor1_browser, True) = 0 Then
            tmp.GlobalProxyPort = 9393
            tmp.TorSocks5Port = CUShort(tmp.GlobalProxyPort - 20)
            tmp.TorHTTPtunnelPort = CUShort(tmp.TorSocks5Port - 20)
        End If
        If String.Compare(meFriendlyName, fs.appNames.tor2_browser, True) = 0 Then
            tmp.GlobalProxyPort = 9494
            tmp.TorSocks5Port = CUShort(tmp.GlobalProxyPort - 20)
            tmp.TorHTTPtunnelPort = CUShort(tmp.TorSocks5Port - 20)
        End If
        If String.Compare(meFriendlyName, fs.appNames.tor3_browser, True) = 0 Then
            tmp.GlobalProxyPort = 9595
            tmp.TorSocks5Port = CUShort(tmp.GlobalProxyPort - 20)
            tmp.TorHTTPtunnelPort = CUShort(tmp.TorSocks5Port - 20)
        End If
        If String.Compare(meFriendlyName, fs.appNames.tor4_browser, True) = 0 Then
            tmp.GlobalProxyPort = 9696
            tmp.TorSocks5Port = CUShort(tmp.GlobalProxyPort - 20)
            tmp.TorHTTPtunnelPort = CUShort(tmp.TorSocks5Port - 20)
        End If
        If String.Compare(meFriendlyName, fs.appNames.tor5_browser, True) = 0 Then
            tmp.GlobalProxyPort = 9797
            tmp.TorSocks5Port = CUShort(tmp.GlobalProxyPort - 20)
            tmp.TorHTTPtunnelPort = CUShort(tmp.TorSocks5Port - 20)
        End If
        If String.Compare(meFriendlyName, fs.appNames.tor6_browser, True) = 0 Then
            tmp.GlobalProxyPort = 9898
            tmp.TorSocks5Port = CUShort(tmp.GlobalProxyPort - 20)
            tmp.TorHTTPtunnelPort = CUShort(tmp.TorSocks5Port - 20)
        End If
        If String.Compare(meFriendlyName, fs.appNames.tor7_browser, True) = 0 Then
            tmp.GlobalProxyPort = 9999
            tmp.TorSocks5Port = CUShort(tmp.GlobalProxyPort - 20)
            tmp.TorHTTPtunnelPort = CUShort(tmp.TorSocks5Port - 20)
        End If
        If String.Compare(meFriendlyName, fs.appNames.db_name, True) = 0 Then
            tmp.GlobalProxyPort = 9292
            tmp.TorSocks5Port = CUShort(tmp.GlobalProxyPort - 20)
            tmp.TorHTTPtunnelPort = CUShort(tmp.TorSocks5Port - 20)
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' Looks up the instance by rebuilding its data-directory key from the friendly name, so the
    ''' key must be built the same way as in CreateTorInstance.
    ''' </summary>
    Public Shared Sub StopTorInstances(meFriendlyName As String)
        On Error Resume Next
        Dim DataDirectory As String = Path.Combine(TorRoamingPath, meFriendlyName, fs.appNames.data_directory)
        Dim ti As TorInstance = Nothing
        SyncLock dictLockObject
            If dtr IsNot Nothing Then
                dtr.TryGetValue(DataDirectory, ti)
                ' The entry is removed inside the lock, while Stop and Dispose run outside it so a
                ' Disposing handler that takes the same lock is not held up.
                If ti IsNot Nothing Then dtr.Remove(DataDirectory)
            End If
        End SyncLock
        If ti IsNot Nothing Then
            ti.Stop()
            ti.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Takes a snapshot of all instances and clears the dictionary under the lock, then stops each
    ''' one outside it.
    ''' </summary>
    Public Shared Sub StopAllTorInstances()
        On Error Resume Next
        Dim sl As New List(Of TorInstance)
        SyncLock dictLockObject
            If dtr IsNot Nothing Then
                For Each ti As TorInstance In dtr.Values
                    sl.Add(ti)
                Next
                dtr.Clear()
            End If
        End SyncLock
        For Each ti As TorInstance In sl
            ti.Stop()
            ti.Dispose()
        Next
        Application.DoEvents()
        ' After the instances are stopped, any of our tor or proxy processes still running from
        ' the roaming folder are killed by path.
        Kill_TOR_BEFORE_STARTING_NEW_ONE()
        KILL_OBFS_PROXY_PROCESSES()
    End Sub

    Private Shared Sub handleTIdisposing(sender As Object, response As String, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Removes the disposed instance from the dictionary; this relies on UniqueDataDirectory
    ''' equalling the key used when the instance was added.
    ''' </summary>
    Private Shared Sub handleTIdisposing(sender As Object, e As EventArgs)
        ' Errors are ignored, so a disposal with no matching entry or an unset dictionary does
        ' nothing.
        On Error Resume Next
        If sender Is Nothing Then Exit Sub
        Dim ti As TorInstance = TryCast(sender, TorInstance)
        If ti Is Nothing Then Exit Sub
        SyncLock dictLockObject
            If dtr.ContainsKey(ti.UniqueDataDirectory) Then dtr.Remove(ti.UniqueDataDirectory)
        End SyncLock
    End Sub

#End Region

End Class
