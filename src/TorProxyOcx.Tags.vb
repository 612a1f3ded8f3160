''' <summary>Tag of an exit-country node of TorProxyOcx.</summary>
Public Class MyNodeTag
    Public TwoLetterIsoCountryCode As String
    Public FullCountryName As String
End Class

''' <summary>Tag of a proxy-path node: the Tor instance (by profile name) behind it.</summary>
Public Class ProxyPath_
    Public TorProxyId As String
End Class

''' <summary>Tag of a torrc option node: the directive it stands for.</summary>
Public Class ModelTorrcOptionDescription
    Public ItemTorrc As String
End Class

''' <summary>The build's packaging: it ships the plain (not encrypted) resource texts.</summary>
Public Class PackageInfo
    Public Shared Function InCryptedFiles() As Boolean
        Return False
    End Function
End Class
