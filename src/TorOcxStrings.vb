''' <summary>
''' strings.* of TorProxyOcx: VB ignores case, so they are members of Strings (aVW/aVw, BU/bu ... are one
''' member each).
''' </summary>
Partial Public Class Strings
    Public Const a99 As String = Empty
    ''' <summary>The first Tor of a chain, the one that uses the proxy chosen in the control.</summary>
    Public Const SingleTor As String = fs.appNames.tor1_browser
    ' The table's data is not part of this program: each named entry (one per name, case ignored) is empty.
    Public Const RK As String = ""
    Public Const a100 As String = ""
    Public Const a83 As String = ""
    Public Const a101 As String = ""
    Public Const a5 As String = ""
    Public Const a102 As String = ""
    Public Const aVI As String = ""
    Public Const aVJ As String = ""
    Public Const aVK As String = ""
    Public Const aVw As String = ""
    Public Const aVx As String = ""
    Public Const aVy As String = ""
    Public Const aVz As String = ""
    Public Const aVL As String = ""
    Public Const aHX As String = ""
    Public Const aVM As String = ""
    Public Const aVN As String = ""
    Public Const aVO As String = ""
    Public Const aXm As String = ""
    Public Const aVQ As String = ""
    Public Const aVR As String = ""
    Public Const aVS As String = ""
    Public Const aVT As String = ""
    Public Const aVU As String = ""
    Public Const aVV As String = ""
    Public Const aWa As String = ""
    Public Const aWb As String = ""
    Public Const aWc As String = ""
    Public Const aWd As String = ""
    Public Const a103 As String = ""
    Public Const bu As String = ""
    Public Shared ReadOnly bh As String = ""
    Public Const bW As String = ""
    Public Const aWe As String = ""
    Public Const rg As String = ""
    Public Const bg As String = ""
    Public Const QE As String = ""
    Public Const PH As String = ""
    Public Const bf As String = ""
    Public Const aQ6 As String = ""
    Public Const bk As String = ""
    Public Const Lv As String = ""
    Public Const dQ As String = ""
    Public Const h As String = ""
    Public Const aCd As String = ""
    Public Const bi As String = ""
    Public Const BY As String = ""
    Public Const QV As String = ""
    Public Const QW As String = ""
    Public Const QX As String = ""
    Public Const PZ As String = Strings.Empty
    Public Const aQ0 As String = Strings.Empty
    Public Const Ql As String = ""
End Class

Public Class clsTranslationHelper
    Public Const BRIDGES_URL As String = "https://bridges.torproject.org/bridges"
    Public Const BRIDGES_URL_PERSIAN As String = "https://bridges.torproject.org/bridges?lang=fa"
    Public Const ChainTor_Preconfigured As String = strings.SingleTor
    Public Const TOR_CONFIG As String = "TorConfig"
    Public Const TOR_LAST_USED_CONFIG_COMBO_CONFIG_NAME As String = "LastUsedConfig"
    Public Const FFFF00_COLOR As String = "#FFFF00"
    Public Const HOST_PORT_FORMAT As String = "{0}:{1}"
    Public Const ERROR_TEXT_STYLE As String = en.StyleSheet
    Public Const HKEY_CURRENT_USER_SOFTWARE_MICROSOFT_WINDOWS_CURRENTVERSION_EXPLORER_IMPORTANTDATES As String = "Software\Microsoft\Windows\CurrentVersion\Explorer\ImportantDates"
    ' Searched in the log lines (TorManager's own messages and tor's output).
    Public Const CREATE_TORRC_FILE As String = "Creating torrc"
    Public Const TOR_HAS_EXITED_OUT_OF_THE_BLUE As String = "Tor has exited"
    Public Const CLOSING_TOR As String = "exiting cleanly"
    Public Const will_be_terminated As String = "will be terminated"
    Public Const TOR_PROCESS_WAS_KILLED As String = "Tor process was killed"
    Public Const Tor_config_fill_ As String = "Bootstrapped"
    Public Const STARTED_TO_COSTUMIZE_TORRC_FILE_WITH_USER_SETTINGS As String = "custom settings"
    Public Const THERE_ARE_NO_LOG_MESSAGES As String = "There are no log messages."
    Public Const THIS_WILL_CLOSE_ALL_TOR_AND_PROXY_EN_US As String = "This closes every Tor instance and proxy connection of the program. "
    Public Const THIS_WILL_CLOSE_ALL_TOR_AND_PROXY_FA_IR As String = THIS_WILL_CLOSE_ALL_TOR_AND_PROXY_EN_US
    Public Const THIS_IS_IMPLEMENTED_TO_GIVE_USER_FULL_CONTROL_OF_APP As String = "It gives you full control when a connection hangs. "
    Public Const FORSE_START_THIS_ACTION_INDICTES_EXPODING_LOTOF_PROCC_RESOUCE_EN_US As String = "Needing it often means too many connections use up the resources. Continue?"
    Public Const FORSE_START_THIS_ACTION_INDICTES_EXPODING_LOTOF_PROCC_RESOUCE As String = FORSE_START_THIS_ACTION_INDICTES_EXPODING_LOTOF_PROCC_RESOUCE_EN_US
    Public Const userNamescharectersAreCaseSensitive_EN_US As String = "User names are case-sensitive."
    Public Const userNamescharectersAreNotCaseSensitive_EN_US As String = "User names are not case-sensitive."
    Public Const passwordIsCaseSensitive_EN_US As String = "The password is case-sensitive."
    Public Const passwordNotRequired_EN_US As String = "No password is required."
    Public Const userNamescharectersAreCaseSensitive As String = userNamescharectersAreCaseSensitive_EN_US
    Public Const userNamescharectersAreNotCaseSensitive As String = userNamescharectersAreNotCaseSensitive_EN_US
    Public Const passwordIsCaseSensitive As String = passwordIsCaseSensitive_EN_US
    Public Const passwordNotRequired As String = passwordNotRequired_EN_US
    Public Const START_TOR_SHORT As String = "Start"
    Public Const messageYouOostInManualConfFileInPortArea As String = "Settings of the manual configuration file are used; the port fields are ignored."
    Public Const YOU_PASTED_AYOUT_REPLACE_WARNING As String = "The pasted configuration replaces the current one."
    Public Const LOG_MESSAGES_OF_LAST_TEN_SECONDS_EN_US As String = "Log messages of the last ten seconds"
    Public Const THE_REG_KEY_WAS_CHANGED As String = "The registry key was changed."
    Public Const TOR_IS_RUNNING_NOT_GOING_TO_STOP_TOR As String = "Tor is running; it is not stopped."
    Public Const ENSURE_CLOSE_PROXY_IS_CLOSED_EN_US As String = "Close the programs that use the local proxy. "
    Public Const LOCAL_PROXY_WAS_STOPPED_EN_US As String = "The local proxy was stopped."
    Public Const ENSURE_CLOSE_PROXY_IS_CLOSED As String = ENSURE_CLOSE_PROXY_IS_CLOSED_EN_US
    Public Const LOCAL_PROXY_WAS_STOPPED As String = LOCAL_PROXY_WAS_STOPPED_EN_US
    Public Const PATH_YOUR_COMPUTER_WITH_TOR As String = "Your computer (Tor)"
    Public Const PATH_YOUR_COMPUTER As String = "Your computer"
    Public Const PATH_INTERNET As String = "Internet"
    Public Const PATH_LOCAL_PROXY As String = "Local proxy"
    Public Const PATH_PROXY As String = "Proxy"
    Public Const PATH_PROXIES As String = "Proxies"
    Public Const PATH_PROXY_CHAINER As String = "Proxy chainer"
End Class

''' <summary>
''' Texts of TorProxyOcx (.5). Text_Tor_switched_back_to_direct_proxy starts the messages built
''' there and names the connection of the system proxy (empty: the LAN settings).
''' </summary>
Partial Public Class Form1
    Public Const Text_Tor_switched_back_to_direct_proxy As String = misc.Empty
    Public Const TorNamedConnectionName_Original As String = strings.SingleTor
    Public Const TorNamedConnectionName_Chained As String = strings.SingleTor
    Public Const WinHttpAutoProxyString As String = MM.WindowsConstants.WinHTTPAutoProxySvc
    Public Const LocalSocks4AndsocksPatternNotOnReady As String = "Tor SOCKS port {0}, local proxy port {1}, HTTP tunnel port {2} (not ready yet)"
    Public Const SocksOnly As String = "SOCKS5 and HTTP proxy: " & RM.LocalHostPortPattern
    Public Const SocksHttpPortExtended As String = "Tor SOCKS port: {0}, local proxy port: {1}, HTTP tunnel port: {2}"
    Public Const Text_Tor_Proxy_operating As String = "Tor proxy operating at {0}"
    Public Const Text_Proxy_include_both_user_requested__direct_and_proxy_TOR_exit_only_connections As String = "This mode sends the sites you choose directly and all others through Tor."
    Public Const Text_Proxy_include_both_user_requested__direct_and_proxy_TOR_exit_only_connections_TECH As String = "Direct connections for the listed hosts, Tor exit for the rest."
    Public Const Text_TorNamedConnectionNamIsDead As String = "The system proxy setting was changed by another program, so Tor was stopped."
    Public Const Text_TorNamedConnectionNamIsDead_TECH As String = "WinINET proxy setting differs from the local proxy; Tor stopped."
    Public Const Text_Tor_switched_back_to_direct_proxy_human As String = "The system proxy no longer points to Tor. "
    Public Const Text_Tor_switched_back_to_direct_proxy_TECH As String = "WinINET proxy changed. "
    Public Const Text_user_friendlyTorproxyChangedAddress As String = "Set it back to "
    Public Const Text_Tor_error_popup1 As String = "The Windows service "
    Public Const Text_Tor_error_popup1Normal As String = " is not running."
    Public Const Text_Tor_errorpopup2Normal As String = "Start it now? (administrator rights are needed)"
    Public Const Text_Tor_error_popup1ProffOfIdeaInfoNotFriendly As String = " service stopped."
    Public Const Text_Tor_error_popupProfOfIdea As String = "Start it as administrator?"
    Public Const Text_SocksPortCopiedClipboardExtended As String = "Copied to the clipboard: "
    Public Const Text_HttpPortCopiedClipboardExtended As String = " (SOCKS5 and HTTP proxy address)"
    Public Const Text_HttpPortCopiedClipboardExtendedFORTECH As String = " (socks5/http)"
    Public Const Text_Ready_to_use As String = "Ready"
    Public Const Text_Ready_to_use2 As String = "OK"
    Public Const Text_Tor_Proxy_not_running As String = "Tor proxy is not running"
    Public Const Text_PROXY_STOPPED_debug As String = "Local proxy stopped"
    Public Const Text_PROXY_BEFORE_TOR_STOPPED As String = "Proxy before Tor stopped"
    Public Const Text_Tor_Operating_Lib As String = "Tor is running"
    Public Const Text_Make_http_request As String = "Make an HTTP request"
    Public Const Text_Make_http_requestPROFOFIDEA As String = "HTTP request"
    Public Const Text_Button_copy_port As String = "Copy proxy address"
    Public Const Text_CopySocksPortPROFOFIDEA As String = "Copy address"
    Public Const Text_Proxy_RadioButton3Text As String = "New identity"
    Public Const Text_Tor_requesting_NewIP_Tootip As String = "Asks Tor for new circuits, which gives a new exit IP address."
    Public Const text_Open_info_page_couner As String = "Open the information page"
    Public Const text_Connecting_to_Proxy_server_register As String = "Requesting a new identity..."
    Public Const Text_New_ID_initiated_Advise_to_wait As String = "A new identity was requested; wait a few seconds before the next request."
End Class

Public Class RM
    ''' <summary>curl proxy address of Tor's SOCKS port (host, port); Tor resolves the names.</summary>
    Public Const SocksOnlyPatternExtended As String = "socks5h://{0}:{1}"
    ''' <summary>WinINET proxy string for the local listener (host, port): one server for all protocols,
    ''' so HttpProxy and HttpsProxy read it back as host:port, as TorProxyOcx compares them.</summary>
    Public Const HTTPProxyFor As String = "{0}:{1}"
    Public Const ProxyBypassList As String = "localhost;127.*;<local>"
    Public Const LocalHostPortPattern As String = "localhost:{0}"
    Public Const DefaultLabelStyle As String = en.StyleSheet
End Class

''' <summary>Names and texts of TorProxyOcx (.7). Torrc directives are lower case: compared with lower-cased text.</summary>
Public Class xConstants
    Public Const TorrcCustom_07_x_http_proxy As String = "httpproxy"
    Public Const TorrcCustom_02_x_HttpsProxy As String = "httpsproxy"
    Public Const TorrcCustom_04_x_Socks4Proxy As String = "socks4proxy"
    Public Const TorrcCustom_05_x_Socks5Proxy As String = "socks5proxy"
    Public Const TorrcCustom_06_x_Socky5ProxyUsername As String = "socks5proxyusername"
    Public Const BridgesExtension As String = ".bridges"
    Public Const BridgesSaved As String = "LastSentBridges" & BridgesExtension
    Public Const BridgesTargetfilename As String = "{0}{1}"
    Public Const BridgesAllowedMaster As String = "SendBridges"
    Public Const BridgesAllowedKey As String = "LastSentUtcTicks"
    ' The table's data is not part of this program: XhVr is empty.
    Public Const XhVr As String = ""
    Public Const txtResetPasswordCode As String = "RESET"
    Public Const MsgPasswordReset As String = "Enter the reset code:"
    Public Const MyUseragent As String = "Mozilla/5.0 (Windows NT 10.0; Win64; x64; rv:115.0) Gecko/20100101 Firefox/115.0"
    Public Const PercentSuffix As String = "%"
    Public Const txtBridgesArranged As String = "The bridge lines were checked and arranged."
    Public Const btnEditBridges As String = "Edit bridges"
    Public Const DebugCheckingSendBridgesAllowed As String = "Checking whether the bridges may be sent"
    Public Const DebugSendingBridgesPassedCheck As String = "Sending the bridges"
End Class

''' <summary>Names and texts of TorProxyOcx (.9): exit-node rules are torrc lines.</summary>
Public Class B
    Public Const EnvNewLine As String = Strings.NewLine
    Public Const GetString_VerboseBreak As String = en.NewLineEn
    Public Const GetString_SettingsDomainGeneric As String = GlobalNames.pp_AppName
    Public Const GetString_OcxTorExitNodesActionChoice As String = "ExitNodesActionChoice"
    Public Const GetString_OcxTorRulesFile As String = "TorExitNodeRules.txt"
    Public Const GetString_OcxTorExitNodeRule As String = "ExitNodes"
    Public Const GetString_OcxTorExitNodeKeyword_Start As String = "exclude"
    Public Const GetString_OcxTorExitNodeCountryList As String = "ExitNodes {{{0}}}"
    Public Const GetString_OcxTorExitNodeListStrict As String = "StrictNodes 1"
    Public Const GetString_OcxTorExitNodeListKeywords As String = "ExcludeExitNodes {??}"
    Public Const GetString_Feature_001 As String = "Server-ExitNode"
    Public Const GetString_Path_TorProxy As String = fs.appNames.tor_application & MM.GF.TorProxyExeNameWrapped
    Public Const GetString_Executable_ProxyMaskEasyMode As String = MM.GF.TorExeName
    Public Const GetString_Configurations_ProxyMask_Predefined_Configs As String = ApplicationWideSettings.sh138
    Public Const GetString_File_TorProxyLites As String = MM.GF.TorExeName
    Public Const GetString_Extension_Exe As String = MM.GF.ExeExtension
    Public Const GetString_FileOpen_ExeFilter As String = "All files (*.*)|*.*|Programs (*.exe)|*.exe"
    Public Const GetString_OcxTorExitNodeChoiceCountryOnly As String = "Any country"
    Public Const GetString_OcxTorExitNodeChoicePreDefined As String = "Pre-defined list"
    Public Const GetString_OcxTorExitNodeChoiceCustom As String = "Custom rules"
    Public Const GetString_OcxTorExitNodeChoiceDisAlowedCountriesX As String = GetString_OcxTorExitNodeChoiceCountryOnly
    Public Const GetString_OcxTorExitNodeChoicePreSelected As String = "Countries chosen on the map"
    Public Const GetString_OcxTorExitNodeCountries As String = "Exit node countries"
    Public Const GetString_OcxTorEasyMode As String = "Exit countries (easy mode)"
    Public Const GetString_OcxTorClearOnClose As String = "Clear on close"
    Public Const GetString_OcxTorClearOnCloseEasy As String = GetString_OcxTorClearOnClose
    Public Const GetString_OcxTorNodeAddAdvanced As String = "Process name of the program to add:"
    Public Const GetString_OcxTorNodeAddSimplied As String = GetString_OcxTorNodeAddAdvanced
    Public Const GetString_Verbose_SimpleMode As String = "Advanced mode"
    Public Const GetString_Verbose_EasyMode As String = "Easy mode"
    Public Const GetString_Verbose_User_Chooses_Country_From_List As String = "Choose the exit countries from the list."
    Public Const GetString_Verbose_User_Chooses_Country_From_Map As String = "Choose the exit countries on the map."
    Public Const GetString_Verbose_ProxyMask_Convert_User_Choise_To_Pre_Selected_ExitNodeList As String = "Your choice is turned into ExitNodes lines of the torrc."
    Public Const GetString_Verbose_BlockDisallowedCountries As String = "Lines starting with Exclude block countries."
    Public Const GetString_Verbose_BlockDisallowedCountries_Easy As String = GetString_Verbose_BlockDisallowedCountries
    Public Const GetString_Verbose_AllowRequested As String = "Any other line is a country code that is allowed."
    Public Const GetString_Verbose_AllowRequested_Easy As String = GetString_Verbose_AllowRequested
    Public Const GetString_Verbose_EnvForce As String = "Tor uses only the exit nodes allowed here."
    Public Const GetString_Verbose_ExitNodes As String = "ExitNodes: the countries whose relays may be the last hop."
    Public Const GetString_Verbose_ExitNodes_Easy As String = GetString_Verbose_ExitNodes
    Public Const GetString_Verbose_StrictNodes As String = "StrictNodes 1: never use other exit nodes."
    Public Const GetString_Verbose_StrictNodes_Easy As String = GetString_Verbose_StrictNodes
    Public Const GetString_Verbose_Summary As String = "Fewer countries give fewer relays and a slower connection."
    Public Const GetString_Verbose_Summary_Easy As String = GetString_Verbose_Summary
    Public Const GetString_Verbose_End As String = Strings.Empty
    Public Const GetString_Verbose_End_Easy As String = Strings.Empty
    Public Const GetString_Keyword_ExitNodes As String = "ExitNodes {us},{de}"
    Public Const GetString_Keyword_EasyCountries As String = "us"
    Public Const GetString_Keyword_CountryCode As String = "de"
    Public Const GetString_Keyword_EasyCountryCode As String = GetString_Keyword_CountryCode
    Public Const GetString_Keyword_StrictNodes As String = GetString_OcxTorExitNodeListStrict
    Public Const GetString_Keyword_Hint1 As String = "# one country code or torrc line per line"
    Public Const GetString_Keyword_Hint2 As String = "# codes are ISO 3166 two-letter codes"
    Public Const GetString_Keyword_Advanced1 As String = "ExcludeExitNodes {ru}"
    Public Const GetString_Keyword_Advanced2 As String = "ExcludeNodes {??}"
    Public Const GetString_Keyword_Easy1 As String = GetString_Keyword_Advanced1
    Public Const GetString_Keyword_Easy2 As String = GetString_Keyword_Advanced2
End Class

''' <summary>Names and texts of frmTORcustomsettings (the torrc editor and its help).</summary>
Public Class ApplicationWideSettings
    Public Const NothingString As String = Strings.Empty
    Public Const NewLineString As String = Strings.NewLine
    Public Const VpnFixedFontFamily As String = "Courier New"
    Public Const VpnName As String = "Vpn"
    ' The table's data is not part of this program: sh132 ... sh140 are empty.
    Public Const sh138 As String = ""
    Public Const sh132 As String = ""
    Public Const sh133 As String = ""
    Public Const sh134 As String = ""
    Public Const sh135 As String = ""
    Public Const sh136 As String = ""
    Public Const sh137 As String = ""
    Public Const sh139 As String = ""
    Public Const sh140 As String = ""
End Class
