''' <summary>The anonymity filter's values of ProxyItem.Anonymity (as ProxyHelperClass.ProxyAnonymity).</summary>
Public Enum Proxyanonymity
    NotChecked = ProxyHelperClass.ProxyAnonymity.UNKNOWN
    Transparent = ProxyHelperClass.ProxyAnonymity.TRANSPARENT
    Anonymous = ProxyHelperClass.ProxyAnonymity.ANONYMOUS
    Elite = ProxyHelperClass.ProxyAnonymity.ELITE
    ElitePlus = ProxyHelperClass.ProxyAnonymity.ELITEPLUS
End Enum

''' <summary>The type filter's values of ProxyItem.ProxyType (as ProxyHelperClass.ProxyType).</summary>
Public Enum ProxyType
    HTTPS = ProxyHelperClass.ProxyType.HTTPS
    SOCKS4 = ProxyHelperClass.ProxyType.SOCKS4
    SOCKS4a = ProxyHelperClass.ProxyType.SOCKS4A
    SOCKS5 = ProxyHelperClass.ProxyType.SOCKS5
    SOCKS4_SOCKS5 = ProxyHelperClass.ProxyType.SOCKS45
    SOCKS4a_SOCKS5 = ProxyHelperClass.ProxyType.SOCKS4a5
End Enum

''' <summary>One "address:port" found in pasted text; ProxyType is the clipboard type list's index
''' (0 = unknown).</summary>
Public Class IpPortHolder
    Public IpAddres As String
    Public Port As Integer
    Public ProxyType As Integer
End Class

''' <summary>A country of the country filter with the number of listed proxies from it.</summary>
Public Class ComboCountryItem
    Inherits DevComponents.Editors.ComboItem
    Public CountryName As String
    Public CountryCount As Integer
End Class
