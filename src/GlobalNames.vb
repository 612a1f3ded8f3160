''' <summary>
''' Names the code reads without a qualifier: separators, file and registry names, settings keys
''' and captions. Paths are appended to folders that end with a separator.
''' </summary>
Partial Public Module GlobalNames
    Public Const Backslash As String = "\"
    Public Const vbBackslash As String = Backslash
    Public Const vbcrCRLF As String = Strings.NewLine
    Public Const EOL As String = Strings.NewLine
    Public Const a_n As String = Strings.Empty

    ''' <summary>Two-letter code of the current UI language (compared with Localization.LANG_KEYS.EN).</summary>
    Public ReadOnly Property GlobalCurrentLANGUAGE As String
        Get
            Return Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName
        End Get
    End Property
    ''' <summary>False: data goes to the user's roaming folder, not beside the executable.</summary>
    Public Const Portable As Boolean = False
    Public Const StageFolder As String = "ProxyMask"
    Public Const StageName As String = "Common application data folder"
    Public Const StageRoot As String = "Roaming application data folder"
    Public Const StartupFolder_and_RootFolder_RootAccessDeniedByOs As String = "The operating system denied access to a data folder of the program."

    ' Settings (Config, AppSettings, registry) of the program.
    Public Const pp_AppName As String = "ProxyMask"
    Public Const pp_ParallelJobSection As String = "ParallelJobs"
    ' The table's data is not part of this program: N_, aYouCan, aneresinote, aErr38nu_TxT, aErr38nuAlt_TxT and cup001 are empty.
    Public Const N_ As String = ""

    ' Updater (MM.Updater.UpdateChecker). The update reply is a serialized ProductInfo.
    Public Const aYouCan As String = ""
    Public Const aupdate As String = "Update"
    Public Const aneresinote As String = ""
    Public Const aDownloadpackage As String = "{0} {1} ({3})" & Strings.NewLine & "Download: {2}" & Strings.NewLine
    Public Const a_IsPaNew As String = ": a new version is available"
    Public Const aErr38nu_TxT As String = ""
    Public Const aErr38nuAlt_TxT As String = ""
    Public Const aModes As Integer = 0
    Public Const cup001 As String = ""
    Public Const BeardInstallLabel As String = "LastCheck_"
    Public Const DateFormatPattern001 As String = "D"

    ' Proxy tester and cURL files (CURLhelper).
    Public Const subfolder7z As String = "curl\"
    Public Const f_curl_exe As String = "curl.exe"
    Public Const f_curl_ca_bundle_crt As String = "curl-ca-bundle.crt"
    Public Const ProxyTesterExeName As String = "ProxyTester.exe"
    Public Const ProxyTesterDLLName As String = "ProxyTester.dll"
    Public Const ProxyHubOLDDLLname As String = "ProxyHub.dll"
    Public Const REGISTRY_KEY_UPDATE As String = "Software\" & pp_AppName
    Public Const REGISTRY_PROXY_NAME As String = "ProxyTester"
    Public Const RELEASE_VERSION As String = "Release_"

    ' MM.Registery: "ControlSet" and the number formatted to three digits.
    Public Function ControlSetPrefix() As String
        Return "ControlSet"
    End Function
    Public Function ControlSetPostfixFormatStr() As String
        Return "000"
    End Function

    ' Requirements (StyleManager): the program restarted as administrator runs the service setup.
    Public ReadOnly ConsolePath As String = IO.Path.Combine(Environment.SystemDirectory, "cmd.exe")
    Public Const SSTPTcpStack_ As String = "SYSTEM\CurrentControlSet\Services\SstpSvc\Parameters\TcpStack"
    Public Const ServicePrefix64 As String = "(64-bit) "
    Public Const ServicePrefix32 As String = "(32-bit) "
    Public Const BaseColorHtml As String = "#2B579A"
    Public Const ThemeColorHtml As String = "#3C78C8"
    Public Const TorProgramFolderName As String = "Tor"
End Module
