''' <summary>
''' File names and torrc lines of TorManager. Paths are joined by plain concatenation, so each
''' piece carries its own separator: the start-up folder comes without a trailing backslash, the
''' roaming folder with one. The Tor archive (tor32.7z, 64-bit: tor64.7z, in the start-up folder;
''' stubs/Tor packs tor32.7z) unpacks into the roaming folder as Tor\tor.exe,
''' Tor\PluggableTransports\obfs4proxy.exe and Data\Tor\geoip, geoip6 (the Tor Expert Bundle layout).
''' </summary>
Public Class fs
    Public Const Tor_Bridge_LineStartsWith As String = "bridge "
    Public Const torHashStarts As String = "16:"
    Public Const torrcSkipComment As String = "Custom torrc line skipped (option already set): "

    Public Class appNames
        Public Const tor32_7z As String = "\tor32.7z"
        Public Const tor64_7z As String = "\tor64.7z"
        Public Const latest7zzip As String = "tor-latest.7z"
        Public Const extract_to As String = ""
        Public Const tor_application As String = "Tor\"
        Public Const tor_exe As String = MM.GF.TorProxyExeNameWrapped
        Public Const Exe As String = MM.GF.ExeExtension
        Public Const pluggaple_transports As String = "PluggableTransports\"
        Public Const obfs4proxy As String = "obfs4proxy"
        Public Const geoip As String = "Data\Tor\geoip"
        Public Const geoip6 As String = "Data\Tor\geoip6"
        Public Const torrc As String = "Data\Tor\torrc"
        Public Const data_directory_path As String = "Data\"
        Public Const data_directory As String = "Data"
        Public Const torrc_startup As String = "\torrc"
        Public Const torrc_roaming As String = "torrc"
        ''' <summary>The torrc written into each data directory; TorInstance starts tor with it.</summary>
        Public Const Temp_torrc_Filename As String = "torrc"
        Public Const CachedDescriptorsCommand As String = "cached-descriptors"
        Public Const torrcCustomSettings As String = "torrc_{0}.custom"
        Public Const tor4VersionCommand As String = "--version"
        Public Const cmd_workerinfoVersionRegex As String = "\d+\.\d+\.\d+(\.\d+)?"
        Public Const lowest_tor_version As String = "0.0.0.0"
        Public Const torHashCommand As String = "--hash-password ""{0}"""
        ' Profile names (frmTorMulti names its Tors Tor-1, Tor-2 ...); db_name is the single Tor.
        Public Const tor1_browser As String = "Tor-1"
        Public Const tor2_browser As String = "Tor-2"
        Public Const tor3_browser As String = "Tor-3"
        Public Const tor4_browser As String = "Tor-4"
        Public Const tor5_browser As String = "Tor-5"
        Public Const tor6_browser As String = "Tor-6"
        Public Const tor7_browser As String = "Tor-7"
        Public Const db_name As String = "TorProxy"
        Public Const family_source_name As String = tor1_browser
    End Class

    Public Class torSettingLog
        Public Const Debug As String = "debug "
        Public Const Err As String = "err "
        Public Const Info As String = "info "
        Public Const Notice As String = "notice "
        Public Const Warn As String = "warn "
        Public Const File As String = "stdout"
        Public Const FileDefault As String = "notice stdout"
        Public Const Log As String = "Log {0}"
        Public Const Control_CookieAuthentication As String = "CookieAuthentication {0}"
        Public Const ControlPortHash As String = "HashedControlPassword {0}"
        Public Const Bridge As String = "Bridge {0}{1}"
        Public Const UseBridges As String = "UseBridges {0}"
        Public Const ClientTransportPlugin As String = "ClientTransportPlugin obfs4 exec " & appNames.pluggaple_transports
        Public Const AvoidDiskWrites As String = "AvoidDiskWrites {0}"
        Public Const ClientOnly As String = "ClientOnly {0}"
        Public Const ExitNodes As String = "ExitNodes {0}"
        Public Const ExcludeNodes As String = "ExcludeNodes {0}"
        Public Const StrictNodes As String = "StrictNodes {0}"
        Public Const GeoIPFile As String = "GeoIPFile {0}"
        Public Const GeoIPv6File As String = "GeoIPv6File {0}"
        Public Const HiddenServiceStatistics As String = "HiddenServiceStatistics {0}"
        Public Const DataDirectory As String = "DataDirectory {0}"
    End Class

    Public Class torClientSettings
        Public Const CategoryTransports As String = "## Pluggable transports"
        Public Const UseBridges As String = torSettingLog.UseBridges
        Public Const ClientTransportPlugin_port As String = "## transport port {0}"
        Public Const ClientTransportPlugin_failonlock As String = "## fail on lock {0}"
        Public Const ClientTransportPlugin_path As String = torSettingLog.ClientTransportPlugin
        Public Const ClientTransportPlugin_execOptions As String = "## transport options {0}"
        Public Const Bridges_only_IPs_of_known_bridges As String = "## bridges: only addresses of known bridges"
        Public Const Obfsproxy_learn_OBFS4_bridgelines As String = "## obfs4 bridge lines are kept in {0}"
        Public Const Obfsproxy_selectively_allow_obfs4_bridges_only As String = "## obfs4 bridges only: {0}"
    End Class

    Public Class torSettingsToAppend
        Public Const opt_ClientTransportPlugin_execOptions As String = "-enableLogging"
        Public Const obfs4_cache_bridges As String = "obfs4_bridgeline.txt"
        Public Const opt_Obfsproxy_selectively_obfs4_bridges_only As String = "1"
        Public Const HTTP_tunel_haspriorityOver_defaultNor_and_TorSocks As String = "HTTPTunnelPort {0}"
    End Class

    Public Class regexPatterns
        ''' <summary>Tor's internal options (__Name) in a custom torrc are never copied.</summary>
        Public Const signature_Tor_Is_Really_Cool As String = "__"
    End Class

    Public Class localizedStringIds
        Public Const TorIsExtracting As String = "Extracting Tor..."
        Public Const TorIsStarting As String = "Starting Tor..."
    End Class
End Class

Public Class cu
    Public Const SpaceSeparator As String = " "
    Public Const CommentLineStartsWith As String = "#"
    Public Const LockExtension As String = "lock"
    Public Const EmptyString As String = Strings.Empty
    ''' <summary>Joins bridge lines (BridgeList.GetBridgeLines joins with Environment.NewLine); each torrc
    ''' Bridge line ends with it, so it is a line break.</summary>
    Public Shared ReadOnly CODE_push_Special_Split_String As String = Environment.NewLine
    Public Const push_nextLine_Here As String = "<nl>"
End Class

Namespace Global
''' <summary>TorInstance's holder (Imports [Shared] = MaskShared resolves from the global namespace).</summary>
' The table's data is not part of this program: each named entry is empty.
Public Class MaskShared
    Public Class LangHelper
        Public Const d As String = ""
        Public Const [aS] As String = ""
    End Class
    Public Class OP
        Public Const Message As String = ""
    End Class
    Public Class CommandLine
        Public Const a As String = ""
        Public Const ba As String = ""
        Public Const bb As String = ""
        Public Const bc As String = ""
    End Class
    Public Class HashGenerator
        Public Const bf As String = ""
    End Class
    Public Class HO
        Public Const BB As String = ""
        Public Const CC As String = ""
        Public Const DD As String = ""
    End Class
    Public Class LT
        Public Const bd As String = ""
    End Class
    Public Class CR
        Public Const bc As String = ""
    End Class
    Public Class TLSHello
        Public Shared ReadOnly bt As String = ""
    End Class
End Class
End Namespace
