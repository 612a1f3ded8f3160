''' <summary>
''' Data files of the country lookup, Privoxy's files and config lines, and the HTTPS reminder
''' texts. The lookup's files follow the start-up folder (no trailing separator), Privoxy's a folder
''' that ends with one.
''' </summary>
Public Class UIBlackAndWhiteList
    Public Const BlankString As String = Strings.Empty
    Public Const ip2country_gz_FileXML As String = "\ip2country.xml"
    Public Const ip2country_gz_File As String = ip2country_gz_FileXML & ".gz"
    Public Const GeoLite2_Country_locations_en_csv As String = "\GeoLite2-Country-Locations-en.csv"
    Public Const GeoLite2_Country_Blocks_IPv4_csv As String = "\GeoLite2-Country-Blocks-IPv4.csv"
    Public Const GeoLite2_Country_Blocks_IPv6_csv As String = "\GeoLite2-Country-Blocks-IPv6.csv"
    Public Const IPv4_export_csv As String = "\IPv4_export.csv"
    Public Const IPv6_export_csv As String = "\IPv6_export.csv"
    Public Const CSVFormat_IP2country_mini As String = "{0},{1},{2}"
    ''' <summary>Commas outside double quotes.</summary>
    Public Const CsvParser As String = ",(?=(?:[^""]*""[^""]*"")*[^""]*$)"

    ''' <summary>Privoxy's folder under the roaming folder, also its process name.</summary>
    Public Const privoxyDir As String = "privoxy"
    Public Const privoxy_zip As String = "privoxy.7z"
    Public Const privoxy_exe As String = "privoxy.exe"
    Public Const privoxy_config As String = "config.txt"
    Public Const privoxy_actionFile As String = "user.action"
    Public Const privoxy_actionFileOriginal As String = "user.action.original"
    Public Const blank_config_AppPath As String = "privoxy-blank.config"
    Public Const blank_config_Roaming As String = blank_config_AppPath
    Public Shared ReadOnly SelfServerIP As String = Net.IPAddress.Loopback.ToString()
    Public Const privoxyAddress As String = clsTranslationHelper.HOST_PORT_FORMAT
    Public Shared ReadOnly privoxy_listenAddress As String = "listen-address " & SelfServerIP & ":{0}"
    Public Const privoxy_forceHTTPS_Line1 As String = "# Force HTTPS"
    Public Const privoxy_forceHTTPS_Line2 As String = "{+redirect{s@^http://@https://@}}"
    Public Const privoxy_forceHTTPS_Line3 As String = "/"
    Public Const privoxy_forceHTTPS_Line4 As String = "# End of Force HTTPS"
    Public Const RegistryAppName As String = GlobalNames.pp_AppName
    Public Const RegistrySectionPrivoxy As String = "Privoxy"
    Public Const RegistryKeyPrivoxyExtract As String = "MustExtract_"

    Public Const GetAddOnsButtonText_Firefox As String = "HTTPS-Only Mode"
    Public Const GetAddOnsButtonText_TorBrowser As String = GetAddOnsButtonText_Firefox
    Public Const Browser_TorBrowser_Text As String = " keeps your connections to websites encrypted in Tor Browser."
    Public Const Browser_Firefox_Text As String = " keeps your connections to websites encrypted in Firefox."
    Public Const Browser_TorBrowser_TipAttention As String = "Without it, the proxy or exit relay can read and change what you send and receive."
    Public Const Browser_TorBrowser_TipSettings As String = "Turn it on under Settings, Privacy & Security, HTTPS-Only Mode."
    Public Const Browser_TorBrowser_TipRedButton As String = "Choose ""Enable HTTPS-Only Mode in all windows""."
    Public Const Browser_TorBrowser_TipContinue As String = " Then continue."
    Public Const Browser_TorBrowser_Firefox_SecureConnection As String = Browser_TorBrowser_TipSettings
    Public Const Browser_TorBrowser_Firefox_Secure As String = "Check that the address bar shows a lock before you type a password."
    Public Const Browser_TorBrowser_TorTipOpenNewURL As String = "Open websites with https:// addresses."
    Public Const Browser_TorBrowser_TorTipEnterNewURL As String = "Type https:// in front of an address when a site opens without it."
    Public Const Browser_TorBrowser_TorTipSecurityLevel As String = "Set the security level to Safer or Safest."
    Public Const Browser_TorBrowser_Text_CheckHTTPSsecureConnection As String = Browser_TorBrowser_TipAttention
    Public Const Browser_TorBrowser_Text_CheckHTTPSsecure As String = Browser_TorBrowser_TipSettings
    Public Const Browser_CheckHTTPSsecure_Public_Text As String = "On public networks use only HTTPS websites."
End Class
